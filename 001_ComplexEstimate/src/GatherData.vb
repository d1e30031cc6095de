''' <summary>
''' Builds a summary spreadsheet from a folder tree of estimate workbooks and later refreshes its
''' totals. CreateNew opens a template in frmMain.WorkbookView1 and walks the matching subfolders.
''' For each nested samata.xls it loads the file into frmDOC.WB, reads values from marker rows,
''' writes one summed row per subfolder, fills text placeholders and saves the result as
''' suvestine.xls. ReloadSums takes the folder from the command line and rewrites the names and sums
''' of rows above cTotal3 in the workbook already shown. Both methods hold the view's lock while
''' editing and take and release frmDOC.WB's lock around each source file. The number-format option
''' sets the divisor and rounding digits in both.
''' </summary>
Module GatherData

    ''' <summary>
    ''' Compared against upper-cased folder names, so "suvestine -=1ae", which CreateNew itself
    ''' creates and which matches the "* -=?a?" pattern, is never read back in as a source.
    ''' </summary>
    Private Const stringSuvestine As String = "SUVESTINE"

    ''' <summary>
    ''' Set only on the pipe-separated path: True when the tenth field is exactly "O", otherwise
    ''' False. It keeps its value between calls when a plain path is passed.
    ''' </summary>
    Public tOpenImmediately As Boolean = False


    ''' <summary>
    ''' Returns an empty string on every path; the output is the edited workbook and the saved file.
    ''' tPath is either a plain folder or the folder followed by nine "|" fields: code, client,
    ''' contractor, contract, two managers, place name, price level and open flag.
    ''' </summary>
    Public Function CreateNew(ByVal tPath As String) As String
        Dim tPozymisLocmin, tPozymisLocmax, tSplitLength, tPozymisKaincmin, tPozymisKaincmax As Long
        Dim tPozymisapraso As Long

        Dim ll As Integer

        Dim stringKompleksoNr As String = ""
        Dim stringSubkompleksoNr As String = ""
        Dim tSubPavadinimas As String
        Dim stringKompleksoKodas As String = ""
        Dim vMiestoKodas As String = ""
        Dim tLetteris As String = ""

        Dim gVadovas As String = ""
        Dim gVadovas2 As String = ""
        Dim tSutRangovas As String = ""
        Dim tSutUzsakovas As String = ""
        Dim tSutSutartis As String = ""
        Dim tSubkompleksas As String = ""
        Dim tKainuLygis As String = "Standartinė"
        Dim tKainaLt As String = ""
        Dim vMiestoPavadinimas As String = ""
        Dim tArr() As String

        Try
            ' With fewer than ten fields the indexing throws, the message box shows, and execution
            ' continues at RunPrints with whatever fields were already assigned.
            If InStr(tPath, "|") > 0 Then
                vMiestoKodas = Split(tPath, "|")(1)
                tSutUzsakovas = Split(tPath, "|")(2)
                tSutRangovas = Split(tPath, "|")(3)
                tSutSutartis = Split(tPath, "|")(4)
                gVadovas = Split(tPath, "|")(5)
                gVadovas2 = Split(tPath, "|")(6)
                vMiestoPavadinimas = Split(tPath, "|")(7)
                tKainuLygis = Split(tPath, "|")(8)
                ' The "=" here is a comparison, evaluated before the assignment.
                tOpenImmediately = Split(tPath, "|")(9) = "O"

                ' tPath is overwritten last so that every earlier Split still sees the full pipe
                ' string.
                tPath = Split(tPath, "|")(0)
                ' Jumping out of the Try skips properties.dat, so the pipe values are not
                ' overwritten by file values.
                GoTo RunPrints
            ElseIf Dir(tPath & "\properties.dat") <> "" Then
                Dim aFile As System.IO.StreamReader
                aFile = FileIO.FileSystem.OpenTextFileReader(tPath & "\properties.dat")
                tSutUzsakovas = aFile.ReadLine()
                tSutRangovas = aFile.ReadLine()
                tSutSutartis = aFile.ReadLine()
                gVadovas = aFile.ReadLine()
                aFile.Close()
            End If
        Catch e As Exception
            MsgBox("Klaida parametruose (" & tPath & "): " & e.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try

RunPrints:
        ' Last path segment, for example "C:\Data\12 North -=xab" gives "12 North -=xab". Below,
        ' that yields KompleksoNr "12" and SubkompleksoNr "North". A trailing separator would make
        ' this segment empty.
        tSubPavadinimas = Split(tPath, IO.Path.DirectorySeparatorChar)(UBound(Split(tPath, IO.Path.DirectorySeparatorChar)))
        stringKompleksoNr = Split(tSubPavadinimas, " ")(0)
        ' With no space, InStr returns 0, so Mid starts at character 1 and takes the whole name.
        stringSubkompleksoNr = Mid(tSubPavadinimas, InStr(tSubPavadinimas, " ") + 1, 999)
        stringSubkompleksoNr = Split(stringSubkompleksoNr, " -=")(0)
        ' A place name passed in the pipe form replaces the one parsed from the folder name.
        If vMiestoPavadinimas <> "" Then stringSubkompleksoNr = vMiestoPavadinimas

        With frmMain.WorkbookView1

            ' The lock is held until the Finally near the end, which also covers a failed save.
            .GetLock()

            .ActiveWorkbookSet.Workbooks.Close()
            ' The template is chosen by price level: <parent of startup
            ' folder>\Templates\kompleksine.<level>.xls. The level defaults to "Standartinė"
            ' unless the pipe form supplies one.
            .ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\kompleksine." & tKainuLygis & ".xls")

            If vMiestoKodas <> "" Then
                ' Changes only the defined name's reference; other names keep their template
                ' values.
                .ActiveWorkbook.Names("SAMATA!Sudarytojas").RefersTo = vMiestoKodas
            End If

            Dim ws As SpreadsheetGear.IWorksheet = .ActiveWorksheet

            Dim tLt_Euras As Boolean = False
            Dim skaidriuTipas As String = "0,00"
            Dim IrenginiaiExtraPosition As Integer
            Dim SummOut As Integer

            Try
                ' Option 3 divides by 1000 and rounds to 3 digits, so 123456.789 becomes 123.457.
                ' Option 2 rounds to whole units. Any other value rounds to 2 digits. An exception
                ' while reading the option is swallowed.
                If frmMain.optionsNumberFormat.EditValue = 3 Then
                    ll = 3 : SummOut = 1000
                    skaidriuTipas = "0,000"
                    ws.UsedRange.Replace("@SkaiciuFormatas", "tūkst. Eur", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
                    ll = 0 : SummOut = 1
                    skaidriuTipas = "0"
                    ws.UsedRange.Replace("@SkaiciuFormatas", "Eur", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                Else
                    ll = 2 : SummOut = 1
                    ws.UsedRange.Replace("@SkaiciuFormatas", "Eur, ct", SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                End If
            Catch eXM As Exception

            End Try

            'Tikrinam ar yra euru kainu stulpeliai
            Try
                ' The Euro column block is filled only if the sheet contains "Lt/€". When it does
                ' not, Find returns Nothing, .Row throws, the exception is swallowed and tLt_Euras
                ' stays False.
                If ws.UsedRange.Find("Lt/€", ws.Cells(1, 1), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row > 0 Then tLt_Euras = True
            Catch
            End Try

            With ws

                Dim tPozymis As String
                Dim tFromPozymisLocmin As Long, tFromPozymisLocmax As Long, tFromPozymisKaincmin As Long, tFromPozymisKaincmax As Long
                Dim tPozymisIrenginiai As Long, tPozymisMedziagos As Long, tPozymisSuma As Long, tPozymisSuma2 As Long
                Dim tPozymisIrenginiaiSum As Double, tPozymisMedziagosSum As Double, tPozymisSumaSum As Double, tPozymisSumaSum2 As Double
                Dim tKainaEur As Double

                Dim tSubFolders As ObjectModel.ReadOnlyCollection(Of String)
                Dim eil_Nr As Long, Eil_Nr2 As Long, stringEilNr As String
                Dim lineStyle As SpreadsheetGear.LineStyle
                Dim VF As System.Collections.ObjectModel.ReadOnlyCollection(Of String)

                Dim bSubCount As Long = 0
                tPozymisLocmin = 0 : tPozymisLocmax = 0 : tPozymisapraso = 0
                tPozymisIrenginiai = 0 : tPozymisMedziagos = 0 : tPozymisKaincmin = 0 : tPozymisKaincmax = 0
                tPozymisIrenginiaiSum = 0 : tPozymisMedziagosSum = 0 : tPozymisSumaSum = 0 : tPozymisSumaSum2 = 0

                Try
                    ' Only top-level folders whose names end in " -=", any character, "a", any
                    ' character are taken. They are sorted by name with the default string
                    ' comparer before processing.
                    tSubFolders = My.Computer.FileSystem.GetDirectories((tPath), FileIO.SearchOption.SearchTopLevelOnly, ("* -=?a?"))
                    Dim tSorted As String() = tSubFolders.ToArray
                    System.Array.Sort(tSorted)
                    tSubFolders = Array.AsReadOnly(tSorted)
                Catch e As Exception
                    MsgBox(e.Message)
                End Try

                ' Group number used to build the name "cTotal<n>". It defaults to "3" and carries
                ' over from the previous subfolder when a later one has no properties.dat. The
                ' same carry-over applies to the contractor, contract and place fields read below.
                Dim subPavadinimas As String = "3"
                Dim tSutRangovasS As String = ""
                Dim tSutSutartisS As String = ""
                Dim vMiestoPavadinimasS As String = ""

                For Each tSubFolder In tSubFolders

                    ' The subfolder's properties.dat holds four lines in this order: group number,
                    ' contractor, contract, place name.
                    If Dir(tSubFolder & "\properties.dat") <> "" Then
                        Dim aFile As System.IO.StreamReader
                        aFile = FileIO.FileSystem.OpenTextFileReader(tSubFolder & "\properties.dat")
                        subPavadinimas = aFile.ReadLine()
                        tSutRangovasS = aFile.ReadLine()
                        tSutSutartisS = aFile.ReadLine()
                        vMiestoPavadinimasS = aFile.ReadLine()
                        aFile.Close()
                    End If

                    ' Per-subfolder accumulators are reset here. tKainaLt is not reset, so the
                    ' price-level text covers all subfolders.
                    tPozymisLocmin = 0 : tPozymisLocmax = 0
                    tPozymisIrenginiai = 0 : tPozymisMedziagos = 0
                    tPozymisIrenginiaiSum = 0 : tPozymisMedziagosSum = 0 : tPozymisSumaSum = 0 : tPozymisSumaSum2 = 0

                    tSubPavadinimas = Split(tSubFolder, IO.Path.DirectorySeparatorChar)(UBound(Split(tSubFolder, IO.Path.DirectorySeparatorChar)))

                    If InStr(UCase(tSubPavadinimas), stringSuvestine) <= 0 Then

                        tLetteris = Mid(tSubPavadinimas, InStr(tSubPavadinimas, " -=") + 3, 1)
                        ' For "12 North -=xab", tLetteris is "x", the name becomes "12 North", the
                        ' code "12" and the subcomplex "North". The folder pattern guarantees "
                        ' -=" is present.
                        tSubPavadinimas = Left(tSubPavadinimas, InStr(tSubPavadinimas, " -=") - 1)
                        stringKompleksoKodas = Split(tSubPavadinimas, " ")(0)
                        tSubkompleksas = Trim((Mid(tSubPavadinimas, InStr(tSubPavadinimas, " ") + 1, 999)))
                        ' A name cut off with "..." is replaced by the place name read from
                        ' properties.dat.
                        If Right(tSubkompleksas, 3) = "..." Then tSubkompleksas = vMiestoPavadinimasS

                        'Suvedam duomenis
                        VF = My.Computer.FileSystem.GetDirectories((tSubFolder), FileIO.SearchOption.SearchTopLevelOnly, ("* -=?a?"))

                        For Each tFolder In VF
                            Try
                                ' frmDOC.WB serves as a loader: previous workbooks are closed
                                ' before each samata.xls opens, and the Finally releases the lock
                                ' even when reading fails.
                                frmDOC.WB.GetLock()
                                frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
                                frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(tFolder & "\samata.xls")
                                ' Each marker row is found by exact match in the cPozymis column,
                                ' from the cPozymis cell down by UsedRange.RowCount rows. If a
                                ' marker is missing, Find returns Nothing, the .Row access throws,
                                ' and the rest of this file's sums are skipped with a message.
                                tPozymisLocmin = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-14", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                                ' The row of "4000-16" supplies a fraction that is applied as (1 +
                                ' value) to the "4000-14" row value in the lines below.
                                tPozymisapraso = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-16", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                                tPozymisLocmax = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-17", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                                tPozymisKaincmin = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-15", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                                ' Adds the cMedziagos value on the "4000-14" row times (1 + the
                                ' cMedziagos value on the "4000-16" row). For example, 1000 with
                                ' 0.2 adds 1200.
                                tPozymisIrenginiaiSum = tPozymisIrenginiaiSum + (frmDOC.WB.ActiveWorksheet.Cells(tPozymisLocmin, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value * (1 + frmDOC.WB.ActiveWorksheet.Cells(tPozymisapraso, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value))
                                tPozymisMedziagosSum = tPozymisMedziagosSum + frmDOC.WB.ActiveWorksheet.Cells(tPozymisLocmax, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value
                                ' The same product is divided by 3.4528 and rounded to 2 places
                                ' per file before it is added. For example, 1200 / 3.4528 =
                                ' 347.544…, so 347.54 is added.
                                tPozymisSumaSum = tPozymisSumaSum + Math.Round((frmDOC.WB.ActiveWorksheet.Cells(tPozymisLocmin, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value * (1 + frmDOC.WB.ActiveWorksheet.Cells(tPozymisapraso, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value)) / 3.4528, 2)
                                tKainaEur = Math.Round(frmDOC.WB.ActiveWorksheet.Cells(tPozymisKaincmin, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value / 3.4528, 2)
                                ' The "4000-15" row's cSuma value is divided by 3.4528 and
                                ' rounded. Its rounded product with the "4000-16" fraction is then
                                ' added to it, so 100 with 0.2 adds 120.
                                tPozymisSumaSum2 = tPozymisSumaSum2 + (tKainaEur + Math.Round(tKainaEur * frmDOC.WB.ActiveWorksheet.Cells(tPozymisapraso, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value, 2))

                                ' The first file's price-level text is kept. If any later file
                                ' differs, a single "*" is appended and never repeated.
                                If tKainaLt = "" Then
                                    tKainaLt = frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text
                                Else
                                    If (tKainaLt <> frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text) And Right(tKainaLt, 1) <> "*" Then tKainaLt = tKainaLt & "*"
                                End If
                            Catch e As Exception
                                MsgBox("Klaida skaitant sąmatą (" & tFolder & "): " & e.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Dėmesio!")
                            Finally
                                frmDOC.WB.ReleaseLock()
                            End Try
                        Next

                        ' Eil_Nr starts at the Long default of 0, so the first written row is
                        ' numbered 1. Only non-summary subfolders advance it.
                        Eil_Nr = Eil_Nr + 1
                        bSubCount = ws.Cells("cTotal" & Val(Trim(subPavadinimas))).Row

                        ' The group's total-cell row is written below, and a blank row is inserted
                        ' directly beneath it.
                        ws.Range(bSubCount + 1 & ":" & bSubCount + 1).Insert()
                        ws.Cells(bSubCount, ws.Cells("cEilNr").Column).FormulaR1C1 = Eil_Nr
                        ws.Cells(bSubCount, ws.Cells("cKodas").Column).FormulaR1C1 = stringKompleksoKodas
                        ws.Cells(bSubCount, ws.Cells("cPavadinimas").Column).FormulaR1C1 = tSubkompleksas

                        ' Applies the chosen divisor and digits. With option 3, a sum of 1234567
                        ' is written as 1234.567.
                        ws.Cells(bSubCount, ws.Cells("cIrengimai").Column).FormulaR1C1 = Math.Round(tPozymisIrenginiaiSum / SummOut, ll)

                        ws.Cells(bSubCount, ws.Cells("cSuma").Column).FormulaR1C1 = Math.Round(tPozymisMedziagosSum / SummOut, ll)

                        ' R1C1-relative formula: the cell three columns right minus the cell one
                        ' column right on the same row. This depends on the template's column
                        ' layout.
                        ws.Cells(bSubCount, ws.Cells("cSMD").Column).FormulaR1C1 = "=RC[3]-RC[1]"

                        If tLt_Euras Then
                            ' The Euro sums get the same divisor and rounding as the base columns.
                            ws.Cells(bSubCount, ws.Cells("cIrengimai_Eur").Column).FormulaR1C1 = Math.Round(tPozymisSumaSum / SummOut, ll)
                            ws.Cells(bSubCount, ws.Cells("cSuma_Eur").Column).FormulaR1C1 = Math.Round(tPozymisSumaSum2 / SummOut, ll)
                            ws.Cells(bSubCount, ws.Cells("cSMD_Eur").Column).FormulaR1C1 = "=RC[3]-RC[1]"

                            'Formatavimas
                            ws.Range(ws.Cells(bSubCount, ws.Cells("cSMD_Eur").Column).Address & ":" & ws.Cells(bSubCount, ws.Cells("cSuma_Eur").Column).Address).NumberFormat = skaidriuTipas
                            With ws.Range(ws.Cells(bSubCount, ws.Cells("cSMD_Eur").Column).Address & ":" & ws.Cells(bSubCount, ws.Cells("cKaina_Eur").Column).Address)
                                .Borders.Color = Color.LightGray
                                .Borders.LineStyle = SpreadsheetGear.LineStyle.Continuous
                                .Font.Bold = False
                            End With
                            With ws.Range(ws.Cells(bSubCount, ws.Cells("W1").Column).Address & ":" & ws.Cells(bSubCount, ws.Cells("AA1").Column).Address)
                                .Borders.Color = Color.LightGray
                                .Borders.LineStyle = SpreadsheetGear.LineStyle.Continuous
                                .Font.Bold = False
                            End With

                            ' W to Z each show the cell 18 columns left with " Lt", a line break,
                            ' then the cell 6 columns left with " €". They show empty text when
                            ' the first cell is zero.
                            ws.Cells(bSubCount, ws.Cells("W1").Column).FormulaR1C1 = "=IF(RC[-18]<>0; RC[-18] & "" Lt"" & CHAR(10) & RC[-6]  & "" €"";"""")"
                            ws.Cells(bSubCount, ws.Cells("X1").Column).FormulaR1C1 = "=IF(RC[-18]<>0; RC[-18] & "" Lt"" & CHAR(10) & RC[-6]  & "" €"";"""")"
                            ws.Cells(bSubCount, ws.Cells("Y1").Column).FormulaR1C1 = "=IF(RC[-18]<>0; RC[-18] & "" Lt"" & CHAR(10) & RC[-6]  & "" €"";"""")"
                            ws.Cells(bSubCount, ws.Cells("Z1").Column).FormulaR1C1 = "=IF(RC[-18]<>0; RC[-18] & "" Lt"" & CHAR(10) & RC[-6]  & "" €"";"""")"

                        End If
                        'Formatavimas
                        ws.Range(ws.Cells(bSubCount, ws.Cells("cSMD").Column).Address & ":" & ws.Cells(bSubCount, ws.Cells("cSuma").Column).Address).NumberFormat = skaidriuTipas
                        With ws.Range(ws.Cells(bSubCount, ws.Cells("cEilNr").Column).Address & ":" & ws.Cells(bSubCount, ws.Cells("cKaina").Column).Address)
                            .Borders.Color = Color.LightGray
                            .Borders.LineStyle = SpreadsheetGear.LineStyle.Continuous
                            .Font.Bold = False
                        End With
                        ' Text from the name column to cKaina is left-aligned on each written row.
                        With ws.Range(ws.Cells(bSubCount, ws.Cells("cPavadinimas").Column).Address & ":" & ws.Cells(bSubCount, ws.Cells("cKaina").Column).Address)
                            .HorizontalAlignment = SpreadsheetGear.HAlign.Left
                        End With
                    End If
                Next
                ' Uses the row from the last processed subfolder to draw a darker bottom edge
                ' under the final entry.
                With ws.Range(ws.Cells(bSubCount, ws.Cells("cEilNr").Column).Address & ":" & ws.Cells(bSubCount, ws.Cells("cKaina").Column).Address)
                    .Borders(SpreadsheetGear.BordersIndex.EdgeBottom).Color = Color.Gray
                End With
                ' Formats cSMD through cSuma from the cTotal1 row to one row past cTotal9, which
                ' covers the group totals.
                ws.Range(ws.Cells(ws.Cells("cTotal1").Row, ws.Cells("cSMD").Column).Address & ":" & ws.Cells(ws.Cells("cTotal9").Row + 1, ws.Cells("cSuma").Column).Address).NumberFormat = skaidriuTipas

                ' Replacements use partial matching, so placeholders embedded in longer cell text
                ' are replaced too. "@KainuLygis" receives the combined price-level text,
                ' including any "*".
                ws.UsedRange.Replace("@KainuLygis", tKainaLt, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                ws.UsedRange.Replace("@Vadovas", gVadovas, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                ws.UsedRange.Replace("@Uzsakovas", tSutUzsakovas, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                ws.UsedRange.Replace("@Rangovas", tSutRangovas, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                ws.UsedRange.Replace("@Sutartis", tSutSutartis, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                ws.UsedRange.Replace("@Kompleksas", stringSubkompleksoNr, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)
                ws.UsedRange.Replace("@KompleksoKodas", stringKompleksoNr, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, False)

            End With

            Try
                ' CreateDirectory does nothing if the folder exists, so a rerun overwrites
                ' suvestine.xls through SaveAs in Excel 97-2003 (Excel8) format.
                System.IO.Directory.CreateDirectory(tPath & "\suvestine -=1ae")
                .ActiveWorkbook.SaveAs(tPath & "\suvestine -=1ae\suvestine.xls", SpreadsheetGear.FileFormat.Excel8)
            Catch e As Exception
                MsgBox("Klaida išsaugojant suvestinę: " & e.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Dėmesio!")
            Finally
                .ReleaseLock()
            End Try

        End With

        ' Always an empty string; callers learn of failures only through the message boxes.
        Return ""
    End Function

    ''' <summary>
    ''' Recomputes sums in the sheet already loaded in WorkbookView1 without inserting rows. Each
    ''' row above cTotal3 whose first column is non-empty is matched to subfolders whose names start
    ''' with that text. The row's name and two sum cells are then overwritten. No Euro columns or
    ''' placeholders are touched.
    ''' </summary>
    Public Sub ReloadSums()
        Dim tPozymisIrenginiai As Double, tPozymisMedziagos As Long
        Dim tPozymisIrenginiaiSum As Double, tPozymisMedziagosSum As Double
        Dim bSubCount As Long

        Dim tKainaLt As String = ""
        Dim vMiestoPavadinimas As String = ""

        Dim Eil_Nr As Long, tXmKodas As String, tLetteris As String
        Dim stringSubkompleksoNr As String = ""
        Dim stringSubkompleksoNr2 As String = ""
        Dim vMiestoPavadinimas2 As String = ""

        Dim ll As Integer
        Dim SummOut As Integer
        Dim skaidriuTipas As String

        Dim tPozymisLocmin, tPozymisLocmax, tPozymisKaincmin, tPozymisKaincmax As Long
        Dim hFolder As String

        Eil_Nr = 0
        ' Same option mapping as CreateNew, but here a failure reading the option is not caught.
        skaidriuTipas = "0,00"
        If frmMain.optionsNumberFormat.EditValue = 3 Then
            ll = 3 : SummOut = 1000
            skaidriuTipas = "0,000"
        ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
            ll = 0 : SummOut = 1
            skaidriuTipas = "0"
        Else
            ll = 2 : SummOut = 1
        End If

        ' Command() returns the raw command-line arguments. Any "|" parameters are dropped, and
        ' only the folder part is used.
        hFolder = Command()
        If InStr(hFolder, "|") > 0 Then hFolder = Split(hFolder, "|")(0)
        Dim KatalogoPavadinimas As String = Split(hFolder, IO.Path.DirectorySeparatorChar)(UBound(Split(hFolder, IO.Path.DirectorySeparatorChar)))

        ' When opened on the summary file itself, the path climbs two levels, from the file to its
        ' folder to the complex folder. For example, "C:\Data\12 North\suvestine
        ' -=1ae\suvestine.xls" becomes "C:\Data\12 North".
        If InStr(UCase(hFolder), "SUVESTINE.XLS") > 0 Then
            hFolder = FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(hFolder))
        End If

        Dim tSubkompleksas As String, tSubkompleksas2 As String = ""
        Dim tSubkompleksoNr As String = "", tSubkompleksoNr2 As String = ""

        stringSubkompleksoNr = ""

        With frmMain.WorkbookView1
            .GetLock()

            Dim ws As SpreadsheetGear.IWorksheet = .ActiveWorksheet
            ' Starts one row above cTotal3 and walks upward until column 1 is empty. Each row's
            ' column-1 text is used as a folder-name prefix.
            Dim bSub As Long = ws.Cells("cTotal3").Row - 1

            Do While ws.Cells(bSub, 1).Text <> ""
                tXmKodas = ws.Cells(bSub, 1).Text

                ' The pattern is the code, a space, anything, then " -=?a?". For code "12" this
                ' matches "12 North -=xab".
                Dim subFolders As ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories((hFolder), FileIO.SearchOption.SearchTopLevelOnly, (tXmKodas & " * -=?a?"))

                For Each tSubFolder In subFolders

                    Dim VF As ObjectModel.ReadOnlyCollection(Of String)

                    bSubCount = 0
                    tPozymisLocmin = 0 : tPozymisLocmax = 0
                    tPozymisIrenginiai = 0 : tPozymisMedziagos = 0
                    tPozymisIrenginiaiSum = 0 : tPozymisMedziagosSum = 0

                    stringSubkompleksoNr = Split(tSubFolder, IO.Path.DirectorySeparatorChar)(UBound(Split(tSubFolder, IO.Path.DirectorySeparatorChar)))

                    If InStr(UCase(stringSubkompleksoNr), stringSuvestine) <= 0 Then
                        tLetteris = Mid(stringSubkompleksoNr, InStr(stringSubkompleksoNr, " -=") + 3, 1)

                        stringSubkompleksoNr = Left(stringSubkompleksoNr, InStr(stringSubkompleksoNr, " -=") - 1)

                        stringSubkompleksoNr2 = Split(stringSubkompleksoNr, " ")(0)
                        ' The text after the first space becomes the name written back to the row.
                        ' With no space, InStr returns 0 and the whole name is used.
                        vMiestoPavadinimas = Mid(stringSubkompleksoNr, InStr(stringSubkompleksoNr, " ") + 1, 999)

                        'Suvedam duomenis
                        VF = My.Computer.FileSystem.GetDirectories((tSubFolder), FileIO.SearchOption.SearchTopLevelOnly, ("* -=?a?"))

                        For Each tFolder In VF
                            Try
                                frmDOC.WB.GetLock()
                                frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
                                frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(tFolder & "\samata.xls")
                                ' The markers "4000-14", "4000-16" and "4000-17" feed the same two
                                ' sums as in CreateNew, under different variable names. "4000-15"
                                ' is not read.
                                tPozymisLocmin = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-14", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                                tPozymisLocmax = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-16", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                                tPozymisKaincmax = frmDOC.WB.ActiveWorksheet.Range(frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Address & ":" & frmDOC.WB.ActiveWorksheet.Cells("cPozymis").Offset(frmDOC.WB.ActiveWorksheet.UsedRange.RowCount, 0).Address).Find("4000-17", frmDOC.WB.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row

                                tPozymisIrenginiaiSum = tPozymisIrenginiaiSum + (frmDOC.WB.ActiveWorksheet.Cells(tPozymisLocmin, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value * (1 + frmDOC.WB.ActiveWorksheet.Cells(tPozymisLocmax, frmDOC.WB.ActiveWorksheet.Cells("cMedziagos").Column).Value))
                                ' Accumulates the cSuma value on the "4000-17" row. The variable
                                ' is a Double, so fractions are kept.
                                tPozymisIrenginiai = tPozymisIrenginiai + frmDOC.WB.ActiveWorksheet.Cells(tPozymisKaincmax, frmDOC.WB.ActiveWorksheet.Cells("cSuma").Column).Value
                                ' Same marking as CreateNew: the first price level is kept, and a
                                ' single "*" is appended when any later file differs.
                                If tKainaLt = "" Then
                                    tKainaLt = frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text
                                Else
                                    If (tKainaLt <> frmDOC.WB.ActiveWorksheet.Range("KainuLygis").Cells(0, 0).Text) And Right(tKainaLt, 1) <> "*" Then tKainaLt = tKainaLt & "*"
                                End If
                            Catch e As Exception
                                MsgBox("Klaida skaitant sąmatą (" & tFolder & "): " & e.Message, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Dėmesio!")
                            Finally
                                frmDOC.WB.ReleaseLock()
                            End Try
                        Next

                        ' The same row is rewritten for each matching folder, so when several
                        ' folders share a code, the last one processed sets the final values.
                        ws.Cells(bSub, ws.Cells("cPavadinimas").Column).FormulaR1C1 = vMiestoPavadinimas
                        ws.Cells(bSub, ws.Cells("cIrengimai").Column).FormulaR1C1 = (Math.Round(tPozymisIrenginiaiSum / SummOut, ll))
                        ws.Cells(bSub, ws.Cells("cSuma").Column).FormulaR1C1 = (Math.Round(tPozymisIrenginiai / SummOut, ll))
                    End If
                Next
                ' Moves one row up and checks it again.
                bSub = bSub - 1
            Loop
        End With
        ' Releases the lock taken at the start of the With block on the same view.
        frmMain.WorkbookView1.ReleaseLock()

    End Sub

End Module
