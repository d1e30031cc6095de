' Brings estimates from two outside sources into a folder tree where each level is a directory
' named from a code, a cleaned title and a ' -=' suffix. Each directory holds a properties.dat
' text file, and each estimate directory also holds a samata.xls workbook. Import_SES2004_samata
' converts one SES2004 estimate folder, reading its title and author fields from sdata.ini through
' GetParameter. The Sistela routines open a Visual FoxPro database through OLE DB and read one
' table as a three-level hierarchy keyed by POZ 1, 2 and 3: Import_Sistela only lists it,
' GetSisName looks up one title, and Import_Sistela_Kompleksas builds the folders and saves each
' estimate from frmSPG's workbook view. Titles are cleaned for use in paths, and titles over a
' length limit are cut with '...' while the full text goes into properties.dat.
Imports SpreadsheetGear
Imports SautinSoft
Imports SpreadsheetGear.Drawing
Imports System.Runtime.InteropServices
Imports SpreadsheetGear.Advanced.Cells
Imports System.Reflection
Imports SpreadsheetGear.Charts
Imports System.Data.SqlClient
Imports SpreadsheetGear.Shapes
Imports DevExpress.XtraScheduler.Native
Imports System.Windows.Forms
Imports System.Linq
Imports System.Data.OleDb
Imports Microsoft.VisualBasic
Imports System.IO
Imports DevExpress.XtraEditors
Partial Module Import

    ''' <summary>
    ''' OldPath is an estimate folder, and its last path segment decides the rest. Folders whose
    ''' name contains 'OBJ.' in any letter case are skipped without a message. Nothing is returned
    ''' either way, so callers learn of failures only from the list box or a message box.
    ''' </summary>
    Public Sub Import_SES2004_samata(OldPath As String, DestinationPath As String)

        Dim s As String = ""

        Dim sF As String
        ' Last segment of OldPath, e.g. 'C:\src\12.A03' gives '12.A03'; a trailing separator would
        ' make it empty.
        sF = Split(OldPath, IO.Path.DirectorySeparatorChar)(UBound(Split(OldPath, IO.Path.DirectorySeparatorChar)))

        If (InStr(UCase(sF), "OBJ.") = 0) Then

            ' Code before the first dot, e.g. '12' from '12.A03'; it becomes the folder name
            ' prefix and appears in the error message.
            Dim ss As String = Split(sF, ".")(0)
            Dim pavadinimas As String = ""
            Dim s_dataFile As String
            Dim sudarytojas As String = ""
            Dim pastabos As String = ""
            s_dataFile = ""

            Try
                ' sdata.ini is read with code page 1257. A missing file lands in the Catch, which
                ' logs the error and leaves before any folder is created.
                s_dataFile = My.Computer.FileSystem.ReadAllText(OldPath & "\sdata.ini", System.Text.Encoding.GetEncoding(1257))
                pavadinimas = GetParameter(s_dataFile, "Pavadinimas")
                sudarytojas = GetParameter(s_dataFile, "Sudarytojas")
                pastabos = GetParameter(s_dataFile, "Pastabos")
            Catch ex As Exception
                frmMainMinimal.ListBox1.Items.Add("Klaida skaitant sąmatos " & ss & " parametrus: " & ex.Message)
                Exit Sub
            End Try

            Dim skycName As String = ""


            Dim l_pavadinimas As Integer
            l_pavadinimas = 70
            ' The title limit is 70 characters, dropping to 50 when the code is longer than four
            ' characters or the destination path is over 160. Example: code '12', a 100-character
            ' destination and an 80-character title give the first 70 characters plus '...', with
            ' all 80 kept in skycName.
            If Len(ss) > 4 Or Len(DestinationPath) > 160 Then
                l_pavadinimas = 50
            End If

            If (Len(pavadinimas) > l_pavadinimas) Then
                skycName = pavadinimas
                pavadinimas = Left(pavadinimas, l_pavadinimas) & "..."
            End If

            ' Cleaning runs after the cut, so the limit counts raw characters; ':' becomes '..',
            ' which can make the cleaned title longer than the limit plus three.
            pavadinimas = FixPavadinimas(pavadinimas)
            Dim tp As String = ""
            ' The part after the first dot sets the suffix: a leading "A" gives "ae", anything
            ' else "ue", and that first character is dropped, e.g. "12.A03" gives " -=3ae". sF must
            ' contain a dot or this line raises outside the Try.
            If (Left(Split(UCase(sF), ".")(1), 1) = "A") Then
                tp = " -=" & Val(Mid(Split(UCase(sF), ".")(1), 2, 999)) & "ae"

            Else
                tp = " -=" & Val(Mid(Split(UCase(sF), ".")(1), 2, 999)) & "ue"

            End If

            ' Folder name is code, title and suffix, e.g. 'D:\out\12 Title -=3ae' for source
            ' folder '12.A03'.
            Dim sDir As String = (DestinationPath & "\" & ss & " " & pavadinimas & tp)


            Try
                ' CreateDirectory does nothing if the folder already exists, and properties.dat is
                ' opened with append False, so a rerun overwrites the earlier file.
                FileIO.FileSystem.CreateDirectory(sDir)



                Dim w As IO.StreamWriter
                ' properties.dat gets three lines: author, notes, and the untruncated title, or an
                ' empty line when the title fit.
                w = My.Computer.FileSystem.OpenTextFileWriter(sDir & "\properties.dat", False)
                w.WriteLine(sudarytojas)
                w.WriteLine(pastabos)
                w.WriteLine(skycName)
                w.Close()
                ' samata.smt is converted only after the folder and properties exist; its errors
                ' reach the same handler and are shown together with the target folder.
                Import_SES2004(OldPath & "\samata.smt", sDir & "\samata.xls")
            Catch ex As Exception
                MsgBox(ex.Message & ":" & vbLf & sDir)
                Exit Sub
            End Try

        End If


    End Sub
    ''' <summary>
    ''' Scans ini-style text line by line, comparing the key before the first '=' to param while
    ''' ignoring letter case and surrounding spaces. It returns the first match's value with spaces
    ''' trimmed and the CR left by CRLF line ends removed. Only the segment between the first '='
    ''' and any second '=' comes back, e.g. 'Pastabos = a=b' gives 'a'. An absent key yields an
    ''' empty string.
    ''' </summary>
    Public Function GetParameter(params As String, param As String) As String
        For Each line In Split(params, vbLf)
            If Trim(UCase(Split(line, "=")(0))) = Trim(UCase(param)) Then
                Return Trim(Replace(Split(line, "=")(1), vbCr, ""))
            End If
        Next
        Return ""
    End Function


    ''' <summary>
    ''' Swaps characters Windows forbids in file names for look-alike ones so a title can serve as a
    ''' folder name, e.g. 'A/B: C?' becomes 'A-B.. C.'.
    ''' </summary>
    Public Function FixPavadinimas(s As String) As String

        s = Replace(s, "?", ".")
        s = Replace(s, "\", "-")
        s = Replace(s, "/", "-")
        s = Replace(s, "|", "-")
        s = Replace(s, ":", "..")
        s = Replace(s, "*", "x")
        s = Replace(s, ">", "}")
        s = Replace(s, "<", "{")
        s = Replace(s, Chr(34), "'")

        FixPavadinimas = s
    End Function

    ''' <summary>
    ''' Encodes '~' and '|' as bracketed tokens; DeFixPavadinimasI turns the tokens back.
    ''' </summary>
    Public Function FixPavadinimasI(s As String) As String

        s = Replace(s, "~", "[wawe]")
        s = Replace(s, "|", "[beam]")

        FixPavadinimasI = s
    End Function

    Public Function DeFixPavadinimasI(s As String) As String

        ' Each token is six characters long, so a shorter string cannot contain one and is
        ' returned unchanged.
        If Len(s) >= 6 Then
            s = Replace(s, "[wawe]", "~")
            s = Replace(s, "[beam]", "|")

        End If
        DeFixPavadinimasI = s
    End Function

    ''' <summary>
    ''' Empty text means a factor of 1. Otherwise VB's implicit String-to-Double conversion, which
    ''' follows the current culture, reads the text. Dots are first turned into commas to suit a
    ''' culture with a comma decimal separator, e.g. '1.25' becomes '1,25'. Non-numeric text raises
    ''' InvalidCastException.
    ''' </summary>
    Public Function ReformKoef(tValue As String) As Double

        If tValue = "" Then
            ReformKoef = 1
        ElseIf InStr(tValue, ".") > 0 Then
            ReformKoef = Replace(tValue, ".", ",")
        Else
            ReformKoef = tValue
        End If
    End Function

    ''' <summary>
    ''' Shows the hierarchy of the database picked in frmMainMinimal.dFileOpen without writing
    ''' files. Each POZ=1 row appears first, then its POZ=2 rows indented three spaces, then their
    ''' POZ=3 rows indented six, each as '[code] title'.
    ''' </summary>
    Public Sub Import_Sistela()
        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš Sistelos")
        Dim sisFile As String = ""
        sisFile = frmMainMinimal.dFileOpen.FileName
        Dim command As OleDbCommand
        Dim command1 As OleDbCommand
        Dim command2 As OleDbCommand
        Dim connection As OleDbConnection = Nothing
        Dim reader As IDataReader
        Dim reader1 As IDataReader
        Dim reader2 As IDataReader
        Dim sName As String
        Try
            ' Table name is the file name minus its four-character extension and first character,
            ' e.g. 'C:\data\p1234.dbc' gives '1234' and table 'n1234'.
            sName = Split(sisFile, IO.Path.DirectorySeparatorChar)(UBound(Split(sisFile, IO.Path.DirectorySeparatorChar)))
            sName = Left(sName, Len(sName) - 4)
            sName = Mid(sName, 2, 999)

            ' Visual FoxPro OLE DB provider, decoding text with code page 1252.
            connection = New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & sisFile & ";codepage=1252")
            connection.Open()
            command = New OleDbCommand()
            command1 = New OleDbCommand()
            command2 = New OleDbCommand()

            command = connection.CreateCommand()
            command.CommandText = "SELECT * FROM n" & sName & " WHERE POZ=1"
            command.ExecuteNonQuery()
            reader = command.ExecuteReader()

            Dim komplCode As String = ""
            Dim objCode As String = ""



            While (reader.Read())
                komplCode = reader.Item("KOMPLEKSAS")


                frmMainMinimal.ListBox1.Items.Add("[" & komplCode & "] " & ToNormalTitleCase(reader.Item("PAVADIN")))
                command1 = connection.CreateCommand()
                ' '?' is a positional OLE DB parameter bound to the complex code; the statement
                ' has one placeholder, so one value is added.
                command1.CommandText = "SELECT * FROM n" & sName & " WHERE (POZ=2)AND(KOMPLEKSAS=?)"
                command1.Parameters.AddWithValue("?", komplCode)
                command1.ExecuteNonQuery()
                reader1 = command1.ExecuteReader()

                While (reader1.Read())
                    objCode = reader1.Item("OBJEKTAS")
                    frmMainMinimal.ListBox1.Items.Add("   [" & objCode & "] " & ToNormalTitleCase(reader1.Item("PAVADIN")))

                    command2 = connection.CreateCommand()
                    ' The object code is spliced into the SQL as a bare literal, while the complex
                    ' code still goes through the single '?' parameter.
                    command2.CommandText = "SELECT * FROM n" & sName & " WHERE (POZ=3)AND(KOMPLEKSAS=?)AND(OBJEKTAS=" & objCode & ")"
                    command2.Parameters.AddWithValue("?", komplCode)
                    command2.ExecuteNonQuery()
                    reader2 = command2.ExecuteReader()

                    While (reader2.Read())
                        frmMainMinimal.ListBox1.Items.Add("      [" & reader2.Item("SAMATA") & "] " & ToNormalTitleCase(reader2.Item("PAVADIN")))

                    End While
                    ' Each inner reader is closed before the next object's query runs on the same
                    ' connection.
                    reader2.Close()
                    command2.Dispose()
                End While
                reader1.Close()
                command1.Dispose()

            End While
            reader.Close()
            command.Dispose()

            ' Both Tags are set only after the whole tree is listed; an exception jumps to the
            ' message box and leaves them as they were.
            frmMainMinimal.ListBox1.Tag = sisFile
            frmMainMinimal.PictureBox5.Tag = "SELECT"

        Catch e As Exception
            MsgBox(e.Message)
        Finally
            ' Closes the connection on success and failure alike.
            If connection IsNot Nothing Then connection.Close()
        End Try

    End Sub

    ''' <summary>
    ''' Returns the title-cased PAVADIN of the most specific level given: an estimate when sCode is
    ''' set, an object when only oCode is set, and otherwise the complex. A missing row or any
    ''' exception gives '...'. For example, GetSisName(f, "5", "2") reads the POZ=2 row with
    ''' KOMPLEKSAS "5" and OBJEKTAS=2.
    ''' </summary>
    Public Function GetSisName(sisFile As String, kCode As String, Optional oCode As String = "", Optional sCode As String = "") As String
        Dim command As OleDbCommand
        Dim command1 As OleDbCommand
        Dim command2 As OleDbCommand
        Dim connection As OleDbConnection = Nothing
        Dim reader As IDataReader
        Dim reader1 As IDataReader
        Dim reader2 As IDataReader

        Dim sName As String
        Try
            sName = Split(sisFile, IO.Path.DirectorySeparatorChar)(UBound(Split(sisFile, IO.Path.DirectorySeparatorChar)))
            sName = Left(sName, Len(sName) - 4)
            sName = Mid(sName, 2, 999)

            connection = New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & sisFile & ";codepage=1252")
            connection.Open()
            command = New OleDbCommand()
            command1 = New OleDbCommand()
            command2 = New OleDbCommand()
            If sCode <> "" Then
                command2 = connection.CreateCommand()
                ' With sCode given but oCode empty this text reads 'OBJEKTAS=)', the provider
                ' rejects it, and the Catch returns '...'.
                command2.CommandText = "SELECT * FROM n" & sName & " WHERE (POZ=3)AND(KOMPLEKSAS=?)AND(OBJEKTAS=" & oCode & ")AND(SAMATA=" & sCode & ")"
                command2.Parameters.AddWithValue("?", kCode)
                command2.ExecuteNonQuery()
                reader2 = command2.ExecuteReader()

                If (reader2.Read()) Then
                    GetSisName = ToNormalTitleCase(reader2.Item("PAVADIN"))
                Else
                    GetSisName = "..."
                End If

            ElseIf oCode <> "" Then
                command1 = connection.CreateCommand()
                command1.CommandText = "SELECT * FROM n" & sName & " WHERE (POZ=2)AND(KOMPLEKSAS=?)AND(OBJEKTAS=" & oCode & ")"
                command1.Parameters.AddWithValue("?", kCode)

                command1.ExecuteNonQuery()
                reader1 = command1.ExecuteReader()

                If (reader1.Read()) Then
                    GetSisName = ToNormalTitleCase(reader1.Item("PAVADIN"))
                Else
                    GetSisName = "..."
                End If


            Else
                command = connection.CreateCommand()
                command.CommandText = "SELECT * FROM n" & sName & " WHERE (POZ=1)AND(KOMPLEKSAS=?)"
                command.Parameters.AddWithValue("?", kCode)
                command.ExecuteNonQuery()
                reader = command.ExecuteReader()

                If (reader.Read()) Then
                    GetSisName = ToNormalTitleCase(reader.Item("PAVADIN"))
                Else
                    GetSisName = "..."
                End If
            End If


        Catch
            GetSisName = "..."
        Finally
            If connection IsNot Nothing Then connection.Close()
        End Try
    End Function

    ''' <summary>
    ''' Builds the folder tree for a Sistela database and saves a workbook into each estimate
    ''' folder. tDest packs three '|'-separated fields: a parent path, a folder name prefix, and a
    ''' complex title that is taken from the first POZ=1 row when empty. The first exception ends
    ''' the whole import with a message box, and folders and files made so far stay on disk.
    ''' </summary>
    Public Sub Import_Sistela_Kompleksas(sisFile As String, tDest As String)
        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš Sistelos")

        Dim l_pavadinimas As Integer
        Dim command As OleDbCommand
        Dim command1 As OleDbCommand
        Dim command2 As OleDbCommand
        Dim connection As OleDbConnection = Nothing
        Dim reader As IDataReader
        Dim reader1 As IDataReader
        Dim reader2 As IDataReader
        Dim kompleksas As String = ""
        Dim objektas As String = ""
        Dim samata As String = ""
        Dim sName As String

        Try
            ' With fewer than three '|' fields these indexes raise IndexOutOfRangeException, which
            ' the Catch below reports.
            Dim par As String = Split(tDest, "|")(0)
            Dim Sdest As String = Split(tDest, "|")(1)
            Dim kName As String = Split(tDest, "|")(2)
            Dim oName As String = ""
            Dim tName As String = ""
            Dim skycName As String = ""
            l_pavadinimas = 70
            sName = Split(sisFile, IO.Path.DirectorySeparatorChar)(UBound(Split(sisFile, IO.Path.DirectorySeparatorChar)))
            sName = Left(sName, Len(sName) - 4)
            sName = Mid(sName, 2, 999)
            frmMainMinimal.ListBox1.Tag = sisFile

            connection = New OleDbConnection("Provider=VFPOLEDB.1;Data Source=" & sisFile & ";codepage=1252")
            connection.Open()
            command = New OleDbCommand()
            command1 = New OleDbCommand()
            command2 = New OleDbCommand()

            command = connection.CreateCommand()
            command.CommandText = "SELECT * FROM n" & sName & " WHERE POZ=1"
            command.ExecuteNonQuery()
            reader = command.ExecuteReader()

            kompleksas = ""
            objektas = ""
            samata = ""



            While (reader.Read())
                kompleksas = reader.Item("KOMPLEKSAS")


                ' kName is filled only while empty, so every POZ=1 row after the first keeps the
                ' first row's name and writes into the same complex folder.
                If (kName = "") Then kName = Trim(ToNormalTitleCase(reader.Item("PAVADIN")))

                kName = FixPavadinimas(kName)

                ' At each level the limit is 50 characters for codes longer than four and 70
                ' otherwise. skycName is reset, so a title that fits leaves the last
                ' properties.dat line empty.
                If Len(kompleksas) > 4 Then
                    l_pavadinimas = 50
                Else
                    l_pavadinimas = 70

                End If
                skycName = ""
                If (Len(kName) > l_pavadinimas) Then
                    skycName = kName
                    kName = Left(kName, l_pavadinimas) & "..."
                End If

                ' par and Sdest are joined with no separator between them. The same path
                ' expression is rebuilt for properties.dat and for every deeper level, so all
                ' copies must change together.
                FileIO.FileSystem.CreateDirectory(par & Sdest & " " & kName & " -=1ae")

                Dim w1 As IO.StreamWriter
                w1 = My.Computer.FileSystem.OpenTextFileWriter(par & Sdest & " " & kName & " -=1ae\properties.dat", False)

                ''''''''''''''''''SAVING DATA'''''''''''''''''''
                'pavadinimas
                w1.WriteLine()
                'Sudarytojas
                w1.WriteLine()
                'pastabos
                w1.WriteLine()
                'pastato koef
                w1.WriteLine()
                'skyriaus pavadinimas
                w1.WriteLine("Importuota iš Sistelos")
                w1.WriteLine(skycName)
                w1.Close()

                frmMainMinimal.ListBox1.Items.Add("[" & kompleksas & "] " & ToNormalTitleCase(reader.Item("PAVADIN")))
                command1 = connection.CreateCommand()
                command1.CommandText = "SELECT * FROM n" & sName & " WHERE (POZ=2)AND(KOMPLEKSAS=?)"
                command1.Parameters.AddWithValue("?", kompleksas)
                command1.ExecuteNonQuery()
                reader1 = command1.ExecuteReader()

                While (reader1.Read())
                    objektas = reader1.Item("OBJEKTAS")
                    oName = FixPavadinimas(Trim(ToNormalTitleCase(reader1.Item("PAVADIN"))))

                    If Len(objektas) > 4 Then
                        l_pavadinimas = 50
                    Else
                        l_pavadinimas = 70

                    End If

                    skycName = ""
                    If (Len(oName) > l_pavadinimas) Then
                        skycName = oName
                        oName = Left(oName, l_pavadinimas) & "..."
                    End If

                    ' Object folder sits inside the complex folder, named from the trimmed object
                    ' code and the cleaned, possibly cut title.
                    FileIO.FileSystem.CreateDirectory(par & Sdest & " " & kName & " -=1ae\" & Trim(objektas) & " " & oName & " -=1ae")
                    Dim w2 As IO.StreamWriter
                    w2 = My.Computer.FileSystem.OpenTextFileWriter(par & Sdest & " " & kName & " -=1ae\" & Trim(objektas) & " " & oName & " -=1ae\properties.dat", False)

                    ''''''''''''''''''SAVING DATA'''''''''''''''''''
                    'Kodas
                    w2.WriteLine("3")
                    'pavadinimas
                    w2.WriteLine()
                    'pastabos
                    w2.WriteLine("Importuota iš Sistelos")
                    'skyriaus pavadinimas
                    w2.WriteLine(skycName)
                    w2.Close()

                    ' Unlike the complex line, the object line shows the cleaned and possibly cut
                    ' title.
                    frmMainMinimal.ListBox1.Items.Add("   [" & objektas & "] " & oName)
                    command2 = connection.CreateCommand()
                    command2.CommandText = "SELECT * FROM n" & sName & " WHERE (POZ=3)AND(KOMPLEKSAS=?)AND(OBJEKTAS=" & objektas & ")"
                    command2.Parameters.AddWithValue("?", kompleksas)
                    command2.ExecuteNonQuery()
                    reader2 = command2.ExecuteReader()

                    While (reader2.Read())
                        samata = reader2.Item("SAMATA")
                        tName = FixPavadinimas(Trim(ToNormalTitleCase(reader2.Item("PAVADIN"))))
                        If Len(samata) > 4 Then
                            l_pavadinimas = 50
                        Else
                            l_pavadinimas = 70

                        End If

                        skycName = ""
                        If (Len(tName) > l_pavadinimas) Then
                            skycName = tName
                            tName = Left(tName, l_pavadinimas) & "..."
                        End If
                        ' Estimate folder is the third level, e.g. '...\5 Title -=1ae\2 Obj
                        ' -=1ae\6 Est -=1ae'.
                        FileIO.FileSystem.CreateDirectory(par & Sdest & " " & kName & " -=1ae\" & Trim(objektas) & " " & oName & " -=1ae\" & Trim(samata) & " " & tName & " -=1ae")
                        Dim w3 As IO.StreamWriter
                        w3 = My.Computer.FileSystem.OpenTextFileWriter(par & Sdest & " " & kName & " -=1ae\" & Trim(objektas) & " " & oName & " -=1ae\" & Trim(samata) & " " & tName & " -=1ae\properties.dat", False)

                        ''''''''''''''''''SAVING DATA'''''''''''''''''''
                        'pavadinimas
                        w3.WriteLine()
                        'Sudarytojas
                        w3.WriteLine("Importuota iš sistelos")
                        'pastabos
                        w3.WriteLine(skycName)
                        w3.Close()
                        frmMainMinimal.ListBox1.Items.Add("      [" & reader2.Item("SAMATA") & "] " & tName)
                        If Trim(reader2.Item("SAMATA")) = "6" Then
                            samata = samata
                        End If
                        ' Runs the import of this estimate for its complex and object codes; the
                        ' save below writes frmSPG's active workbook, so it depends on this call
                        ' having finished.
                        ImportSpecificEstimateFromList_sistela(kompleksas, objektas, samata)
                        ' SpreadsheetGear needs the view's lock while code touches its workbook.
                        ' The Finally releases the lock even when SaveAs fails, after which the
                        ' outer Catch ends the import.
                        frmSPG.WorkbookView1.GetLock()
                        Try
                            ' FileFormat.Excel8 writes the binary .xls format, matching the
                            ' samata.xls name.
                            frmSPG.WorkbookView1.ActiveWorkbook.SaveAs(par & Sdest & " " & kName & " -=1ae\" & Trim(objektas) & " " & oName & " -=1ae\" & Trim(samata) & " " & tName & " -=1ae\samata.xls", SpreadsheetGear.FileFormat.Excel8)
                        Finally
                            frmSPG.WorkbookView1.ReleaseLock()
                        End Try

                    End While
                    command2.Dispose()
                End While
                command1.Dispose()

            End While
            command.Dispose()
            ' Prints the path of the complex folder last built.
            Console.WriteLine(par & Sdest & " " & kName & " -=1ae")

        Catch e As Exception
            MsgBox(e.Message)
        Finally
            If connection IsNot Nothing Then connection.Close()
        End Try


    End Sub

End Module
