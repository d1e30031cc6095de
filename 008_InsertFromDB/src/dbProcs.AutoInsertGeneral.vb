' Runs automated, file-driven batch modes against the sheet in frmIkainis.wbFragmentas. Each mode
' passes an id and a parameter string to LoadFragmentas. It then walks the visible rows up to
' frmIkainis.Tag and serializes them as pipe-separated fields, closing each row with '~'.
' AutoInsertAECOSim reads a semicolon-separated export, appends S|, C| and I| lines to
' SAS\FromAECOSIM_res.dat and writes a .fin file last. AutoInsertGeneral writes one block per
' input line to datafromautogeneral.txt, and AutoChangeParams loads a single item and shows the
' main form. All three set frmMain.AlwaysDelZeros to True before loading.
Partial Module dbProcs
    Public Structure Parametras
        Public Pavadinimas As String
        Public Reiksme As String
    End Structure
    Public Sub AutoInsertAECOSim(ByVal Parameters As String)
        Dim FailoTekstas As String
        Dim original As String
        Dim Suradom As Boolean
        Dim Dabartine_Grupe As String
        Dim tmp_Dabartine_Grupe As String
        Dim objFileWriter As System.IO.StreamWriter
        Dim aecosimID As String
        Dim KofigacijosConvert As String
        Suradom = False

        Dabartine_Grupe = ""
        ' Old result files are removed first. The .dat is only ever opened for appending, so lines
        ' from an earlier run would otherwise come before this run's output, and the .fin marker
        ' is only recreated once the whole input has been processed.
        If My.Computer.FileSystem.FileExists(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.fin")) Then My.Computer.FileSystem.DeleteFile(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.fin"))
        If My.Computer.FileSystem.FileExists(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.dat")) Then My.Computer.FileSystem.DeleteFile(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.dat"))
        Dim fileReader As System.IO.StreamReader
        ' The input path arrives in Parameters and is read with UTF-7 decoding; each line is then
        ' normalised by FixUTF before any parsing.
        fileReader = My.Computer.FileSystem.OpenTextFileReader(Parameters, System.Text.Encoding.UTF7)
        Do Until fileReader.EndOfStream
            FailoTekstas = FixUTF(fileReader.ReadLine())
            original = FailoTekstas
            Dim IrasoSplitas() As String = Split(FailoTekstas, ";")
            Suradom = False
            ' A FAMILY: tag followed by a name starts a new group; 'FAMILY:;' (an empty name) is
            ' ignored, so the current group stays in effect.
            If InStr(FailoTekstas, "FAMILY:") > 0 And InStr(FailoTekstas, "FAMILY:;") = 0 Then
                ' The name runs from just after the 7-character tag to the next ';'. For example,
                ' 'x;FAMILY:WallComponent;y' gives 'WallComponent', which maps to 'Sienos' below;
                ' unmapped names pass through unchanged.
                tmp_Dabartine_Grupe = Mid(FailoTekstas, InStr(FailoTekstas, "FAMILY:") + 7, 9999)
                tmp_Dabartine_Grupe = Split(tmp_Dabartine_Grupe, ";")(0)
                If tmp_Dabartine_Grupe = "Wall" Then
                    tmp_Dabartine_Grupe = "Sienos"
                ElseIf tmp_Dabartine_Grupe = "WallComponent" Then
                    tmp_Dabartine_Grupe = "Sienos"
                ElseIf tmp_Dabartine_Grupe = "Column" Then
                    tmp_Dabartine_Grupe = "Kolonos"
                ElseIf tmp_Dabartine_Grupe = "Window" Then
                    tmp_Dabartine_Grupe = "Langai"
                End If

                ' An S| line is written only when the mapped group differs from the previous one,
                ' so Wall followed by WallComponent yields a single 'S|Sienos'.
                If tmp_Dabartine_Grupe <> Dabartine_Grupe Then
                    objFileWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.dat"), True)
                    objFileWriter.WriteLine("S|" & tmp_Dabartine_Grupe)
                    objFileWriter.Close()
                    Dabartine_Grupe = tmp_Dabartine_Grupe
                End If
            End If

            ' Lines containing SASID= describe an item to load and expand; every other line is
            ' copied through as a C| line in the Else branch.
            If InStr(FailoTekstas, "SASID=") > 0 Then
                ' The id is the text after 'SASID=' up to the next ';', cut again at the first
                ' space, so 'SASID=42 a;...' gives '42'. A ';' must follow the id, because Left
                ' with a negative length raises an error.
                aecosimID = Mid(FailoTekstas, InStr(FailoTekstas, "SASID=") + 6, 9999)
                aecosimID = Left(aecosimID, InStr(aecosimID, ";") - 1)
                If InStr(aecosimID, " ") > 0 Then aecosimID = Left(aecosimID, InStr(aecosimID, " ") - 1)
                ' The parameter string is cut from the whole line. The code drops everything
                ' through the first ';', then through the second ';' plus one more character,
                ' collapses '; ' to ';' and drops the last character, so 'a;b; c; d;' becomes
                ' 'c;d'.
                FailoTekstas = Mid(FailoTekstas, InStr(FailoTekstas, ";") + 1, 999)
                FailoTekstas = Mid(FailoTekstas, InStr(FailoTekstas, ";") + 2, 999)
                FailoTekstas = Replace(FailoTekstas, "; ", ";")
                FailoTekstas = Left(FailoTekstas, Len(FailoTekstas) - 1)
                ' Items without a quantity get 'Q=1' appended.
                If InStr(FailoTekstas, "Q=") = 0 Then
                    FailoTekstas = FailoTekstas & ";Q=1"
                End If
                Suradom = True
                frmMain.AlwaysDelZeros = True
                LoadFragmentas(aecosimID, FailoTekstas)
                KofigacijosConvert = ""
                ' The source line is echoed as C| before the item's I| records, so each expansion
                ' follows the line it came from.
                objFileWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.dat"), True)
                objFileWriter.WriteLine("C|" & original)
                objFileWriter.Close()
                ' The sheet is locked while rows are read and hidden rows are deleted, and it is
                ' released after the loop.
                With frmIkainis.wbFragmentas
                    .GetLock()
                    With .ActiveWorksheet
                        Dim lineCount As Long = 1
                        ' Rows 1 to frmIkainis.Tag-1 are scanned, and row 0 is never read. A
                        ' hidden row is deleted and Tag is decremented without advancing
                        ' lineCount, because the next row moves up into the same index.
                        Do While lineCount < frmIkainis.Tag
                            If .Cells(lineCount, 1).EntireRow.Hidden = False Then
                                ' An empty column-10 cell marks a header row. The previous record
                                ' is flushed and a new 'I|' record starts with six fields. Other
                                ' rows append fourteen fields to the same record, and every row is
                                ' closed by '~'.
                                If .Cells(lineCount, 10).Text = "" Then
                                    If KofigacijosConvert <> "" AndAlso KofigacijosConvert <> "" Then
                                        objFileWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.dat"), True)
                                        objFileWriter.WriteLine(KofigacijosConvert)
                                        objFileWriter.Close()
                                    End If
                                    KofigacijosConvert = "I|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 0).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 1).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 2).Formula & "|"
                                    ' Column 5 is read in R1C1 form, unlike every other column
                                    ' taken here.
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 5).FormulaR1C1 & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 13).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 14).Formula & "~"
                                Else
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 0).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 1).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 2).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 4).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 10).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 11).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 12).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 13).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 14).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 15).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 16).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 17).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 19).Formula & "|"
                                    KofigacijosConvert = KofigacijosConvert & .Cells(lineCount, 20).Formula & "~"
                                End If
                                lineCount = lineCount + 1
                            Else
                                .Cells(lineCount, 1).EntireRow.Delete()
                                frmIkainis.Tag -= 1
                            End If
                        Loop
                    End With
                    .ReleaseLock()
                End With
                ' The last buffered record is flushed here, since inside the loop a record is
                ' written only when the next header row begins.
                If KofigacijosConvert <> "" Then
                    objFileWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.dat"), True)
                    objFileWriter.WriteLine(KofigacijosConvert)
                    objFileWriter.Close()
                End If
            Else
                objFileWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.dat"), True)
                objFileWriter.WriteLine("C|" & original)
                objFileWriter.Close()
            End If

        Loop
        fileReader.Close()

        ' The .fin file containing 'Finished' is written only after all input lines are done, and
        ' then the main form is closed.
        objFileWriter = My.Computer.FileSystem.OpenTextFileWriter(IO.Path.Combine(IO.Directory.GetParent(Application.StartupPath).FullName, "SAS", "FromAECOSIM_res.fin"), True)
        objFileWriter.WriteLine("Finished")
        objFileWriter.Close()
        frmMain.Close()
    End Sub
    ''' <summary>
    ''' Normalises one input line. It replaces four single characters with the Lithuanian letters š,
    ''' ž, ų and ė and removes carriage returns and double quotes. It then collapses double spaces
    ''' in a single pass, so four spaces become two, and trims both ends.
    ''' </summary>
    Public Function FixUTF(ByVal s As String) As String
        s = Replace(s, "ð", "š")
        s = Replace(s, "þ", "ž")
        s = Replace(s, "ø", "ų")
        s = Replace(s, "ë", "ė")
        s = Replace(s, Chr(13), "")
        s = Replace(s, Chr(34), "")
        s = Replace(s, "  ", " ")
        Return Trim(s)
    End Function

    ''' <summary>
    ''' Processes a list file with an optional currency line first and one item per following line,
    ''' writing one result block per item.
    ''' </summary>
    Public Sub AutoInsertGeneral(ByVal InputData As String)
        frmMain.AlwaysDelZeros = True
        Dim resultFilewriter As System.IO.StreamWriter
        Dim FileReader As System.IO.StreamReader
        Dim tmp_periph As String
        Dim Eilute As String
        Dim g_CurrentDirectory As String = Application.StartupPath
        ' Opened with append set to False, so each run replaces the previous result file in the
        ' startup folder.
        resultFilewriter = My.Computer.FileSystem.OpenTextFileWriter(g_CurrentDirectory & "\datafromautogeneral.txt", False)
        FileReader = My.Computer.FileSystem.OpenTextFileReader(InputData)
        ' The first line is always consumed. When it holds a '|', Valiuta_Kodas gets the text
        ' before it and Valiuta_Kursas the numeric value after it; otherwise the line is skipped
        ' and never loaded as an item.
        Eilute = FileReader.ReadLine
        If InStr(Eilute, "|") > 0 Then
            Valiuta_Kodas = Split(Eilute, "|")(0)
            Valiuta_Kursas = Val(Split(Eilute, "|")(1))
        End If
        Do Until FileReader.EndOfStream

            ' Before each item, A2:Z500 is cleared, unhidden and reformatted and Tag is reset to
            ' 1, so rows from the previous item cannot carry over.
            frmIkainis.Tag = 1
            With frmIkainis.wbFragmentas
                .GetLock()
                With .ActiveWorkbook.ActiveWorksheet.Cells("A2:Z500")
                    .Clear()
                    .WrapText = True
                    .Font.Size = 10
                    .Rows.Hidden = False
                End With

                .ReleaseLock()
            End With

            Eilute = FileReader.ReadLine()


            If InStr(Eilute, "|") > 0 Then
                Dim tmp() As String = Split(Eilute, "|")

                ' An 'id|params' line passes params without its first and last characters, so
                ' '17|{a=1}' passes 'a=1'. Math.Max keeps the length at zero when params is
                ' shorter than two characters, and a line without '|' is loaded with empty params.
                Call LoadFragmentas(tmp(0), Mid(tmp(1), 2, Math.Max(0, Len(tmp(1)) - 2)))
            Else
                Call LoadFragmentas(Eilute, "")
            End If
            ' If Tag is still 1 after loading, 'Nothing' is written; otherwise a block ending in
            ' '.' is written. Either way the output has exactly one terminator per item line.
            If frmIkainis.Tag > 1 Then
                tmp_periph = ""
                With frmIkainis.wbFragmentas.ActiveWorksheet
                    frmIkainis.wbFragmentas.GetLock()
                    Dim lineCount As Long = 1
                    ' Tag is moved to the first row where column 10 is empty in three consecutive
                    ' rows, which is taken as the end of content. If no such run occurs before
                    ' UsedRange.RowCount, Tag keeps the value left by LoadFragmentas.
                    Do While lineCount < .UsedRange.RowCount
                        If .Cells(lineCount, 10).Text = "" And .Cells(lineCount + 1, 10).Text = "" And .Cells(lineCount + 2, 10).Text = "" Then
                            frmIkainis.Tag = lineCount
                            Exit Do
                        End If
                        lineCount += 1
                    Loop
                    tmp_periph = ""
                    lineCount = 1
                    ' The row walk and record layout match AutoInsertAECOSim, except that header
                    ' records carry no 'I|' prefix and end with a seventh field.
                    Do While lineCount < frmIkainis.Tag
                        If .Cells(lineCount, 1).EntireRow.Hidden = False Then
                            If .Cells(lineCount, 10).Text = "" Then
                                If tmp_periph <> "" Then resultFilewriter.WriteLine(tmp_periph)

                                tmp_periph = ""
                                tmp_periph = tmp_periph & .Cells(lineCount, 0).Formula & "|"

                                tmp_periph = tmp_periph & .Cells(lineCount, 1).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 2).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 5).FormulaR1C1 & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 13).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 14).Formula

                                ' The seventh field is '{}' when cell (0,30) of the first
                                ' worksheet reads 'EL'; otherwise it is the current parameters
                                ' from frmMain.ParamsToString.
                                If frmIkainis.wbFragmentas.ActiveWorkbook.Worksheets(0).Cells(0, 30).Text = "EL" Then
                                    tmp_periph = tmp_periph & "|" & "{}" & "~"
                                Else
                                    tmp_periph = tmp_periph & "|" & frmMain.ParamsToString & "~"
                                End If

                            Else


                                tmp_periph = tmp_periph & .Cells(lineCount, 0).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 1).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 2).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 4).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 10).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 11).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 12).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 13).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 14).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 15).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 16).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 17).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 19).Formula & "|"
                                tmp_periph = tmp_periph & .Cells(lineCount, 20).Formula & "~"
                            End If
                            lineCount += 1
                        Else
                            .Cells(lineCount, 1).EntireRow.Delete()
                            frmIkainis.Tag -= 1
                        End If
                    Loop
                End With
                frmIkainis.wbFragmentas.ReleaseLock()
                If tmp_periph <> "" Then
                    resultFilewriter.WriteLine(tmp_periph)
                    resultFilewriter.WriteLine(".")
                Else
                    resultFilewriter.WriteLine(".")
                End If
            Else
                resultFilewriter.WriteLine("Nothing")
            End If
        Loop
        FileReader.Close()
        resultFilewriter.Close()
    End Sub



    Public Sub AutoChangeParams(ByVal InputData As String)
        frmMain.AlwaysDelZeros = True

        ' Fields 0 and 1 of InputData are not read here.
        Dim tmp() As String = Split(InputData, "|")

        ' This is the same sheet reset as in AutoInsertGeneral, so the item loads into an empty
        ' area.
        frmIkainis.Tag = 1
        With frmIkainis.wbFragmentas
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.Cells("A2:Z500")
                .Clear()
                .WrapText = True
                .Font.Size = 10
                .Rows.Hidden = False
            End With
            .ReleaseLock()
        End With
        ' Field 2 is the id, and field 3, which estimate sends only when the item has one, has its
        ' outer characters stripped. The main form is shown instead of writing results.
        Call LoadFragmentas(tmp(2), If(UBound(tmp) > 2, Mid(tmp(3), 2, Len(tmp(3)) - 2), ""))
        frmMain.Show()
    End Sub
End Module
