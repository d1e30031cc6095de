' Reads a ProSama export as plain text, one line at a time split on line feeds, and recognises
' Complex, Object and Estimate elements by how each trimmed line begins rather than with an XML
' parser. Import_ProSama only lists that three-level hierarchy in the main form's list box and
' records the chosen file in its Tag. Import_ProSama_Kompleksas walks the same file, mirrors the
' hierarchy as nested folders each holding a properties.dat, and saves a samata.xls workbook for
' each estimate found inside an Object block. PopulateKoefs and GetBaseValue parse a coefficient
' suffix from a code string and divide a value back through those coefficients.
Imports System.Data.SqlClient
Imports SpreadsheetGear

Partial Module Import

    ''' <summary>
    ''' Resets every slot to 1, so a code without a bracket, or without a given key, leaves that
    ''' coefficient neutral. Keys K1–K8 fill slots 1–8 and S9–S11 fill slots 9–11; slot 0 is never
    ''' parsed and stays 1, and the caller's array must reach index 11 when S11 appears.
    ''' </summary>
    Public Sub PopulateKoefs(ByRef Koefs() As Double, ByVal tKodas As String)
        For I As Integer = 0 To UBound(Koefs)
            Koefs(I) = 1
        Next

        If InStr(tKodas, "(") > 0 Then
            ' Keeps the text after the first "(" (up to 999 characters), drops every ")" and
            ' trims; Split then breaks it on single spaces. For "X (K1=1.15 K3=1.2)" the tokens
            ' are "K1=1.15" and "K3=1.2", giving Koefs(1)=1.15 and Koefs(3)=1.2.
            tKodas = Trim(Replace(Mid(tKodas, InStr(tKodas, "(") + 1, 999), ")", ""))
            Dim Kodai() As String = Split(tKodas)

            For I As Integer = 0 To UBound(Kodai)
                ' Only the part before "=" selects the slot; unknown keys are ignored, but a known
                ' key with no "=" has no element 1 and throws.
                Select Case Split(Kodai(I), "=")(0)
                    Case "K1"
                        Koefs(1) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "K2"
                        Koefs(2) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "K3"
                        Koefs(3) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "K4"
                        Koefs(4) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "K5"
                        Koefs(5) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "K6"
                        Koefs(6) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "K7"
                        Koefs(7) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "K8"
                        Koefs(8) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "S9"
                        Koefs(9) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "S10"
                        Koefs(10) = MyCDbl(Split(Kodai(I), "=")(1))
                    Case "S11"
                        Koefs(11) = MyCDbl(Split(Kodai(I), "=")(1))
                End Select
            Next
        End If
    End Sub

    ''' <summary>
    ''' Undoes the coefficients by dividing through each one that differs from 1, in array order.
    ''' For 120 with {1, 1.2, 1.25}: 120/1.2=100, then 100/1.25=80. Any zero coefficient makes the
    ''' result 0 instead of dividing by zero.
    ''' </summary>
    Public Function GetBaseValue(ByVal tVal As Double, ByVal Koef() As Double) As Double
        For I = 0 To UBound(Koef)
            If Koef(I) = 0 Then Return 0
            If Koef(I) <> 1 Then tVal /= Koef(I)
        Next
        Return tVal
    End Function

    'lists the contents of the file chosen for import
    Public Sub Import_ProSama()

        Dim FileToImport As String
        Dim tcounter As Long = 0
        ' The first entry is a heading; entries below it are indented by three spaces per level
        ' (complex, object, estimate).
        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš Prosamos")

        FileToImport = frmMainMinimal.dFileOpen.FileName

        Try
            Dim MultiFile As String
            MultiFile = My.Computer.FileSystem.ReadAllText(FileToImport)
            ' Splitting on LF alone leaves CR on Windows line ends, so each line has CR removed
            ' after trimming below.
            Dim AllLine() As String = Split(MultiFile, vbLf)
            Dim tCode, tObjectName, tid, tEstimateName, tEstimateCode As String
            tEstimateCode = ""
            tEstimateName = ""
            tCode = ""
            tObjectName = ""

            Dim ComplexName, thisLine As String
            ComplexName = ""
            tid = ""
            Do While tcounter <= UBound(AllLine)
                thisLine = Replace(Trim(AllLine(tcounter)), vbCr, "")

                ' Parsing stops at the closing root tag; any later lines are ignored.
                If thisLine.StartsWith("</prosama") Then
                    Exit Do

                ElseIf thisLine.StartsWith("<prosama:Complex") Then
                    ' The id is the text after "id=" up to the next space with quotes removed,
                    ' e.g. <Object id="42" code="a"> gives 42.
                    tid = Mid(thisLine, InStr(thisLine, "id=") + 3, 99999)
                    tid = Split(tid, " ")(0)
                    tid = Replace(tid, Chr(34), "")

                    ' Name and code are taken through _GetVal with the whole line array, the
                    ' current line index and the tag prefix.
                    tObjectName = _GetVal(AllLine, tcounter, "<Name")
                    tCode = _GetVal(AllLine, tcounter, "<Code>")
                    frmMainMinimal.ListBox1.Items.Add("[" & tCode & "; " & tid & "] " & tObjectName)
                ElseIf thisLine.StartsWith("<Object id=") Then
                    tid = Mid(thisLine, InStr(thisLine, "id=") + 3, 99999)
                    tid = Split(tid, " ")(0)
                    tid = Replace(tid, Chr(34), "")

                    tEstimateName = _GetVal(AllLine, tcounter, "<Name")
                    tEstimateCode = _GetVal(AllLine, tcounter, "<Code>")

                    frmMainMinimal.ListBox1.Items.Add("   [" & tEstimateCode & "; " & tid & "] " & tEstimateName)
                ElseIf thisLine.StartsWith("<Estimate id=") Then
                    tid = Mid(thisLine, InStr(thisLine, "id=") + 3, 99999)
                    tid = Split(tid, " ")(0)
                    tid = Replace(tid, Chr(34), "")

                    ComplexName = _GetVal(AllLine, tcounter, "<Name")
                    tCode = _GetVal(AllLine, tcounter, "<Code>")

                    frmMainMinimal.ListBox1.Items.Add("      [" & tCode & "; " & tid & "] " & ComplexName)
                End If

                tcounter += 1
            Loop
            ' These Tag values are set only after a complete scan, so a failed read leaves the
            ' previous values in place.
            frmMainMinimal.ListBox1.Tag = FileToImport
            frmMainMinimal.PictureBox5.Tag = "SELECT"
        Catch ex As Exception
            ' tcounter is the zero-based line index at which reading failed.
            MsgBox("Klaida skaitant prosamos failą (eilutėje " & tcounter & "): " & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' tDest must hold at least three "|"-separated parts: a path prefix, then tCom and tPav, which
    ''' together form the top folder name "&lt;prefix&gt;&lt;tCom&gt; &lt;tPav&gt; -=1ae"; fewer
    ''' parts throw and are reported by the Catch.
    ''' </summary>
    Public Sub Import_ProSama_Kompleksas(ByVal FileToImport As String, ByVal tDest As String)
        frmMainMinimal.ListBox1.Items.Clear()
        frmMainMinimal.ListBox1.Items.Add("Iš ProSamos")
        Dim tcounter As Long = 0

        Try

            Dim ComplexName, ComplexCode, ComplexId, ObjectShifras, ObjectCode, ObjectId, EstimateCode, EstimateName, EstimateId As String
            Dim tSauksme, tCom, tObj, tPav, tSample As String
            tSauksme = Split(tDest, "|")(0)
            tCom = Split(tDest, "|")(1)
            tPav = Split(tDest, "|")(2)
            tObj = ""
            tSample = ""
            Dim ShortenMyName = ""
            ' Folder names are cut to HowLong characters plus "..." when too long, with the full
            ' name kept as the last line of properties.dat; the limit is 50 when the element's
            ' code exceeds four characters, otherwise 70.
            Dim HowLong As Integer = 70

            frmMainMinimal.ListBox1.Tag = FileToImport
            ComplexName = ""
            ComplexCode = ""
            ComplexId = ""
            ObjectShifras = ""
            ObjectCode = ""
            ObjectId = ""
            EstimateCode = ""
            EstimateName = ""
            EstimateId = ""

            Dim MultiFile As String
            ' Unlike the listing routine, this read decodes the file explicitly as UTF-8.
            MultiFile = My.Computer.FileSystem.ReadAllText(FileToImport, System.Text.Encoding.UTF8)
            Dim AllLine() As String = Split(MultiFile, vbLf)

            Dim thisLine As String = ""
            Do While tcounter <= UBound(AllLine)
                thisLine = Replace(Trim(AllLine(tcounter)), vbCr, "")

                If thisLine.StartsWith("<prosama:Complex") Then
                    ComplexId = Mid(thisLine, InStr(thisLine, "id=") + 3, 99999)
                    ComplexId = Split(ComplexId, " ")(0)
                    ComplexId = Replace(ComplexId, Chr(34), "")

                    ComplexName = _GetVal(AllLine, tcounter, "<Name")
                    ComplexCode = _GetVal(AllLine, tcounter, "<Code>")

                    ' An empty tPav from tDest is replaced by the complex name; once set, tPav
                    ' also names the parent folder of every object below, so every later path is
                    ' built from this same shortened value.
                    If tPav = "" Then tPav = Trim(ToNormalTitleCase(ComplexName))
                    tPav = FixPavadinimas(tPav)
                    ' Example: code "12345" has length 5, so a 60-character name becomes its first
                    ' 50 characters plus "..."; with code "123" the limit is 70 and the name stays
                    ' whole with ShortenMyName empty.
                    If Len(ComplexCode) > 4 Then HowLong = 50 Else HowLong = 70
                    ShortenMyName = ""
                    If Len(tPav) > HowLong Then ShortenMyName = tPav : tPav = Left(tPav, HowLong) & "..."
                    FileIO.FileSystem.CreateDirectory(tSauksme & tCom & " " & tPav & " -=1ae")
                    Dim SW As System.IO.StreamWriter
                    ' Opened with append False, so rerunning the import overwrites properties.dat.
                    SW = My.Computer.FileSystem.OpenTextFileWriter(tSauksme & tCom & " " & tPav & " -=1ae\properties.dat", False)
                    SW.WriteLine()
                    SW.WriteLine()
                    SW.WriteLine()
                    SW.WriteLine()
                    SW.WriteLine("Importuota iš Sistelos")
                    SW.WriteLine(ShortenMyName)
                    SW.Close()

                    frmMainMinimal.ListBox1.Items.Add("[" & ComplexCode & "] " & ToNormalTitleCase(tPav))
                End If

                If thisLine.StartsWith("<Object id=") Then
                    ObjectId = Mid(thisLine, InStr(thisLine, "id=") + 3, 99999)
                    ObjectId = Split(ObjectId, " ")(0)
                    ObjectId = Replace(ObjectId, Chr(34), "")

                    ObjectShifras = _GetVal(AllLine, tcounter, "<Name")
                    ObjectCode = _GetVal(AllLine, tcounter, "<Code>")

                    tObj = FixPavadinimas(Trim(ToNormalTitleCase(ObjectShifras)))
                    If Len(ObjectCode) > 4 Then HowLong = 50 Else HowLong = 70
                    ShortenMyName = ""
                    If Len(tObj) > HowLong Then ShortenMyName = tObj : tObj = Left(tObj, HowLong) & "..."
                    ' Object folders nest inside the complex folder; this path must match the
                    ' complex folder path created above character for character.
                    FileIO.FileSystem.CreateDirectory(tSauksme & tCom & " " & tPav & " -=1ae\" & Trim(ObjectCode) & " " & tObj & " -=1ae")
                    Dim SW As System.IO.StreamWriter
                    SW = My.Computer.FileSystem.OpenTextFileWriter(tSauksme & tCom & " " & tPav & " -=1ae\" & Trim(ObjectCode) & " " & tObj & " -=1ae\properties.dat", False)
                    SW.WriteLine("3")
                    SW.WriteLine()
                    SW.WriteLine("Importuota iš Sistelos")
                    SW.WriteLine(ShortenMyName)
                    SW.Close()

                    frmMainMinimal.ListBox1.Items.Add("   [" & ObjectCode & "] " & tObj)
                    ' Consumes lines up to the object's closing tag so estimates are attributed to
                    ' this ObjectId; if no </Object> line follows, indexing past the end throws
                    ' and the outer Catch reports the line counter.
                    While Not thisLine.StartsWith("</Object>")
                        If thisLine.StartsWith("<Estimate id=") Then
                            EstimateId = Mid(thisLine, InStr(thisLine, "id=") + 3, 99999)
                            EstimateId = Split(EstimateId, " ")(0)
                            EstimateId = Replace(EstimateId, Chr(34), "")

                            EstimateName = _GetVal(AllLine, tcounter, "<Name")
                            EstimateCode = _GetVal(AllLine, tcounter, "<Code>")

                            tSample = FixPavadinimas(Trim(ToNormalTitleCase(EstimateName)))
                            If Len(EstimateCode) > 4 Then HowLong = 50 Else HowLong = 70
                            ShortenMyName = ""
                            If Len(tSample) > HowLong Then ShortenMyName = tSample : tSample = Left(tSample, HowLong) & "..."
                            FileIO.FileSystem.CreateDirectory(tSauksme & tCom & " " & tPav & " -=1ae\" & Trim(ObjectCode) & " " & tObj & " -=1ae\" & Trim(EstimateCode) & " " & tSample & " -=1ae")
                            Dim SWEstimate As System.IO.StreamWriter
                            SWEstimate = My.Computer.FileSystem.OpenTextFileWriter(tSauksme & tCom & " " & tPav & " -=1ae\" & Trim(ObjectCode) & " " & tObj & " -=1ae\" & Trim(EstimateCode) & " " & tSample & " -=1ae\properties.dat", False)
                            SWEstimate.WriteLine()
                            SWEstimate.WriteLine("Importuota iš ProSama")
                            SWEstimate.WriteLine(ShortenMyName)
                            SWEstimate.Close()
                            frmMainMinimal.ListBox1.Items.Add("      [" & EstimateCode & "] " & tSample)

                            ' Called with the three ids collected so far; whatever workbook is
                            ' active in frmSPG afterwards is saved as this estimate's samata.xls.
                            Import_ProSama_specificEstimate(ComplexId, ObjectId, EstimateId)

                            ' The view lock is held only around the save and released in Finally
                            ' even if SaveAs throws; FileFormat.Excel8 writes the Excel 97-2003
                            ' .xls format.
                            frmSPG.WorkbookView1.GetLock()
                            Try
                                Dim wb As IWorkbook = frmSPG.WorkbookView1.ActiveWorkbook
                                wb.SaveAs(tSauksme & tCom & " " & tPav & " -=1ae\" & Trim(ObjectCode) & " " & tObj & " -=1ae\" & Trim(EstimateCode) & " " & tSample & " -=1ae\samata.xls", FileFormat.Excel8)
                            Finally
                                frmSPG.WorkbookView1.ReleaseLock()
                            End Try
                        End If

                        tcounter += 1
                        thisLine = Replace(Trim(AllLine(tcounter)), vbCr, "")
                        If thisLine.StartsWith("</Object>") Then Exit While
                    End While
                End If
                ' The outer loop stops once tcounter reaches UBound, so the last array element
                ' (the empty string after a trailing LF, when there is one) is not examined.
                tcounter += 1
                If tcounter >= (UBound(AllLine)) Then Exit Do
            Loop

            ' Writes the top-level folder path to the console after the scan.
            Console.WriteLine(tSauksme & tCom & " " & tPav & " -=1ae")

        Catch ex As Exception
            ' Any failure, including a short tDest or an I/O error, ends the whole import; folders
            ' and files already written remain on disk.
            MsgBox(tcounter & "->" & ex.Message)
        End Try

    End Sub

End Module
