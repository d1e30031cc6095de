' Builds a resource summary report in the frmDOC_F3etc workbook view from a template, pulling
' material, mechanism and labour lines out of every source document listed in the main sheet.
' MakeUBU walks the main sheet's cPozymis column, opens each listed document in frmDOC.WB and
' calls ExtractResources, which appends rows to the report and accumulates labour hours and cost
' through ByRef arguments. MakeUBU then sorts and merges duplicate rows, inserts section headings
' and subtotal formulas, fills template placeholders and widens the print area. Both views stay
' locked for the whole build, and the dialog is shown only after the locks are released.
Imports SpreadsheetGear
Imports System.IO

Partial Module GatherData

    ''' <summary>
    ''' Main-sheet markers drive the scan: "end" stops it, "s" starts an inner scan that runs to the
    ''' next "ts1", and inside that scan each "a" row names a document path in column 20. BegCell
    ''' starts at the template's cPavadinimas row and is advanced by ExtractResources, so afterwards
    ''' it is the last appended report row.
    ''' </summary>
    Sub MakeUBU()
        Dim WV As SpreadsheetGear.Windows.Forms.WorkbookView = frmDOC_F3etc.WorkbookView1
        ' Both views are locked before any workbook access and released in the Finally at the end,
        ' in reverse order.
        WV.GetLock()
        frmMain.WorkbookView1.GetLock()
        Try
        ' Closing every workbook first leaves the template as the only, and active, workbook in
        ' the set.
        WV.ActiveWorkbookSet.Workbooks.Close()
        Dim dbPavad As String = "IsrankaMed.Priedas.xls"


        ' The template is looked up in a Templates folder under the parent of the startup
        ' directory.
        WV.ActiveWorkbookSet.Workbooks.Open(Directory.GetParent(Application.StartupPath).FullName & "\Templates\" & dbPavad)

        Dim BegCell As Long = WV.ActiveWorksheet.Cells("cPavadinimas").Row
        ' Scanning begins on the row just below the main sheet's cPozymis cell.
        Dim toeil As Long = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
        Dim Pozymis As String = frmMain.WorkbookView1.ActiveWorksheet.Cells(toeil, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
        Dim ZmVal As Double = 0
        Dim DarbSum As Double = 0
        Dim CtrCell As String = ""
        ' Rows marked "o" are passed over; only "s" rows trigger document extraction.
        While Pozymis <> "end"
            If Pozymis = "o" Then

            ElseIf Pozymis = "s" Then
                Dim subRow As Long = toeil + 1
                Dim Pozymis2 As String
                ' Ends only at a "ts1" marker, and rows other than "a" in between are skipped. The
                ' outer loop later steps through these same rows one by one, acting only on their
                ' markers.
                While True
                    Pozymis2 = frmMain.WorkbookView1.ActiveWorksheet.Cells(subRow, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
                    If Pozymis2 = "ts1" Then Exit While
                    If Pozymis2 = "a" Then
                        Dim SubDoc As String
                        SubDoc = frmMain.WorkbookView1.ActiveWorksheet.Cells(subRow, 20).Text
                        ' frmDOC.WB is reused for every source document, each opened into a
                        ' freshly closed set under its own lock, which the Finally releases even
                        ' if extraction throws.
                        frmDOC.WB.GetLock()
                        Try
                        frmDOC.WB.ActiveWorkbookSet.Workbooks.Close()
                        frmDOC.WB.ActiveWorkbookSet.Workbooks.Open(SubDoc)
                        ' BegCell is passed ByRef and comes back pointing at the last row written,
                        ' so the next document appends below it; ZmVal and DarbSum keep
                        ' accumulating across all documents.
                        ExtractResources(BegCell, ZmVal, DarbSum)
                        Dim ctrObject As String
                        Try
                            ' Takes the top-left cell of the KainuLygis range. The first non-empty
                            ' value seeds CtrCell, and each later value that differs from the
                            ' current CtrCell appends a star, e.g. "A", "A", "B", "C" gives "A",
                            ' "A", "A*", "A**". A missing name throws and is swallowed, leaving
                            ' CtrCell unchanged.
                            ctrObject = frmDOC.WB.ActiveWorksheet.Cells("KainuLygis").Cells(0, 0).Text
                            If CtrCell = "" Then
                                CtrCell = ctrObject
                            Else
                                If ctrObject <> CtrCell Then
                                    CtrCell = CtrCell & "*"
                                End If
                            End If
                        Catch ex As Exception
                        End Try
                        Finally
                            frmDOC.WB.ReleaseLock()
                        End Try

                    End If
                    subRow = subRow + 1
                End While
            End If
            toeil = toeil + 1
            Pozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(toeil, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
        End While

        Dim Valiuta As String = ""

        ' Falls back to "EUR" when reading the template's Valiuta cell throws.
        Try
            Valiuta = WV.ActiveWorksheet.Cells("Valiuta").Text
        Catch ex As Exception
            Valiuta = "EUR"
        End Try

        ' Keys are cPozymis, code, name and unit, all comparing numeric-looking text as numbers,
        ' so rows group by category and identical items become adjacent for the merge below.
        Dim SrtKey1 As _
                    New SortKey(WV.ActiveWorksheet.Cells("cPozymis").Column, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)
        Dim SrtKey2 As _
                    New SortKey(WV.ActiveWorksheet.Cells("cKodas").Column, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)
        Dim SrtKey3 As _
                    New SortKey(WV.ActiveWorksheet.Cells("cPavadinimas").Column, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)
        Dim SrtKey4 As _
                    New SortKey(WV.ActiveWorksheet.Cells("cMatoVnt").Column, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)
        ' Sorts zero-based rows 10 through BegCell across columns 0 to one past cPozymis, with no
        ' header row; skipped when BegCell is 10 or less.
        If BegCell > 10 Then
            WV.ActiveWorksheet.Cells(10, 0, BegCell, WV.ActiveWorksheet.Cells("cPozymis").Column + 1).Sort( _
                                     SortOrientation.Rows, False, SrtKey1, SrtKey2, SrtKey3, SrtKey4)
        End If

        ' EndCell tracks the last data row as rows are later deleted or inserted.
        Dim EndCell As Long = BegCell

        ' Walks upward so deleting the current row never shifts a row not yet visited; a run of
        ' three identical rows folds step by step into the topmost, e.g. quantities 2, 3, 5 become
        ' 8 and then a single 10. Row 11 is the highest row merged into.
        toeil = BegCell
        While toeil >= 12
            If WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cKodas").Column).Text = _
                WV.ActiveWorksheet.Cells(toeil - 1, WV.ActiveWorksheet.Cells("cKodas").Column).Text And _
                WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cPavadinimas").Column).Text = _
                WV.ActiveWorksheet.Cells(toeil - 1, WV.ActiveWorksheet.Cells("cPavadinimas").Column).Text And _
                WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cMatoVnt").Column).Text = _
                WV.ActiveWorksheet.Cells(toeil - 1, WV.ActiveWorksheet.Cells("cMatoVnt").Column).Text Then
                ' The merge key is code, name and unit; the lower row's quantity and sum are added
                ' into the upper row as plain values before the lower row is deleted.
                WV.ActiveWorksheet.Cells(toeil - 1, WV.ActiveWorksheet.Cells("cKiekis").Column).FormulaR1C1 = _
                WV.ActiveWorksheet.Cells(toeil - 1, WV.ActiveWorksheet.Cells("cKiekis").Column).Value + _
                WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cKiekis").Column).Value
                WV.ActiveWorksheet.Cells(toeil - 1, WV.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = _
                WV.ActiveWorksheet.Cells(toeil - 1, WV.ActiveWorksheet.Cells("cSuma").Column).Value + _
                WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cSuma").Column).Value
                WV.ActiveWorksheet.Cells(toeil, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                EndCell -= 1
            End If
            toeil -= 1
        End While

        Dim MedziagosET As Boolean = False
        Dim Submen2 As Long = 0
        ' Finds the first material row, cPozymis from 20 up to but excluding 70, inserts two rows
        ' at the row above it and writes the "Medžiagos" heading into the first; EndCell grows by
        ' 2 to follow.
        toeil = 11
        While toeil <= EndCell
            If WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cPozymis").Column).Value >= 20 And _
                WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cPozymis").Column).Value < 70 Then
                WV.ActiveWorksheet.Cells(toeil - 1, 2).EntireRow.Insert(InsertShiftDirection.Down)
                WV.ActiveWorksheet.Cells(toeil - 1, 2).EntireRow.Insert(InsertShiftDirection.Down)
                WV.ActiveWorksheet.Cells(toeil - 1, 2).FormulaR1C1 = "Medžiagos"
                WV.ActiveWorksheet.Cells(toeil - 1, 2).Font.Bold = True
                WV.ActiveWorksheet.Cells(toeil - 1, 2).HorizontalAlignment = HAlign.Left
                EndCell += 2
                MedziagosET = True
                Submen2 = toeil
                Exit While
            End If
            toeil += 1
        End While

        Dim MechanizET As Integer = 0
        ' Finds the first mechanism row (70 to under 90). With materials present, a row inserted
        ' in its place holds "Viso Eur:" and a SUM from one-based row 11 down to the row above,
        ' the materials subtotal; otherwise a blank row goes in. MechanizET keeps that row's
        ' index.
        toeil = 11
        While toeil <= EndCell
            If WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cPozymis").Column).Value >= 70 And _
                WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cPozymis").Column).Value < 90 Then
                If MedziagosET Then
                    WV.ActiveWorksheet.Cells(toeil, 2).EntireRow.Insert(InsertShiftDirection.Down)
                    WV.ActiveWorksheet.Cells(toeil, 2).FormulaR1C1 = "Viso Eur:"
                    WV.ActiveWorksheet.Cells(toeil, 2).Font.Bold = True
                    WV.ActiveWorksheet.Cells(toeil, 2).HorizontalAlignment = HAlign.Left
                    WV.ActiveWorksheet.Cells(toeil, WV.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = "=SUM(R11C:R[-1]C)"
                Else
                    WV.ActiveWorksheet.Cells(toeil, 2).EntireRow.Insert(InsertShiftDirection.Down)
                End If
                MechanizET = toeil
                ' Three rows go in below it with "Mechanizmai" in the middle one, so the first
                ' mechanism row ends up at MechanizET + 4.
                WV.ActiveWorksheet.Cells(toeil + 1, 2).EntireRow.Insert(InsertShiftDirection.Down)
                WV.ActiveWorksheet.Cells(toeil + 1, 2).EntireRow.Insert(InsertShiftDirection.Down)
                WV.ActiveWorksheet.Cells(toeil + 1, 2).EntireRow.Insert(InsertShiftDirection.Down)
                WV.ActiveWorksheet.Cells(toeil + 2, 2).FormulaR1C1 = "Mechanizmai"
                WV.ActiveWorksheet.Cells(toeil + 2, 2).Font.Bold = True
                WV.ActiveWorksheet.Cells(toeil + 2, 2).HorizontalAlignment = HAlign.Left
                EndCell += 2
                Exit While
            End If
            toeil += 1
        End While

        ' The mechanism total goes three rows below EndCell and sums from one-based row MechanizET
        ' + 2, i.e. zero-based MechanizET + 1; e.g. MechanizET 20 gives "=SUM(R22C:R[-1]C)".
        If MechanizET > 0 Then
            WV.ActiveWorksheet.Cells(EndCell + 3, 2).FormulaR1C1 = "Viso Eur:"
            WV.ActiveWorksheet.Cells(EndCell + 3, 2).Font.Bold = True
            WV.ActiveWorksheet.Cells(EndCell + 3, 2).HorizontalAlignment = HAlign.Left
            WV.ActiveWorksheet.Cells(EndCell + 3, WV.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = "=SUM(R" & MechanizET + 2 & "C:R[-1]C)"
        Else
            ' Without mechanisms but with materials, a row is inserted after EndCell to hold the
            ' materials total.
            If MedziagosET Then
                WV.ActiveWorksheet.Cells(EndCell + 1, 2).EntireRow.Insert(InsertShiftDirection.Down)
                WV.ActiveWorksheet.Cells(EndCell + 1, 2).FormulaR1C1 = "Viso Eur:"
                WV.ActiveWorksheet.Cells(EndCell + 1, 2).EntireRow.Font.Bold = True
                WV.ActiveWorksheet.Cells(EndCell + 1, 2).HorizontalAlignment = HAlign.Left
                WV.ActiveWorksheet.Cells(EndCell + 1, WV.ActiveWorksheet.Cells("cSuma").Column).FormulaR1C1 = "=SUM(R11C:R[-1]C)"
            End If
        End If

        ' The labour summary sits five and six rows below EndCell: hours from ZmVal and the
        ' average rate DarbSum / ZmVal rounded to 2 places, shown as 0 when no hours were found;
        ' e.g. 40 hours and 500 in pay give 12.5.
        WV.ActiveWorksheet.Cells(EndCell + 5, 2).FormulaR1C1 = "Darbo sąnaudos                    Vidutinis tarifinis atlygis"
        WV.ActiveWorksheet.Cells(EndCell + 5, 2, EndCell + 5, 3).Merge()
        WV.ActiveWorksheet.Cells(EndCell + 5, 5).FormulaR1C1 = "Darbo užmokestis"
        WV.ActiveWorksheet.Cells(EndCell + 5, 5, EndCell + 5, 6).Merge()
        WV.ActiveWorksheet.Cells(EndCell + 6, 2).FormulaR1C1 = " " & ZmVal & " (žm.val.)                             " & If(ZmVal <> 0, Math.Round((DarbSum / ZmVal), 2), 0) & " (Eur/val)"
        WV.ActiveWorksheet.Cells(EndCell + 6, 5).FormulaR1C1 = DarbSum & "Eur"
        WV.ActiveWorksheet.Cells(EndCell + 5, 2, EndCell + 6, 6).Font.Bold = True

        ' Placeholders are matched anywhere inside a cell's text, case-insensitively, across the
        ' used range. The period bounds come from two bar edit items, and @Laikotarpis joins them
        ' as "from - to".
        WV.ActiveWorksheet.UsedRange.Replace("@Nuo", frmMain.BarEditItem4.EditValue, LookAt.Part, SearchOrder.ByRows, False)
        WV.ActiveWorksheet.UsedRange.Replace("@Iki", frmMain.BarEditItem3.EditValue, LookAt.Part, SearchOrder.ByRows, False)

        ' The remaining header values come from module-level fields.
        WV.ActiveWorksheet.UsedRange.Replace("@Uzsakovas", tUzsakovas, LookAt.Part, SearchOrder.ByRows, False)
        WV.ActiveWorksheet.UsedRange.Replace("@Rangovas", tRangovas, LookAt.Part, SearchOrder.ByRows, False)
        WV.ActiveWorksheet.UsedRange.Replace("@Sutartis", tSutartis, LookAt.Part, SearchOrder.ByRows, False)
        WV.ActiveWorksheet.UsedRange.Replace("@Vadovas", tVadovas, LookAt.Part, SearchOrder.ByRows, False)
        WV.ActiveWorksheet.UsedRange.Replace("@Kompleksas", tKompleksoPavadinimas, LookAt.Part, SearchOrder.ByRows, False)

        WV.ActiveWorksheet.UsedRange.Replace("@KompleksoKodas", tKompleksoKodas, LookAt.Part, SearchOrder.ByRows, False)


        WV.ActiveWorksheet.UsedRange.Replace("@Laikotarpis", frmMain.BarEditItem4.EditValue & " - " & frmMain.BarEditItem3.EditValue, LookAt.Part, SearchOrder.ByRows, False)

        ' Star runs are capped at two: Left keeps text up to and including the first "**", so
        ' "A****" becomes "A**".
        If InStr(CtrCell, "**") > 0 Then
            CtrCell = Left(CtrCell, InStr(CtrCell, "**") + 1)
        End If

        WV.ActiveWorksheet.UsedRange.Replace("@KainuLygis", CtrCell, LookAt.Part, SearchOrder.ByRows, False)


        ' @Objektas and @Samata are cleared to empty text.
        WV.ActiveWorksheet.UsedRange.Replace("@Objektas", "", LookAt.Part, SearchOrder.ByRows, False)
        WV.ActiveWorksheet.UsedRange.Replace("@Samata", "", LookAt.Part, SearchOrder.ByRows, False)

        ' A print area such as "$A$1:$H$40" splits on "$" into "", "A", "1:", "H", "40"; the last
        ' piece is replaced by the used range's row count and rejoined, e.g. "$A$1:$H$57".
        Dim Prin() As String = Split(WV.ActiveWorksheet.PageSetup.PrintArea, "$")

        Prin(UBound(Prin)) = WV.ActiveWorksheet.UsedRange.RowCount

        WV.ActiveWorksheet.PageSetup.PrintArea = Join(Prin, "$")

        Finally
            frmMain.WorkbookView1.ReleaseLock()
            WV.ReleaseLock()
        End Try
        WV = Nothing

        ' The modal dialog opens only after both locks are released, so the view is not held
        ' locked while the user works with it.
        frmDOC_F3etc.ShowDialog()
    End Sub

    ''' <summary>
    ''' Copies material (cPozymis 20 to under 70) and mechanism (70 to under 90) rows from the
    ''' document open in frmDOC.WB into the report sheet of frmDOC_F3etc, and adds labour rows
    ''' (above 0 and under 20) into ZmVal (quantity) and DarbSum (sum). Each copied row first
    ''' increments toeil, so toeil must arrive as the last used report row. Other codes, including
    ''' text whose Val is 0, are ignored.
    ''' </summary>
    Sub ExtractResources(ByRef toeil As Long, ByRef ZmVal As Double, ByRef DarbSum As Double)


        Dim PNCol, PVCol, MVCol, KINCol, KiIsCol, SMCol, PozCOL As Integer

        ' Columns are looked up by name separately in the report and in the source sheet, so the
        ' two layouts may differ.
        PNCol = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column
        PVCol = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column
        MVCol = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column
        KINCol = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column
        KiIsCol = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column
        SMCol = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column
        PozCOL = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column


        Dim PNCol2, PVCol2, MVCol2, KINCol2, KiIsCol2, SMCol2, PozCOL2 As Integer
        Dim ItisRow As Long
        With frmDOC.WB.ActiveWorksheet
            PNCol2 = .Cells("cKodas").Column
            PVCol2 = .Cells("cPavadinimas").Column
            MVCol2 = .Cells("cMatoVnt").Column
            KINCol2 = .Cells("cKaina").Column
            KiIsCol2 = .Cells("cKiekis").Column
            SMCol2 = .Cells("cSuma").Column
            PozCOL2 = .Cells("cPozymis").Column
            ' The scan runs from below the source cPozymis cell to just above the first cell whose
            ' whole value is "4000-01", searched by rows after the cPozymis cell. If none is
            ' found, Find returns Nothing and reading Row throws before any row is copied.
            ItisRow = .UsedRange.Find("4000-01", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
            Dim D1 As String = ""
            For j As Long = .Cells("cPozymis").Row + 1 To ItisRow - 1
                D1 = .Cells(j, .Cells("cPozymis").Column).Text
                ' Val reads the leading number of the marker text, e.g. "75" selects the mechanism
                ' branch, while "abc" gives 0 and matches nothing.
                If Val(D1) >= 20 And Val(D1) < 70 Then
                    toeil += 1
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, PNCol).FormulaR1C1 = .Cells(j, PNCol2).Value
                    Dim DTob As String = .Cells(j, PVCol2).Value
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, PVCol).FormulaR1C1 = .Cells(j, PVCol2).Value
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, MVCol).FormulaR1C1 = .Cells(j, MVCol2).Value
                    ' Price and sum are rounded to 2 places before writing.
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, KINCol).FormulaR1C1 = Math.Round(.Cells(j, KINCol2).Value, 2)
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, KiIsCol).FormulaR1C1 = MyCDbl(.Cells(j, KiIsCol2).Value)
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, SMCol).FormulaR1C1 = Math.Round(.Cells(j, SMCol2).Value, 2)
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, PozCOL).FormulaR1C1 = .Cells(j, PozCOL2).Value
                ElseIf Val(D1) >= 70 And Val(D1) < 90 Then
                    toeil += 1
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, PNCol).FormulaR1C1 = .Cells(j, PNCol2).Value
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, PVCol).FormulaR1C1 = .Cells(j, PVCol2).Value
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, MVCol).FormulaR1C1 = .Cells(j, MVCol2).Value
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, KINCol).FormulaR1C1 = Math.Round(.Cells(j, KINCol2).Value, 2)
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, KiIsCol).FormulaR1C1 = MyCDbl(.Cells(j, KiIsCol2).Value)
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, SMCol).FormulaR1C1 = Math.Round(.Cells(j, SMCol2).Value, 2)
                    frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells(toeil, PozCOL).FormulaR1C1 = .Cells(j, PozCOL2).Value
                ElseIf Val(D1) > 0 And Val(D1) < 20 Then
                    ' Labour quantity is added as hours without rounding, while its cost is
                    ' rounded per row before summing.
                    ZmVal += .Cells(j, KiIsCol2).Value
                    DarbSum += Math.Round(.Cells(j, SMCol2).Value, 2)
                End If
            Next
        End With
    End Sub

End Module
