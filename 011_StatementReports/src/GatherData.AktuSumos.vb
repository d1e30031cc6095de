Imports SpreadsheetGear

Partial Module GatherData

    ''' <summary>
    ''' Tuščias ar neskaitinis tekstas duoda 0; taškas priimamas kaip dešimtainis skyriklis.
    ''' </summary>
    Public Function MyCDbl(ByVal s As String) As Double
        ' CStr(1 / 2) is "0.5" or "0,5" depending on the current culture, so Mid(…, 2, 1) is that
        ' culture's decimal separator. Every dot becomes that separator, so under a comma culture
        ' "12.5" becomes "12,5" and parses as 12.5.
        s = Replace(s, ".", Mid(CStr(1 / 2), 2, 1))
        ' IsNumeric guards CDbl, so text such as "" or "abc" returns 0 instead of throwing.
        If IsNumeric(s) Then
            Return CDbl(s)
        Else
            Return 0
        End If
    End Function

    ''' <summary>
    ''' Akto aplanko "kodas pradžia-pabaiga -=1ae" pradžios data (pavadinimas dalijamas per pusę,
    ''' kaip Gather_Samata).
    ''' </summary>
    Private Function AktoPradzia(ByVal tAktas As String) As Date
        ' The last element of the split is the folder's own name, without the parent path.
        Dim tData As String = Split(tAktas, IO.Path.DirectorySeparatorChar)(UBound(Split(tAktas, IO.Path.DirectorySeparatorChar)))
        ' Everything up to the first space is dropped. If there is no space, InStr gives 0 and the
        ' whole name is kept.
        tData = Mid(tData, InStr(tData, " ") + 1, 999)
        ' The name must contain " -=", otherwise InStr gives 0 and Left gets a length of -1 and
        ' throws.
        tData = Left(tData, InStr(tData, " -=") - 1)
        ' The two dates are assumed to have equal length. For example, "2020.01.01-2020.03.31" has
        ' 21 characters, 21 \ 2 = 10, and the result is "2020.01.01". CDate parses this text with
        ' the current culture.
        Return CDate(Left(tData, Len(tData) \ 2))
    End Function

    ''' <summary>
    ''' Sumuoja sąmatos (frmMain.WorkbookView1) aktų, prasidėjusių tarp Nuo ir Iki, kiekius ir sumas
    ''' pagal eilutę: įkainių eilutėms (požymis "") kiekį ir sumą, 4000-xx eilutėms sumą. Aktai yra
    ''' sąmatos kopijos, todėl eilutės sutampa; skaičiuojama tik kai požymiai sutampa.
    ''' </summary>
    Private Sub Aktu_Sumos(ByVal tPath As String, ByVal Nuo As Date, ByVal Iki As Date, ByVal Kiekiai As Dictionary(Of Long, Double), ByVal Sumos As Dictionary(Of Long, Double))
        ' The estimate must already be open in frmMain.WorkbookView1. Its cPozymis row and last
        ' used row decide which rows of every act are read.
        Dim ws As IWorksheet = frmMain.WorkbookView1.ActiveWorksheet
        Dim PozCol As Long = ws.Cells("cPozymis").Column
        ' For example, a UsedRange starting at row 3 with 120 rows ends at row 122.
        Dim Pabaiga As Long = ws.UsedRange.Row + ws.UsedRange.RowCount - 1
        ' Only top-level folders match. Each ? stands for one character, so the second character
        ' after "-=" must be "a".
        For Each tAktas As String In My.Computer.FileSystem.GetDirectories(tPath, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
            ' Both bounds are inclusive. Date.MinValue and Date.MaxValue take every act.
            If AktoPradzia(tAktas) >= Nuo And AktoPradzia(tAktas) <= Iki Then
                ' The frmDOC.WB lock is taken per act and released in Finally even if opening
                ' fails. Exceptions still reach the caller.
                frmDOC.WB.GetLock()
                Try
                    ' Closing first leaves only this act in the workbook set.
                    frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
                    frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(tAktas & "\aktas.xls")
                    With frmDOC.WB.ActiveWorksheet
                        ' Rows are matched by number with the estimate. Act rows below the
                        ' estimate's last used row are never read.
                        For eil As Long = ws.Cells("cPozymis").Row + 1 To Pabaiga
                            Dim psw As String = ws.Cells(eil, PozCol).Text
                            ' The row number comes from the estimate, but cPozymis, cKiekis and
                            ' cSuma columns are looked up in the act's own sheet.
                            If psw = .Cells(eil, .Cells("cPozymis").Column).Text And (psw = "" Or Left(psw, 5) = "4000-") Then
                                If psw = "" Then
                                    ' Totals add up across acts and across calls, so callers pass
                                    ' new dictionaries. For example, acts with 3 and 2 on row 40
                                    ' give Kiekiai(40) = 5.
                                    Kiekiai(eil) = If(Kiekiai.ContainsKey(eil), Kiekiai(eil), 0) + MyCDbl(.Cells(eil, .Cells("cKiekis").Column).Value)
                                End If
                                Sumos(eil) = If(Sumos.ContainsKey(eil), Sumos(eil), 0) + MyCDbl(.Cells(eil, .Cells("cSuma").Column).Value)
                            End If
                        Next
                    End With
                Finally
                    frmDOC.WB.ReleaseLock()
                End Try
            End If
        Next
    End Sub

    ''' <summary>
    ''' Likutinė (sąmatos kiekis minus visų aktų kiekiai) arba išpildomoji (visų aktų kiekiai)
    ''' sąmata. Išsaugoma aplanke tPath; grąžinamas failo vardas ("" klaidos atveju).
    ''' </summary>
    Public Function Create_Likutine_Ispildomoji(ByVal tPath As String, ByVal tRusis As String) As String
        ' The file name is built from tRusis and saved in tPath. It is reset to "" on failure.
        Dim tFailas As String = tRusis & " samata.xls"
        Dim Kiekiai As New Dictionary(Of Long, Double)
        Dim Sumos As New Dictionary(Of Long, Double)
        Dim Nauji As New Dictionary(Of Long, Double)
        ' The lock covers opening, reading the acts and saving. Finally releases it on every path.
        With frmMain.WorkbookView1
            .GetLock()
            Try
                .ActiveWorkbookSet.Workbooks.Close()
                ' The estimate must be the active sheet before Aktu_Sumos runs, because that
                ' method reads its layout.
                .ActiveWorkbookSet.Workbooks.Open(tPath & "\samata.xls")
                ' Every act is counted, whatever its date.
                Aktu_Sumos(tPath, Date.MinValue, Date.MaxValue, Kiekiai, Sumos)
                With .ActiveWorksheet
                    Dim eil As Long = .Cells("cPozymis").Row + 1
                    Dim psw As String = .Cells(eil, .Cells("cPozymis").Column).Text
                    ' The scan stops only at the "4000-01" marker, so the sheet must contain one
                    ' below cPozymis.
                    While psw <> "4000-01"
                        ' Only rows with an empty marker and a non-empty name get a new quantity.
                        If psw = "" And .Cells(eil, .Cells("cPavadinimas").Column).Text <> "" Then
                            Dim Atlikta As Double = If(Kiekiai.ContainsKey(eil), Kiekiai(eil), 0)
                            ' For "Likutinė" an estimate quantity of 10 with 7 done gives 3, and
                            ' the result goes negative if the acts exceed the estimate. Any other
                            ' tRusis writes 7.
                            If tRusis = "Likutinė" Then
                                Nauji(eil) = MyCDbl(.Cells(eil, .Cells("cKiekis").Column).Value) - Atlikta
                            Else
                                Nauji(eil) = Atlikta
                            End If
                        End If
                        eil += 1
                        psw = .Cells(eil, .Cells("cPozymis").Column).Text
                    End While
                    ' New quantities are written after the scan, as constants over the cKiekis
                    ' cells. Written values are never read back during the scan.
                    For Each Naujas As KeyValuePair(Of Long, Double) In Nauji
                        .Cells(Naujas.Key, .Cells("cKiekis").Column).FormulaR1C1 = Naujas.Value
                    Next
                End With
                ' Excel8 saves in the .xls 97–2003 format.
                .ActiveWorkbook.SaveAs(tPath & "\" & tFailas, FileFormat.Excel8)
            Catch ex As Exception
                MsgBox("Klaida sudarant sąmatą (" & tRusis & "): " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                tFailas = ""
            Finally
                .ReleaseLock()
            End Try
        End With
        Return tFailas
    End Function

    ''' <summary>
    ''' Sankaupinis žurnalas: sąmata su papildomu stulpelių bloku (cAdditionalStart..cAdditionalEnd):
    ''' už ataskaitinį laikotarpį (aktai nuo BarEditItem4 iki BarEditItem3), nuo statybos pradžios
    ''' (aktai iki BarEditItem3) ir likutis; kiekvienam kiekis, suma ir procentas nuo sąmatos sumos.
    ''' Lieka aktyvus frmMain.WorkbookView1, išsaugomas aplanke tPath; grąžinamas failo vardas.
    ''' </summary>
    Public Function Create_Sankaupinis(ByVal tPath As String) As String
        Dim tFailas As String = "Sankaupinis samata.xls"
        Dim KiekiaiUz As New Dictionary(Of Long, Double), SumosUz As New Dictionary(Of Long, Double)
        Dim KiekiaiNuo As New Dictionary(Of Long, Double), SumosNuo As New Dictionary(Of Long, Double)
        With frmMain.WorkbookView1
            .GetLock()
            Try
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(tPath & "\samata.xls")
                ' The period runs from BarEditItem4 to BarEditItem3, and the cumulative range runs
                ' from the earliest date to BarEditItem3. Each goes into its own dictionaries.
                Aktu_Sumos(tPath, CDate(frmMain.BarEditItem4.EditValue), CDate(frmMain.BarEditItem3.EditValue), KiekiaiUz, SumosUz)
                Aktu_Sumos(tPath, Date.MinValue, CDate(frmMain.BarEditItem3.EditValue), KiekiaiNuo, SumosNuo)
                With .ActiveWorksheet
                    ' Pr is the first column to the right of the used range, so the new block
                    ' follows the existing columns. For example, a used range starting at column 1
                    ' with 12 columns gives Pr = 13.
                    Dim Pr As Long = .UsedRange.Column + .UsedRange.ColumnCount
                    Dim Antr As Long = .Cells("cPozymis").Row
                    Dim Pabaiga As Long = .UsedRange.Row + .UsedRange.RowCount - 1
                    ' The two names mark the nine header cells, from Pr to Pr + 8, on the cPozymis
                    ' row.
                    .Names.Add("cAdditionalStart", "=" & .Cells(Antr, Pr).Address)
                    .Names.Add("cAdditionalEnd", "=" & .Cells(Antr, Pr + 8).Address)
                    ' Group titles go on the row above the headers, three columns apart.
                    .Cells(Antr - 1, Pr).FormulaR1C1 = "Už ataskaitinį laikotarpį"
                    .Cells(Antr - 1, Pr + 3).FormulaR1C1 = "Nuo statybos pradžios"
                    .Cells(Antr - 1, Pr + 6).FormulaR1C1 = "Likutis"
                    ' i takes the values 0, 3 and 6, giving each group its Kiekis, Suma and %
                    ' headers.
                    For i As Integer = 0 To 6 Step 3
                        .Cells(Antr, Pr + i).FormulaR1C1 = "Kiekis"
                        .Cells(Antr, Pr + i + 1).FormulaR1C1 = "Suma"
                        .Cells(Antr, Pr + i + 2).FormulaR1C1 = "%"
                    Next
                    ' Itemai turns False at "4000-01" and stays False. Rows with an empty marker
                    ' after it are not items, but "4000-" rows are still filled.
                    Dim Itemai As Boolean = True
                    For eil As Long = Antr + 1 To Pabaiga
                        Dim psw As String = .Cells(eil, .Cells("cPozymis").Column).Text
                        If psw = "4000-01" Then Itemai = False
                        If (psw = "" And Itemai And .Cells(eil, .Cells("cPavadinimas").Column).Text <> "") Or Left(psw, 5) = "4000-" Then
                            Dim Suma As Double = MyCDbl(.Cells(eil, .Cells("cSuma").Column).Value)
                            Dim Kiekis(2) As Double, Sumos(2) As Double
                            Kiekis(0) = If(KiekiaiUz.ContainsKey(eil), KiekiaiUz(eil), 0)
                            Kiekis(1) = If(KiekiaiNuo.ContainsKey(eil), KiekiaiNuo(eil), 0)
                            ' The remainder is the estimate minus the cumulative amount. For
                            ' example, a quantity of 10 with 6 done gives 4.
                            Kiekis(2) = MyCDbl(.Cells(eil, .Cells("cKiekis").Column).Value) - Kiekis(1)
                            Sumos(0) = If(SumosUz.ContainsKey(eil), SumosUz(eil), 0)
                            Sumos(1) = If(SumosNuo.ContainsKey(eil), SumosNuo(eil), 0)
                            Sumos(2) = Suma - Sumos(1)
                            For i As Integer = 0 To 2
                                ' Only item rows get quantities. "4000-" rows get sums and
                                ' percents only.
                                If psw = "" Then .Cells(eil, Pr + 3 * i).FormulaR1C1 = Kiekis(i)
                                .Cells(eil, Pr + 3 * i + 1).FormulaR1C1 = Math.Round(Sumos(i), 2)
                                ' Percents are skipped when Suma is 0 to avoid dividing by zero.
                                ' For example, 250 of 1000 gives 25.
                                If Suma <> 0 Then .Cells(eil, Pr + 3 * i + 2).FormulaR1C1 = Math.Round(Sumos(i) / Suma * 100, 2)
                            Next
                        End If
                    Next
                End With
                .ActiveWorkbook.SaveAs(tPath & "\" & tFailas, FileFormat.Excel8)
            Catch ex As Exception
                MsgBox("Klaida sudarant sankaupinį žurnalą: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                tFailas = ""
            Finally
                .ReleaseLock()
            End Try
        End With
        Return tFailas
    End Function

    ''' <summary>
    ''' Forma Nr. 3 iš suvestinės (Grista_F3 dvynys): kiekvienai sąmatai samatinė vertė, nuo statybos
    ''' pradžios (visi jos aktai), nuo metų pradžios ir už ataskaitinį laikotarpį (aktai nuo BarEditItem4) bei jo įrengimai;
    ''' sumos be PVM, PVM ir su PVM, suma žodžiais. Šablonas AktoF3s/AktoF3p pagal BarEditItem8.
    ''' </summary>
    Public Sub MakeF3()
        ' An EditValue of 1 picks the "s" template, and any other value picks "p".
        Dim tSablonas As String = "AktoF3" & If(frmMain.BarEditItem8.EditValue = 1, "s", "p") & ".Standartinė.xls"
        ' The indices 0 to 4 follow the order of Stulpeliai.
        Dim Viso(4) As Double, VisoSuPVM(4) As Double
        With frmDOC_F3etc.WorkbookView1
            .GetLock()
            ' Both locks are released in Finally, even after an error.
            frmMain.WorkbookView1.GetLock()
            Try
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\" & tSablonas)
                Dim ws As IWorksheet = frmMain.WorkbookView1.ActiveWorksheet
                Dim Ataskaitinis As Date = CDate(frmMain.BarEditItem4.EditValue)
                ' The year start comes from the year of BarEditItem3, while the period start is
                ' BarEditItem4.
                Dim MetuPradzia As New Date(CDate(frmMain.BarEditItem3.EditValue).Year, 1, 1)
                Dim lPradzia As Long = .ActiveWorksheet.Cells("cDarbai").Row
                Dim lDabR As Long = 0
                Dim lKadaPrad As Long = ws.Cells("cPozymis").Row + 1
                Dim tPozymis As String = ws.Cells(lKadaPrad, ws.Cells("cPozymis").Column).Text
                ' The marker column must contain "end", and every "s" row must be followed by a
                ' "ts1" row, or the loops do not stop.
                Do Until tPozymis = "end"
                    If tPozymis = "o" Or tPozymis = "s" Then
                        lPradzia += 1
                        .ActiveWorksheet.Cells(lPradzia, 1).EntireRow.Insert()
                        .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cDarbai").Column).FormulaR1C1 = If(tPozymis = "s", "   ", "") & ws.Cells(lKadaPrad, ws.Cells("cPavadinimas").Column).Text
                        .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cEilNr").Column, lPradzia, .ActiveWorksheet.Cells("cIrengimai").Column).Font.Bold = False
                        ' The inserted row's value cells copy the number format of the template's
                        ' IsVisoPriesPVM cell in cSamatineVerte.
                        .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cSamatineVerte").Column, lPradzia, .ActiveWorksheet.Cells("cIrengimai").Column).NumberFormat = .ActiveWorksheet.Cells(.ActiveWorksheet.Cells("IsVisoPriesPVM").Row, .ActiveWorksheet.Cells("cSamatineVerte").Column).NumberFormat
                    End If
                    If tPozymis = "s" Then
                        lDabR += 1
                        .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cEilNr").Column).FormulaR1C1 = lDabR
                        Dim Sumos(4) As Double, SumosSuPVM(4) As Double
                        ' Index 0 comes from the section row itself, and indices 1 to 4 from its
                        ' "a" rows down to "ts1".
                        Sumos(0) = MyCDbl(ws.Cells(lKadaPrad, ws.Cells("cIsVisoBePVM").Column).Text)
                        SumosSuPVM(0) = MyCDbl(ws.Cells(lKadaPrad, ws.Cells("cIsViso").Column).Text)
                        Dim lAktas As Long = lKadaPrad + 1
                        Dim tAktoPozymis As String = ws.Cells(lAktas, ws.Cells("cPozymis").Column).Text
                        Do Until tAktoPozymis = "ts1"
                            If tAktoPozymis = "a" Then
                                Dim tPav As String = ws.Cells(lAktas, ws.Cells("cPavadinimas").Column).Text
                                Dim dPradzia As Date = CDate(Left(tPav, Len(tPav) \ 2))
                                Dim BePVM As Double = MyCDbl(ws.Cells(lAktas, ws.Cells("cIsVisoBePVM").Column).Text)
                                Dim SuPVM As Double = MyCDbl(ws.Cells(lAktas, ws.Cells("cIsViso").Column).Text)
                                Sumos(1) += BePVM
                                SumosSuPVM(1) += SuPVM
                                ' One act can count in several columns. Every act adds to index 1,
                                ' acts from the year start add to index 2, and acts from
                                ' BarEditItem4 add to indices 3 and 4.
                                If dPradzia >= MetuPradzia Then
                                    Sumos(2) += BePVM
                                    SumosSuPVM(2) += SuPVM
                                End If
                                If dPradzia >= Ataskaitinis Then
                                    Sumos(3) += BePVM
                                    SumosSuPVM(3) += SuPVM
                                    Sumos(4) += MyCDbl(ws.Cells(lAktas, ws.Cells("cIrengimaiBePVM").Column).Text)
                                    SumosSuPVM(4) += MyCDbl(ws.Cells(lAktas, ws.Cells("cIrengimai").Column).Text)
                                End If
                            End If
                            lAktas += 1
                            tAktoPozymis = ws.Cells(lAktas, ws.Cells("cPozymis").Column).Text
                        Loop
                        Dim Stulpeliai() As String = {"cSamatineVerte", "cNuoStatybosPradzios", "cNuoMetuPradzios", "cAtliktuDarbuVerte", "cIrengimai"}
                        For i As Integer = 0 To 4
                            ' Section rows show only the amounts without VAT, rounded to two
                            ' places. With-VAT amounts only feed the totals.
                            .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells(Stulpeliai(i)).Column).FormulaR1C1 = Math.Round(Sumos(i), 2)
                            Viso(i) += Sumos(i)
                            VisoSuPVM(i) += SumosSuPVM(i)
                        Next
                    End If
                    lKadaPrad += 1
                    tPozymis = ws.Cells(lKadaPrad, ws.Cells("cPozymis").Column).Text
                Loop

                With .ActiveWorksheet
                    Dim Stulpeliai() As String = {"cSamatineVerte", "cNuoStatybosPradzios", "cNuoMetuPradzios", "cAtliktuDarbuVerte", "cIrengimai"}
                    For i As Integer = 0 To 4
                        .Cells(.Cells("IsVisoPriesPVM").Row, .Cells(Stulpeliai(i)).Column).FormulaR1C1 = Math.Round(Viso(i), 2)
                        ' Both totals are rounded before subtracting. For example, 1210.004 and
                        ' 1000.001 give 1210.00 − 1000.00 = 210.00.
                        .Cells(.Cells("PVM").Row, .Cells(Stulpeliai(i)).Column).FormulaR1C1 = Math.Round(Math.Round(VisoSuPVM(i), 2) - Math.Round(Viso(i), 2), 2)
                        .Cells(.Cells("IsVisoSuPVM").Row, .Cells(Stulpeliai(i)).Column).FormulaR1C1 = Math.Round(VisoSuPVM(i), 2)
                    Next
                    Try
                        ' The period total with VAT is written in words. If using the Valiuta cell
                        ' throws, the call is repeated with "EUR".
                        .Cells("SumaZodziais").FormulaR1C1 = SumaZodziais.SumLT(Math.Round(VisoSuPVM(3), 2), 0, UCase(.Cells("Valiuta").Text))
                    Catch ex As Exception
                        .Cells("SumaZodziais").FormulaR1C1 = SumaZodziais.SumLT(Math.Round(VisoSuPVM(3), 2), 0, "EUR")
                    End Try
                    ' Placeholders are replaced wherever they appear inside cell text, not only in
                    ' whole cells.
                    .UsedRange.Replace("@Nuo", frmMain.BarEditItem4.EditValue, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Iki", frmMain.BarEditItem3.EditValue, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Uzsakovas", tUzsakovas, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Rangovas", tRangovas, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Sutartis", tSutartis, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Vadovas", tVadovas, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Kompleksas", tKompleksoPavadinimas, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@KompleksoKodas", tKompleksoKodas, LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Objektas", "", LookAt.Part, SearchOrder.ByRows, False)
                    .UsedRange.Replace("@Samata", "", LookAt.Part, SearchOrder.ByRows, False)
                End With
            Catch ex As Exception
                MsgBox("Klaida sudarant formą Nr. 3: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
            Finally
                frmMain.WorkbookView1.ReleaseLock()
                .ReleaseLock()
            End Try
        End With
        ' The dialog opens after both locks are released, even if an error was reported.
        frmDOC_F3etc.ShowDialog()
    End Sub

End Module
