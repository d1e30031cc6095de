' Loads one resource record from a SQLite database into the resource fragment worksheet, and
' converts a parameter file into records in FromAllPlan_res.dat, kept in the TEMP folder under the
' application directory's parent. LoadResursas tries each database row in frmParams.dbGrid with
' both check cells set, until one holds the code. It writes the record's fields into row 2 or row
' 3 and links columns D, E, F and G with formulas. AutoInsert reads the input file line by line
' and copies lines without a PavadinimoKodas= key into the output with a C| prefix. For a line
' with that key, it calls LoadFragmentas, echoes the line, and writes the visible rows of the
' frmIkainis worksheet as I| records whose sub-rows are joined by "~". Both routines take the
' workbook lock before they touch a worksheet and release it afterwards.
Imports System.Data.SQLite
Imports System.Math
Imports SpreadsheetGear

Partial Module dbProcs

    ''' <summary>
    ''' Įkelia pasirinkto šaltinio resursų parametrus į programą.
    ''' </summary>
    ''' <param name="tCode">resurso kodas</param>
    Sub LoadResursas(ByVal tCode As String)
        'tikrinam parametrus, ne kiekviena bazė tinka resursui kelti
        Dim SQLCon As New SQLiteConnection
        Dim SQLCmd As New SQLiteCommand
        Dim SQLReader As SQLiteDataReader
        Dim tStr As String = ""
        'atidarome pasirinktą bazę, nuskaitome pasirinktą parametrą
        For i As Integer = 0 To frmParams.dbGrid.RowCount - 1
            ' Only rows with both cells 4 and 6 set are tried. Each is opened in turn, and the
            ' Exit For after a successful load stops the search at the first database that holds
            ' the code.
            If frmParams.dbGrid.Rows(i).Cells(4).Value = True And frmParams.dbGrid.Rows(i).Cells(6).Value = True Then
                ' Cells 7 and 8 are joined with no separator, so cell 7 must already end with a
                ' path separator. The same string is both the data source and the key passed to
                ' GetPassForDB.
                tStr = frmParams.dbGrid.Rows(i).Cells(7).Value & frmParams.dbGrid.Rows(i).Cells(8).Value
                With SQLCon
                    .ConnectionString = "Data Source=" & tStr & ";Password=" & GetPassForDB(tStr) & ";Read Only=True"
                    .Open()
                    SQLCmd = .CreateCommand
                End With
                With SQLCmd
                    .CommandText = "SELECT * FROM Resursai WHERE ResursoKodas=@kodas"
                    .Parameters.AddWithValue("@kodas", tCode)
                    .ExecuteNonQuery()
                    SQLReader = .ExecuteReader
                    ' Only the first matching record is used. If there is none, the reader and
                    ' connection are closed below and the next database row is tried.
                    If SQLReader.Read Then
                        'galim įkelti duomenis
                        With frmResursas
                            ' ReleaseLock sits in the Finally block, so the lock is given back
                            ' even if a cell write or GetCost throws.
                            .wbFragmentas.GetLock()
                            Try
                            ' Clearing A2:Z4 ensures that no value from an earlier resource is
                            ' left in the header row or the resource row.
                            .wbFragmentas.ActiveWorkbook.ActiveWorksheet.Range("A2").EntireRow.Hidden = False
                            'išvalom visas eilutes
                            .wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("A2:Z4").ClearContents()
                            .wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("1:3").Rows.Locked = False
                            .wbFragmentas.ActiveWorkbook.ActiveWorksheet.Cells("1:3").Rows.Font.Size = 8

                            Dim RowIndex As Integer = 0

                            'surandam eilutę, į kurią kelsim einamojo resurso parametrus
                            'pagal pozymio numerį
                            Select Case SQLReader.Item("Pozymis")
                                ' The Pozymis ranges select the category option. For example, 45
                                ' selects index 1. A value of 0, or 100 and above, selects index
                                ' 4, and the raw value is copied into TextEdit11.
                                Case 1 To 19
                                    .RadioGroup1.SelectedIndex = 0
                                Case 20 To 69
                                    .RadioGroup1.SelectedIndex = 1
                                Case 70 To 89
                                    .RadioGroup1.SelectedIndex = 2
                                Case 90 To 99
                                    .RadioGroup1.SelectedIndex = 3
                                Case Else
                                    .RadioGroup1.SelectedIndex = 4
                                    .TextEdit11.Enabled = True
                                    .TextEdit11.Text = SQLReader.Item("Pozymis")
                            End Select

                            With .wbFragmentas.ActiveWorkbook.ActiveWorksheet
                                ' With the first option the resource goes into row 3, below a
                                ' header built in row 2. Otherwise row 2 holds the resource
                                ' itself.
                                If frmResursas.RadioGroup2.SelectedIndex = 0 Then
                                    RowIndex = 3
                                Else
                                    RowIndex = 2
                                End If

                                'įrašom į eilutę parametrus
                                .Cells("A" & RowIndex).Value = SQLReader.Item("Pavadinimas")
                                ' The code cell is set to text format before it is written, so a
                                ' code such as 00123 keeps its leading zeros.
                                .Cells("B" & RowIndex).NumberFormat = "@"
                                .Cells("B" & RowIndex).FormulaR1C1 = SQLReader.Item("ResursoKodas")
                                .Cells("C" & RowIndex).Value = SQLReader.Item("MatoVienetuKodas")
                                .Cells("K" & RowIndex).Value = SQLReader.Item("Pozymis")
                                .Cells("L" & RowIndex).FormulaR1C1 = SQLReader.Item("KainosKodas")
                                .Cells("M" & RowIndex).Value = SQLReader.Item("Koeficientas")
                                ' T, P, Q and R start at 1. Only a category below 20 replaces P to
                                ' R with the values from tbS9 to tbS11.
                                .Cells("T" & RowIndex).Value = 1
                                .Cells("P" & RowIndex).Value = 1
                                .Cells("Q" & RowIndex).Value = 1
                                .Cells("R" & RowIndex).Value = 1

                                'sukalamas tiesioginiu būdu
                                Dim tS9 As Double
                                tS9 = GetCost(SQLCon, SQLReader.Item("KainosKodas"), True, "S") * SQLReader.Item("Koeficientas")

                                ' U is the price looked up for KainosKodas on the still-open
                                ' connection, times the coefficient. For example, a price of 10
                                ' with Koeficientas 2.5 gives U = 25.
                                .Cells("U" & RowIndex).Value = GetCost(SQLCon, SQLReader.Item("KainosKodas"), True, "S") * SQLReader.Item("Koeficientas")

                                ' The current value of Valiuta_Kursas is embedded as a literal in
                                ' the formula. Later rate changes do not update the cell. With U =
                                ' 25 and a rate of 2, E = 12.5.
                                .Cells("E" & RowIndex).Formula = "=U" & RowIndex & "/" & Valiuta_Kursas

                                If SQLReader.Item("Pozymis") < 20 Then
                                    .Cells("H" & RowIndex).Formula = "=G" & RowIndex
                                    .Cells("P" & RowIndex).Value = frmResursas.tbS9.Text
                                    .Cells("Q" & RowIndex).Value = frmResursas.tbS10.Text
                                    .Cells("R" & RowIndex).Value = frmResursas.tbS11.Text

                                    .Cells("N" & RowIndex).Value = frmResursas.tbK1.Text
                                    .Cells("O" & RowIndex).Value = frmResursas.tbK5.Text
                                ElseIf SQLReader.Item("Pozymis") < 70 Then
                                    .Cells("I" & RowIndex).Formula = "=G" & RowIndex
                                    .Cells("N" & RowIndex).Value = frmResursas.tbK3.Text
                                    .Cells("O" & RowIndex).Value = frmResursas.tbK7.Text
                                ElseIf SQLReader.Item("Pozymis") < 90 Then
                                    .Cells("J" & RowIndex).Formula = "=G" & RowIndex
                                    .Cells("N" & RowIndex).Value = frmResursas.tbK2.Text
                                    .Cells("O" & RowIndex).Value = frmResursas.tbK6.Text
                                ElseIf SQLReader.Item("Pozymis") < 100 Then
                                    .Cells("I" & RowIndex).Formula = "=G" & RowIndex
                                    .Cells("N" & RowIndex).Value = frmResursas.tbK3.Text
                                    .Cells("O" & RowIndex).Value = frmResursas.tbK7.Text
                                End If

                                ' D = T * N of this row * N2. With T = 1, N = 1.2 and N2 = 1.1
                                ' this gives 1.32. A resource in row 2 is its own N2, so its N
                                ' enters once.
                                .Cells("D" & RowIndex).FormulaR1C1 = "=RC[16]*RC[10]" & If(RowIndex = 3, "*R2C[10]", "")
                                'jeigu resursai, insertinam ir antrašte (kiekis ir t.t.)
                                If frmResursas.RadioGroup2.SelectedIndex = 0 Then
                                    With frmResursas.wbFragmentas.ActiveWorkbook.ActiveWorksheet
                                        'į antrašte kopijuojam einamo resurso parametrus (arba jo pirmos dalies)
                                        .Cells("F2").Formula = frmMain.TextEdit3.Text
                                        .Cells("N2").Value = frmResursas.tbK4.Text
                                        .Cells("O2").Value = frmResursas.tbK8.Text
                                        ' The resource quantity scales with the header quantity in
                                        ' F2. For example, D3 = 1.32 and F2 = 10 give F3 = 13.2.
                                        .Cells("F" & RowIndex).Formula = "=D" & RowIndex & "*F2"

                                        .Cells("H2").FormulaR1C1 = "=SUM(R[1]C:R[1]C)"
                                        .Cells("I2").FormulaR1C1 = "=SUM(R[1]C:R[1]C)"
                                        .Cells("J2").FormulaR1C1 = "=SUM(R[1]C:R[1]C)"
                                        .Cells("G2").FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
                                        ' E2 is the resource's unit price times its norm in D3.
                                        ' For example, E3 = 12.5 and D3 = 1.32 give E2 = 16.5.
                                        .Cells("E2").FormulaR1C1 = "=SUMPRODUCT(R[1]C:R[1]C;R[1]C[-1]:R[1]C[-1])"
                                        .Cells("A2").Value = SQLReader.Item("Pavadinimas")
                                        .Cells("B2").NumberFormat = "@"
                                        .Cells("B2").Value = SQLReader.Item("ResursoKodas")
                                        .Cells("C2").Value = SQLReader.Item("MatoVienetuKodas")
                                        .Cells("A2:A3").WrapText = True

                                    End With
                                End If
                                .Cells("G" & RowIndex).Formula = "=E" & RowIndex & "*F" & RowIndex

                            End With
                            SQLCmd.Dispose()
                            Finally
                            .wbFragmentas.ReleaseLock()
                            End Try
                        End With
                        ' After a successful load, the reader and connection are closed and the
                        ' loop ends, so no later database row is opened.
                        SQLReader.Close()
                        SQLCon.Close()
                        Exit For
                    End If
                    SQLReader.Close()
                    SQLCon.Close()
                End With
            End If
        Next
    End Sub

    ''' <summary>
    ''' Strips commas and dots to test whether the string is numeric. If it is, the separator that
    ''' the current culture does not use is replaced by the one it does. In a comma culture, "1.5"
    ''' becomes "1,5". Non-numeric text comes back unchanged, and an empty string returns "0".
    ''' </summary>
    Public Function FixIfLooksNumeric(ByVal s As String) As String
        If IsNumeric(Replace(Replace(s, ",", ""), ".", "")) Then
            Dim myDecSep, otherDecSep As String
            ' Converting 2.5 to a string uses the current culture, so its second character is the
            ' decimal separator.
            myDecSep = Mid(2.5, 2, 1)
            otherDecSep = "."
            If myDecSep = "." Then otherDecSep = ","

            FixIfLooksNumeric = Replace(s, otherDecSep, myDecSep)
        Else
            If s = "" Then Return "0"
            FixIfLooksNumeric = s
        End If
    End Function

    ''' <summary>
    ''' Parameters is the path of the input file, which is read one line at a time.
    ''' </summary>
    Public Sub AutoInsert(ByVal Parameters As String)
        Dim AllparamString As String
        Dim includeParam As Boolean = False

        Dim File1 As IO.StreamReader
        Dim File2 As IO.StreamWriter

        ' The output file is deleted first, because every later write appends. Without this,
        ' records from an earlier run would stay at the start of the file.
        If FileIO.FileSystem.FileExists(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "TEMP", "FromAllPlan_res.dat")) = True Then
            FileIO.FileSystem.DeleteFile(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "TEMP", "FromAllPlan_res.dat"))
        End If

        File1 = FileIO.FileSystem.OpenTextFileReader(Parameters)
        ' The Finally block closes the input reader even if processing a line throws.
        Try
        'Apskaičiuojam kelintos eilutės parametrų eilutė yra pažymėta
        Do While Not File1.EndOfStream
            AllparamString = File1.ReadLine
            ' Three keys are shortened before anything else reads the line. For example,
            ' "NominalWidth=300" becomes "ST=300". The renamed text is what gets passed on and
            ' echoed to the output.
            AllparamString = Replace(AllparamString, "NominalWidth=", "ST=")
            AllparamString = Replace(AllparamString, "NominalHeight=", "H=")
            AllparamString = Replace(AllparamString, "NetVolume=", "V=")

            Dim [ParamArray]() As String
            [ParamArray] = Split(AllparamString, "|")

            includeParam = False

            If InStr(AllparamString, "i241203") > 0 Then
                AllparamString = AllparamString

            End If

            'jeigu parametrų eilutė TIK SU pavadinimų kodu tada
            If InStr(AllparamString, "PavadinimoKodas=") > 0 Then
                Dim resCode2 As String
                ' The offset 16 is the length of "PavadinimoKodas=". The code runs to the next
                ' "|"; if no "|" follows, the code runs to the end of the line.
                resCode2 = Mid(AllparamString, InStr(AllparamString, "PavadinimoKodas=") + 16, 9999)
                If InStr(resCode2, "|") > 0 Then resCode2 = Left(resCode2, InStr(resCode2, "|") - 1)
                includeParam = True
                ' AlwaysDelZeros is set before LoadFragmentas and is not reset in this routine.
                ' LoadFragmentas gets the code and every "|" field that contains "=", trimmed and
                ' joined with ";". For example, "PavadinimoKodas=X1| ST=300 |note" passes
                ' "PavadinimoKodas=X1;ST=300".
                frmMain.AlwaysDelZeros = True

                'pakeliam į fragmentą
                LoadFragmentas(resCode2, Join(Array.ConvertAll(Array.FindAll([ParamArray], Function(p) InStr(p, "=") > 0), Function(p) Trim(p)), ";"))
                'eksportuojam į ikainį
                Dim res2fileString As String = ""
                ' The source line is written first, so in the output each command comes before the
                ' records built from it.
                File2 = FileIO.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "TEMP", "FromAllPlan_res.dat"), True)
                File2.WriteLine("C|" & AllparamString)
                File2.Close()

                With frmIkainis
                    .wbFragmentas.GetLock()

                    With .wbFragmentas.ActiveWorksheet
                        Dim r As Long = 1
                        'eksportuoti eilutes į ikainį
                        Do While r < frmIkainis.Tag
                            If .Cells(r, 1).EntireRow.Hidden = False Then
                                'iškviesime eilutės versiją su kaina
                                If .Cells(r, 10).Text = "" Then
                                    If Not res2fileString = "" And Not res2fileString = "" Then
                                        File2 = FileIO.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "TEMP", "FromAllPlan_res.dat"), True)
                                        File2.WriteLine(res2fileString)
                                        File2.Close()
                                    End If
                                    res2fileString = "I|"
                                    res2fileString = res2fileString & .Cells(r, 0).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 1).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 2).Formula & "|"
                                    ' Column index 5 is read in R1C1 notation, while the other
                                    ' columns use A1 notation.
                                    res2fileString = res2fileString & .Cells(r, 5).FormulaR1C1 & "|"
                                    res2fileString = res2fileString & .Cells(r, 13).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 14).Formula & "~"
                                Else
                                    res2fileString = res2fileString & .Cells(r, 0).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 1).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 2).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 4).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 10).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 11).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 12).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 13).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 14).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 15).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 16).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 17).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 19).Formula & "|"
                                    res2fileString = res2fileString & .Cells(r, 20).Formula & "~"
                                End If

                                ' r advances only past visible rows.
                                r = r + 1
                            Else
                                ' Deleting a row shifts the next row up into position r, so r
                                ' stays put. For example, with Tag = 10 and row 4 hidden, Tag
                                ' becomes 9 and r = 4 then checks the former row 5.
                                .Cells(r, 1).EntireRow.Delete()
                                frmIkainis.Tag = frmIkainis.Tag - 1
                            End If
                        Loop

                    End With
                    frmIkainis.wbFragmentas.ReleaseLock()
                    'ir paskutinę eilutę reikia įrašyt
                    If Not res2fileString = "" Then
                        File2 = FileIO.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "TEMP", "FromAllPlan_res.dat"), True)
                        File2.WriteLine(res2fileString)
                        File2.Close()
                    End If
                End With
            Else
                'jeigu ne, tada įrašyti į failą nepakeistą
                File2 = FileIO.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "TEMP", "FromAllPlan_res.dat"), True)
                File2.WriteLine("C|" & AllparamString)
                File2.Close()
            End If

        Loop
        Finally
        File1.Close()
        End Try

        ' The main form is closed only if every line was processed without an exception, because
        ' this call comes after the Try block.
        frmMain.Close()

    End Sub

End Module
