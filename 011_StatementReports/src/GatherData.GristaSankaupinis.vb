' Builds a report in the frmDOC_F3etc workbook view by copying item rows from the sheet shown in
' frmMain into a freshly opened Sankaup.Grista.xls template, then filling three summary rows and
' framing the copied block. Grista_Sankaupinis first calls Create_Sankaupinis and does nothing
' more when that returns an empty string. Before copying, it reads four marker rows (4000-01,
' 4000-15, 4000-16, 4000-17) from the source's cPozymis column. The first two set the factor that
' scales prices and amounts, and the last three feed the summary rows. Both views are locked while
' they are read or written, with the target view locked first and the source view locked inside
' it.
Partial Module GatherData

    ''' <summary>
    ''' tPath is passed on to Create_Sankaupinis and nowhere else. The returned path decides whether
    ''' any work is done, and the function returns an empty string either way.
    ''' </summary>
    Function Grista_Sankaupinis(ByVal tPath As String) As String
        ' Target row in the report. It starts at the template's cPavadinimas row, and after the
        ' loop it holds the row of the last copied item.
        Dim iNomerisF1Apyskaitai As Long
        ' Source row in frmMain's sheet. It starts just below cPozymis and moves down one row on
        ' every loop pass.
        Dim iNomerisF1Apyskaita1 As Long
        Dim sPozymis As String
        ' Factor applied to cKaina and cSuma of every copied row. It stays 1.0 unless a 4000-15
        ' row exists and differs from the 4000-01 row.
        Dim iSkaicius As Double
        ' This factor and the next two start at 1.0 and are not changed anywhere in this function,
        ' so their columns are copied with rounding alone.
        Dim iSkaicius_NuoStatybosPradzios As Double
        Dim iSkaicius_Likutis As Double
        Dim iSkaicius_UzAtaskaitini As Double

        ' Values of the 4000-16 row, written unchanged to the second summary row.
        Dim iSuma_IKiAtaskaitinio_ceha As Double
        Dim iSuma_NuoStatybosPradzios_IKiAtask_ceha As Double
        Dim iSuma_UzAtaskaitini_IKiAtask_ceha As Double
        Dim iSuma_Likutis_IKiAtask_ceha As Double

        ' Values of the 4000-17 row, written unchanged to the third summary row.
        Dim iSuma_IKiAtaskaitinio_suma As Double
        Dim iSuma_NuoStatybosPradzios_IKiAtask_suma As Double
        Dim iSuma_UzAtaskaitini_IKiAtask_suma As Double
        Dim iSuma_Likutis_IKiAtask_suma As Double

        Dim linecount As Long
        Dim rRastas As SpreadsheetGear.IRange
        ' cSuma of the 4000-01 row, used as the denominator when cSuma of the 4000-15 row is
        ' compared.
        Dim fNumberOfItems As Double

        ' Values of the 4000-15 row. They stay 0 when that row is absent.
        Dim fSuma_NuoStPradzios_IKiAtask_suma As Double
        Dim fSuma_Likutis_IKiAtask_suma As Double
        Dim fSuma_UzAtaskaitini_IKiAtask_suma As Double

        ' Holds cSuma of the 4000-15 row. The three variables after it hold 4000-01 values.
        Dim fSuma_IKiAtaskaitinio_ceha As Double
        Dim fSuma_NuoStPradzios_IKiAtask_ceha As Double
        Dim fSuma_Likutis_IKiAtask_ceha As Double
        Dim fSuma_UzAtaskaitini_IKiAtask_ceha As Double

        Dim tFilePath As String

        ' tFilePath is only tested for being empty. A non-empty result is the signal to build the
        ' report.
        tFilePath = Create_Sankaupinis(tPath)
        If tFilePath <> "" Then
            ' The target lock is held through filling and formatting and is released in the outer
            ' Finally, even when an exception leaves the function.
            frmDOC_F3etc.WorkbookView1.GetLock()
            Try
            iNomerisF1Apyskaitai = 0

            With frmMain.WorkbookView1
                ' The source lock is taken inside the target lock and released in the inner
                ' Finally, before the formatting step, which touches only the target.
                .GetLock()
                Try
                ' Closing every workbook in the target set first discards any earlier report, so
                ' the writes below go to a fresh copy of the template.
                frmDOC_F3etc.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                ' The template is found next to the startup folder. For example, a startup folder
                ' of C:\App\bin gives C:\App\Templates\Sankaup.Grista.xls.
                frmDOC_F3etc.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\Sankaup.Grista.xls")
                ' rastas pavadinimas kuris buvo uzpildytas lokalinese laikinojoje saugykloje
                iNomerisF1Apyskaitai = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Row

                ' rastas lokalines laikinosios saugyklos skyriaus nr
                iNomerisF1Apyskaita1 = .ActiveWorksheet.Cells("cPozymis").Row + 1
                ' Text is read rather than Value, so a blank marker cell gives "", which the loop
                ' treats as an item row to copy.
                sPozymis = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cPozymis").Column).Text

                ' A factor of 1.0 leaves values unchanged apart from rounding to two decimals.
                iSkaicius = 1.0
                iSkaicius_NuoStatybosPradzios = 1.0
                iSkaicius_Likutis = 1.0
                iSkaicius_UzAtaskaitini = 1.0

                ' rasti bendroje laikinojoje saugykloje atitinkama darbu - el.almg kodai
                linecount = .ActiveWorksheet.Cells("cPozymis"). _
                            EntireColumn.Find("4000-01", .ActiveWorksheet.Cells("cPozymis").Offset(1, 0), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                ' rasta eilute pirmas mechanizmas
                fNumberOfItems = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cSuma").Column).Value)
                ' The 4000-01 row found above supplies cSuma and the cells 4, 1 and 7 columns left
                ' of cAdditionalEnd. That search has no Nothing test, so this row must be present.
                ' The match is partial and case-sensitive, so any cell containing the text
                ' qualifies.
                fSuma_UzAtaskaitini_IKiAtask_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 4).Value)
                fSuma_NuoStPradzios_IKiAtask_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 1).Value)
                fSuma_Likutis_IKiAtask_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 7).Value)

                ' These are zeroed so that a missing 4000-15 row leaves the first summary row at 0
                ' and skips the factor checks.
                fSuma_IKiAtaskaitinio_ceha = 0.0
                fSuma_UzAtaskaitini_IKiAtask_suma = 0.0
                fSuma_NuoStPradzios_IKiAtask_suma = 0.0
                fSuma_Likutis_IKiAtask_suma = 0.0

                ' Same partial, case-sensitive search in the cPozymis column. Of the four markers,
                ' this one is tested for Nothing.
                rRastas = .ActiveWorksheet.Cells("cPozymis"). _
                            EntireColumn.Find("4000-15", .ActiveWorksheet.Cells("cPozymis").Offset(1, 0), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)
                ' Nothing maps to 0, which skips both the reads and the factor checks, so
                ' iSkaicius stays 1.0.
                If rRastas Is Nothing Then linecount = 0 Else linecount = rRastas.Row
                ' rasta eilute antras mechanizmas
                If linecount > 0 Then
                    ' The same four columns are read as for the 4000-01 row, so each check below
                    ' compares the same column in both rows.
                    fSuma_IKiAtaskaitinio_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cSuma").Column).Value)
                    fSuma_UzAtaskaitini_IKiAtask_suma = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 4).Value)
                    fSuma_NuoStPradzios_IKiAtask_suma = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 1).Value)
                    fSuma_Likutis_IKiAtask_suma = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 7).Value)
                    ' Each test that finds a difference above 0.01 overwrites iSkaicius, so the
                    ' last differing pair wins and the checks are not combined. For example, cSuma
                    ' of 200 in 4000-01 and 210 in 4000-15 gives 1.05 unless a later pair also
                    ' differs. A test whose 4000-01 value is zero is skipped, since the Double
                    ' division would give Infinity rather than an exception.
                    If Math.Abs(fSuma_IKiAtaskaitinio_ceha - fNumberOfItems) > 0.01 AndAlso fNumberOfItems <> 0 Then iSkaicius = CDbl(fSuma_IKiAtaskaitinio_ceha / fNumberOfItems)
                    If Math.Abs(fSuma_UzAtaskaitini_IKiAtask_suma - fSuma_UzAtaskaitini_IKiAtask_ceha) > 0.01 AndAlso fSuma_UzAtaskaitini_IKiAtask_ceha <> 0 Then iSkaicius = CDbl(fSuma_UzAtaskaitini_IKiAtask_suma / fSuma_UzAtaskaitini_IKiAtask_ceha)
                    If Math.Abs(fSuma_NuoStPradzios_IKiAtask_suma - fSuma_NuoStPradzios_IKiAtask_ceha) > 0.01 AndAlso fSuma_NuoStPradzios_IKiAtask_ceha <> 0 Then iSkaicius = CDbl(fSuma_NuoStPradzios_IKiAtask_suma / fSuma_NuoStPradzios_IKiAtask_ceha)
                    If Math.Abs(fSuma_Likutis_IKiAtask_suma - fSuma_Likutis_IKiAtask_ceha) > 0.01 AndAlso fSuma_Likutis_IKiAtask_ceha <> 0 Then iSkaicius = CDbl(fSuma_Likutis_IKiAtask_suma / fSuma_Likutis_IKiAtask_ceha)
                End If

                ' The 4000-16 and 4000-17 rows have no Nothing test, so both must exist. Their
                ' values are not used for scaling and go straight to the summary rows.
                linecount = .ActiveWorksheet.Cells("cPozymis"). _
                            EntireColumn.Find("4000-16", .ActiveWorksheet.Cells("cPozymis").Offset(1, 0), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                ' rasta eilute trecias mechanizmas
                iSuma_IKiAtaskaitinio_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cSuma").Column).Value)
                ' Offset 4 left of cAdditionalEnd is later written to cSuma_NuoStatybosPradzios,
                ' offset 1 to cSuma_Likutis and offset 7 to cSuma_UzAtaskaitini. This is the same
                ' pairing the item rows use for those offsets.
                iSuma_NuoStatybosPradzios_IKiAtask_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 4).Value)
                iSuma_UzAtaskaitini_IKiAtask_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 1).Value)
                iSuma_Likutis_IKiAtask_ceha = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 7).Value)

                linecount = .ActiveWorksheet.Cells("cPozymis"). _
                            EntireColumn.Find("4000-17", .ActiveWorksheet.Cells("cPozymis").Offset(1, 0), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                ' rasta eilute ketvirtas mechanizmas
                iSuma_IKiAtaskaitinio_suma = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cSuma").Column).Value)
                iSuma_NuoStatybosPradzios_IKiAtask_suma = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 4).Value)
                iSuma_UzAtaskaitini_IKiAtask_suma = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 1).Value)
                iSuma_Likutis_IKiAtask_suma = CDbl(.ActiveWorksheet.Cells(linecount, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 7).Value)

                ' Val reads the leading number of the marker text. "" or non-numeric text gives 0,
                ' so the loop goes on, while "4000-01" gives 4000 and ends it. A marker of 4000 or
                ' more must therefore follow the item rows. Non-empty markers below 4000 are
                ' stepped over without copying.
                While Val(sPozymis) < 4000
                    ' rasta atitinkamas taškas F1 ataskaitoj. Perkeliam sp.taškus
                    If sPozymis = "" Then
                        ' The target row advances and a row is inserted there, so each item lands
                        ' right below the previous one. The template rows beneath, including the
                        ' three summary rows, shift down, while the cPavadinimas row above stays
                        ' in place.
                        iNomerisF1Apyskaitai += 1
                        ' imam visa eil.ir idedam,
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                        ' The identity and quantity columns are copied as they are. Each source
                        ' value is assigned through FormulaR1C1.
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cEilNr").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cEilNr").Column).Value
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cPavadinimas").Column).Value
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cKodas").Column).Value
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cMatoVnt").Column).Value
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cKiekis").Column).Value
                        ' Price and amount are scaled and rounded. For example, cKaina 12.345 with
                        ' iSkaicius 1.05 gives 12.96225, stored as 12.96. Math.Round sends exact
                        ' midpoints to the even digit.
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column).FormulaR1C1 = Math.Round(.ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cKaina").Column).Value * iSkaicius, 2)
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = Math.Round(.ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cSuma").Column).Value * iSkaicius, 2)
                        ' These source columns are found by offset from cAdditionalEnd: 5 and 4
                        ' left for the NuoStatybuPradzios quantity and amount, 2 and 1 left for
                        ' Likutis, and 8 and 7 left for UzAtaskaitini.
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKiekis_NuoStatybuPradzios").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 5).Value
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_NuoStatybosPradzios").Column).FormulaR1C1 = Math.Round(.ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 4).Value * iSkaicius_NuoStatybosPradzios, 2)
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKiekis_Likutis").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 2).Value
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_Likutis").Column).FormulaR1C1 = Math.Round(.ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 1).Value * iSkaicius_Likutis, 2)
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKiekis_UzAtaskaitini").Column).FormulaR1C1 = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 8).Value
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_UzAtaskaitini").Column).FormulaR1C1 = Math.Round(.ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cAdditionalEnd").Column - 7).Value * iSkaicius_UzAtaskaitini, 2)
                        ' The relative R1C1 formula subtracts the cell two columns right from the
                        ' cell two columns left in the same row, for example 10 minus 4 gives 6.
                        ' It depends on the template placing the matching columns at those
                        ' distances.
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKiekis_IkiAtaskaitinio").Column).FormulaR1C1 = "=RC[-2]-RC[2]"
                        frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_IkiAtaskaitinio").Column).FormulaR1C1 = "=RC[-2]-RC[2]"
                    End If
                    ' The source row advances on every pass, whether or not the marker caused a
                    ' copy.
                    iNomerisF1Apyskaita1 += 1
                    sPozymis = .ActiveWorksheet.Cells(iNomerisF1Apyskaita1, .ActiveWorksheet.Cells("cPozymis").Column).Text
                End While

                ' irastom vienoje eiluteje suminiai mechanizmu
                ' skirsnio suminiai
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 1, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = CStr(fSuma_IKiAtaskaitinio_ceha)
                ' The three rows directly below the last copied item are the template's summary
                ' rows, pushed down by the inserts. Row +1 takes 4000-15 values, row +2 takes
                ' 4000-16 values and row +3 takes 4000-17 values. CStr turns each Double into the
                ' text that is written.
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 2, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = CStr(iSuma_IKiAtaskaitinio_ceha)
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 3, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = CStr(iSuma_IKiAtaskaitinio_suma)
                ' The cAdditionalEnd minus 4 value goes into cSuma_NuoStatybosPradzios, as it does
                ' in the item rows.
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 1, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_NuoStatybosPradzios").Column).FormulaR1C1 = CStr(fSuma_UzAtaskaitini_IKiAtask_suma)
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 2, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_NuoStatybosPradzios").Column).FormulaR1C1 = CStr(iSuma_NuoStatybosPradzios_IKiAtask_ceha)
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 3, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_NuoStatybosPradzios").Column).FormulaR1C1 = CStr(iSuma_NuoStatybosPradzios_IKiAtask_suma)
                ' The cAdditionalEnd minus 1 value goes into cSuma_Likutis.
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 1, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_Likutis").Column).FormulaR1C1 = CStr(fSuma_NuoStPradzios_IKiAtask_suma)
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 2, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_Likutis").Column).FormulaR1C1 = CStr(iSuma_UzAtaskaitini_IKiAtask_ceha)
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 3, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_Likutis").Column).FormulaR1C1 = CStr(iSuma_UzAtaskaitini_IKiAtask_suma)
                ' The cAdditionalEnd minus 7 value goes into cSuma_UzAtaskaitini.
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 1, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_UzAtaskaitini").Column).FormulaR1C1 = CStr(fSuma_Likutis_IKiAtask_suma)
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 2, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_UzAtaskaitini").Column).FormulaR1C1 = CStr(iSuma_Likutis_IKiAtask_ceha)
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 3, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_UzAtaskaitini").Column).FormulaR1C1 = CStr(iSuma_Likutis_IKiAtask_suma)
                ' Each summary row gets the same two-columns-left minus two-columns-right
                ' difference as the item rows.
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 1, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_IkiAtaskaitinio").Column).FormulaR1C1 = "=RC[-2]-RC[2]"
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 2, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_IkiAtaskaitinio").Column).FormulaR1C1 = "=RC[-2]-RC[2]"
                frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(iNomerisF1Apyskaitai + 3, frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma_IkiAtaskaitinio").Column).FormulaR1C1 = "=RC[-2]-RC[2]"

                Finally
                ' The source view is released here, so it is unlocked even if any read or write
                ' above throws.
                .ReleaseLock()
                End Try
            End With

            ' apipavidalinimai F1 skaiciuoklej
            With frmDOC_F3etc.WorkbookView1.ActiveWorksheet
                ' The framed block runs from the row after cPavadinimas to the last copied item,
                ' and from column 1 to the cSuma_likutis column. The summary rows below it are
                ' left unframed. The cPavadinimas row matches its value at the start because every
                ' insert was made below it.
                With .Cells(.Cells("cPavadinimas").Row + 1, 1, iNomerisF1Apyskaitai, .Cells("cSuma_likutis").Column)
                    .HorizontalAlignment = SpreadsheetGear.HAlign.General

                    ' The outer edges get double lines, medium top and bottom and black left and
                    ' right. The inner grid is thin light gray.
                    With .Borders
                        .Item(SpreadsheetGear.BordersIndex.EdgeTop).LineStyle = SpreadsheetGear.LineStyle.Double
                        .Item(SpreadsheetGear.BordersIndex.EdgeTop).Weight = SpreadsheetGear.BorderWeight.Medium
                        .Item(SpreadsheetGear.BordersIndex.EdgeBottom).LineStyle = SpreadsheetGear.LineStyle.Double
                        .Item(SpreadsheetGear.BordersIndex.EdgeBottom).Weight = SpreadsheetGear.BorderWeight.Medium
                        'horizhontal lines
                        .Item(SpreadsheetGear.BordersIndex.InsideHorizontal).LineStyle = SpreadsheetGear.LineStyle.Double
                        .Item(SpreadsheetGear.BordersIndex.InsideHorizontal).Color = System.Drawing.Color.LightGray
                        .Item(SpreadsheetGear.BordersIndex.InsideHorizontal).Weight = SpreadsheetGear.BorderWeight.Thin

                        'Vertical lines
                        .Item(SpreadsheetGear.BordersIndex.InsideVertical).LineStyle = SpreadsheetGear.LineStyle.Double
                        .Item(SpreadsheetGear.BordersIndex.InsideVertical).Color = System.Drawing.Color.LightGray
                        .Item(SpreadsheetGear.BordersIndex.InsideVertical).Weight = SpreadsheetGear.BorderWeight.Thin

                        .Item(SpreadsheetGear.BordersIndex.EdgeRight).LineStyle = SpreadsheetGear.LineStyle.Double
                        .Item(SpreadsheetGear.BordersIndex.EdgeRight).Color = System.Drawing.Color.Black
                        .Item(SpreadsheetGear.BordersIndex.EdgeLeft).LineStyle = SpreadsheetGear.LineStyle.Double
                        .Item(SpreadsheetGear.BordersIndex.EdgeLeft).Color = System.Drawing.Color.Black
                    End With
                End With
            End With

            Finally
            ' An exception is passed on after this release, so the flag below is not set and the
            ' form is not shown in that case.
            frmDOC_F3etc.WorkbookView1.ReleaseLock()
            End Try
            ' The flag is set only after both locks are released and the report has been filled
            ' and formatted without an exception.
            frmMain.GristaF3 = True

            frmDOC_F3etc.Show()
        End If
        ' The same empty string is returned whether or not a report was built, so the caller
        ' cannot tell the two cases apart from the result.
        Return ""
    End Function

End Module
