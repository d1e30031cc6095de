' Builds the F3 statement by reading marked rows from the main form's active sheet and writing
' formatted rows into the AktoF3p.Grista.xls template shown on frmDOC_F3etc. Rows marked "o"
' become group headings and rows marked "s" become numbered items. For each item, the rows below
' it up to a "ts1" marker are scanned, and rows marked "a" are summed by the start date parsed
' from their name. Footer totals and @-placeholders are filled after the scan. Both workbook views
' stay locked for the whole build, and the dialog opens only after the locks are released.
Imports SpreadsheetGear.Windows.Forms
Imports SpreadsheetGear
Imports System.IO


Partial Module GatherData

    ''' <summary>
    ''' Reads from frmMain's active sheet and its two bar edit items, writes only into
    ''' frmDOC_F3etc's workbook, and ends by showing that form modally with the built workbook still
    ''' open in its view.
    ''' </summary>
    Public Sub Grista_F3()

        With frmDOC_F3etc.WorkbookView1

            ' Both views are locked before the Try so the Finally can release them
            ' unconditionally; an exception anywhere in the build still unlocks them but skips
            ' ShowDialog.
            .GetLock()
            frmMain.WorkbookView1.GetLock()
            Try

            ' Closing every workbook of the dialog's set first means each run starts from a fresh
            ' template rather than adding rows to the previous result.
            frmDOC_F3etc.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
            Dim tTemplateFileName As String = "AktoF3p.Grista.xls"
            ' The template is taken from a Templates folder in the parent of the startup path; if
            ' Open throws, the Finally only releases the locks.
            frmDOC_F3etc.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(System.Windows.Forms.Application.StartupPath).FullName + "\Templates\" + tTemplateFileName)


            ' lPradzia is the last template row written. It starts on the cDarbai header row, and
            ' each new row is inserted directly below the previous one, so output keeps source
            ' order and pushes the template's footer rows down.
            Dim lPradzia As Long = .ActiveWorksheet.Cells("cDarbai").Row
            Dim lDabR As Long = 0
            Dim lKadaPrad As Long
            Dim tPozymis As String
            ' Source rows start one below the cPozymis header, and the text in that column is the
            ' marker that drives both loops.
            lKadaPrad = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
            tPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(lKadaPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text

            Dim aLikutisBePVM = 0.0#
            Dim aPraeitam1VisoSuPVM = 0.0#
            Dim aPraeitam1VisoBePVM = 0.0#
            Dim aPraeitam1IrengimaiVisoSuPVM = 0.0#
            Dim aPraeitam1IrengimaiVisoBePVM = 0.0#
            Dim aVisoSuPVM = 0.0#
            Dim aVisoBePVM = 0.0#
            ' Only the exact text "end" stops the scan. Rows with any other marker, including the
            ' "a" and "ts1" rows already visited by the inner loop, produce no output.
            Do Until tPozymis = "end"
                If tPozymis = "o" Then
                    lPradzia = lPradzia + 1
                    ' Inserting a whole row keeps the template's footer rows intact and moves
                    ' their named cells down with them.
                    .ActiveWorksheet.Cells(lPradzia, 1).EntireRow.Insert()
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cDarbai").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(lKadaPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cDarbai").Column).HorizontalAlignment = 1
                    ' Group rows get a black right edge, while item rows use light gray; this is
                    ' the only border difference between the two branches.
                    With .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cEilNr").Column, lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column).Borders
                        .Item(BordersIndex.EdgeTop).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeTop).Weight = BorderWeight.Thin
                        .Item(BordersIndex.EdgeBottom).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeBottom).Weight = BorderWeight.Thin
                        .Item(BordersIndex.InsideHorizontal).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.InsideHorizontal).Color = System.Drawing.Color.LightGray
                        .Item(BordersIndex.InsideHorizontal).Weight = BorderWeight.Hairline
                        .Item(BordersIndex.EdgeRight).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeRight).Color = System.Drawing.Color.Black
                        .Item(BordersIndex.EdgeLeft).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeLeft).Color = System.Drawing.Color.LightGray
                    End With
                    With .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cEilNr").Column, lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column)
                        .Font.Size = 8
                        .Font.Bold = False
                    End With
                    .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cSamatineVerte").Column, lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column).HorizontalAlignment = 0

                ElseIf tPozymis = "s" Then

                    lPradzia = lPradzia + 1
                    ' Only items advance lDabR, so numbering runs 1, 2, 3 straight across groups
                    ' and heading rows carry no number.
                    lDabR = lDabR + 1
                    .ActiveWorksheet.Cells(lPradzia, 1).EntireRow.Insert()

                    ' The three leading spaces indent item names beneath their group heading.
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cDarbai").Column).FormulaR1C1 = "   " + frmMain.WorkbookView1.ActiveWorksheet.Cells(lKadaPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cDarbai").Column).HorizontalAlignment = 1

                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cEilNr").Column).FormulaR1C1 = lDabR
                    With .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cEilNr").Column, lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column).Borders
                        .Item(BordersIndex.EdgeTop).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeTop).Weight = BorderWeight.Thin
                        .Item(BordersIndex.EdgeBottom).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeBottom).Weight = BorderWeight.Thin
                        .Item(BordersIndex.InsideHorizontal).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.InsideHorizontal).Color = System.Drawing.Color.LightGray
                        .Item(BordersIndex.InsideHorizontal).Weight = BorderWeight.Hairline
                        .Item(BordersIndex.EdgeRight).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeRight).Color = System.Drawing.Color.LightGray
                        .Item(BordersIndex.EdgeLeft).LineStyle = LineStyle.Continuous
                        .Item(BordersIndex.EdgeLeft).Color = System.Drawing.Color.LightGray
                    End With
                    With .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cEilNr").Column, lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column)
                        .Font.Size = 8
                        .Font.Bold = False
                    End With
                    .ActiveWorksheet.Range(lPradzia, .ActiveWorksheet.Cells("cSamatineVerte").Column, lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column).HorizontalAlignment = 0

                    Dim tIrengPozymis As String
                    Dim lIrengPrad As Long
                    ' The inner scan begins on the row after the item and stops only at a row
                    ' marked "ts1". lKadaPrad is not moved, so the outer loop later walks over the
                    ' same rows.
                    lIrengPrad = lKadaPrad + 1
                    tIrengPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
                    ' The three sets of sums start at zero for each item. The aPr* sums take acts
                    ' starting on or after the BarEditItem4 date, the aPrPr* sums take acts
                    ' starting on or after the first day of BarEditItem3's year, and the aIr* sums
                    ' take every act.
                    Dim aPrIrengBePVM = 0.0#
                    Dim aPrIreng = 0.0#
                    Dim aPrPrIrengBePVM = 0.0#
                    Dim aPrPrIreng = 0.0#
                    Dim aPrisVisoBePVM As Double = 0.0
                    Dim aPrisViso As Double = 0.0
                    Dim aPrPrisVisoBePVM As Double = 0.0
                    Dim aPrPrisViso As Double = 0.0
                    Dim aIrisVisoBePVM = 0.0#
                    Dim aIrisViso = 0.0#
                    Dim aIrIrengBePVM = 0.0#
                    Dim aIrIreng = 0.0#
                    Do Until tIrengPozymis = "ts1"
                        If tIrengPozymis = "a" Then

                            Dim tDate As String
                            Dim tDate1 As String
                            Dim tPav As String
                            Dim dEndDate As Date
                            Dim dYear As String
                            tPav = frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                            ' An act name is "<start>-<end>" with two dates of equal length, so its
                            ' first half is the start date (as in Gather_Samata). CDate parses it with
                            ' the current culture and throws if it is not a date.
                            tDate = CDate(Left(tPav, Len(tPav) \ 2))
                            tDate1 = CDate(frmMain.BarEditItem4.EditValue)
                            dEndDate = CDate(frmMain.BarEditItem3.EditValue)
                            ' dYear holds the year as text so it can be joined into "Y.01.01" for
                            ' the second test. CDate must accept that dotted, year-first form in
                            ' the current culture or it throws.
                            dYear = dEndDate.Year

                            ' Example: if BarEditItem4 is the first of a month and an act starts
                            ' on the tenth, its four amounts go into the aPr* sums. An act that
                            ' started the day before is left out here but can still count in the
                            ' year-to-date sums below.
                            If CDate(Left(tPav, Len(tPav) \ 2)) >= CDate(frmMain.BarEditItem4.EditValue) Then
                                aPrisVisoBePVM += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsVisoBePVM").Column).Value
                                aPrIrengBePVM += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimaiBePVM").Column).Value
                                aPrisViso += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsViso").Column).Value
                                aPrIreng += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimai").Column).Value
                            End If
                            If CDate(Left(tPav, Len(tPav) \ 2)) >= CDate(dYear + ".01.01") Then
                                aPrPrisVisoBePVM += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsVisoBePVM").Column).Value
                                aPrPrIrengBePVM += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimaiBePVM").Column).Value
                                aPrPrisViso += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsViso").Column).Value
                                aPrPrIreng += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimai").Column).Value

                            End If

                            ' Every "a" row adds to these sums regardless of its date, so they
                            ' cover all acts listed under the item.
                            aIrisVisoBePVM += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsVisoBePVM").Column).Value
                            aIrIrengBePVM += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimaiBePVM").Column).Value
                            aIrisViso += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsViso").Column).Value
                            aIrIreng += frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimai").Column).Value

                        End If
                        lIrengPrad = lIrengPrad + 1
                        tIrengPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
                    Loop

                    ' After the loop, lIrengPrad sits on the "ts1" row. Its cIsVisoBePVM text
                    ' becomes this item's cNuoStatybosPradzios value, and its cIsViso text is
                    ' added to aVisoBePVM for the footer.
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cNuoStatybosPradzios").Column).FormulaR1C1 = MyCDbl(frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsVisoBePVM").Column).Text)
                    ' Mid(2.5, 2, 1) turns 2.5 into text in the current culture and takes its
                    ' second character, the decimal separator. The format is therefore "0.00" or
                    ' "0,00", matching the locale.
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cNuoStatybosPradzios").Column).NumberFormat = "0" + Mid(2.5, 2, 1) + "00"
                    aVisoBePVM = aVisoBePVM + MyCDbl(frmMain.WorkbookView1.ActiveWorksheet.Cells(lIrengPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsViso").Column).Text)
                    ' cAtliktuDarbuVerte shows only the acts dated from the BarEditItem4 date on,
                    ' taken from aPrisVisoBePVM.
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column).FormulaR1C1 = aPrisVisoBePVM
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column).NumberFormat = "0" + Mid(2.5, 2, 1) + "00"
                    aPraeitam1VisoSuPVM = aPraeitam1VisoSuPVM + aPrisViso
                    aPraeitam1VisoBePVM = aPraeitam1VisoBePVM + aPrIreng
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cNuoStatybosPradzios").Column).HorizontalAlignment = 0
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cAtliktuDarbuVerte").Column).HorizontalAlignment = 0

                    aPraeitam1IrengimaiVisoSuPVM = aPraeitam1IrengimaiVisoSuPVM + aPrPrisViso
                    aPraeitam1IrengimaiVisoBePVM += aPrPrisViso - aPrPrIreng

                    aLikutisBePVM += aIrisViso - aIrIreng

                    ' cSamatineVerte takes the item row's own cIsVisoBePVM, while the item's
                    ' cIsViso is added to aVisoSuPVM for the footer.
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cSamatineVerte").Column).FormulaR1C1 = MyCDbl(frmMain.WorkbookView1.ActiveWorksheet.Cells(lKadaPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsVisoBePVM").Column).Text)
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cSamatineVerte").Column).NumberFormat = "0" + Mid(2.5, 2, 1) + "00"
                    aVisoSuPVM = aVisoSuPVM + MyCDbl(frmMain.WorkbookView1.ActiveWorksheet.Cells(lKadaPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsViso").Column).Text)
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cSamatineVerte").Column).HorizontalAlignment = 0
                    ' Both difference cells subtract their right neighbour from their left one, so
                    ' they depend on the template's column order; for example, 1000 on the left
                    ' and 400 on the right shows 600.
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cLikutis").Column).FormulaR1C1 = "=RC[-1]-RC[1]"
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cLikutis").Column).NumberFormat = "0" + Mid(2.5, 2, 1) + "00"
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cIkiAtaskaitinio").Column).FormulaR1C1 = "=RC[-1]-RC[1]"
                    .ActiveWorksheet.Cells(lPradzia, .ActiveWorksheet.Cells("cIkiAtaskaitinio").Column).NumberFormat = "0" + Mid(2.5, 2, 1) + "00"
                End If

                ' The outer loop moves one row past the current source row, not past the "ts1" row
                ' reached by the inner scan.
                lKadaPrad = lKadaPrad + 1
                tPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(lKadaPrad, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
            Loop


            With .ActiveWorksheet
                ' The named cells are looked up after all inserts, so these are the shifted footer
                ' rows rather than their original template positions.
                Dim lVPradzia As Long = .Cells("IsVisoSuPVM").Row
                Dim lPVMpradzia As Long = .Cells("PVM").Row
                .Cells(lVPradzia, .Cells("cSamatineVerte").Column).FormulaR1C1 = aVisoSuPVM
                ' Each PVM cell is the row below minus the row above, so the template must keep
                ' the PVM row directly between the two rows it compares.
                .Cells(lPVMpradzia, .Cells("cSamatineVerte").Column).FormulaR1C1 = "=R[1]C-R[-1]C"
                .Cells(lVPradzia, .Cells("cNuoStatybosPradzios").Column).FormulaR1C1 = aVisoBePVM
                .Cells(lPVMpradzia, .Cells("cNuoStatybosPradzios").Column).FormulaR1C1 = "=R[1]C-R[-1]C"
                .Cells(lVPradzia, .Cells("cAtliktuDarbuVerte").Column).FormulaR1C1 = aPraeitam1VisoSuPVM
                .Cells(lPVMpradzia, .Cells("cAtliktuDarbuVerte").Column).FormulaR1C1 = "=R[1]C-R[-1]C"
            End With

            Dim tValiuta As String = ""

            ' If looking up the Valiuta named cell throws, tValiuta falls back to "EUR".
            Try
                tValiuta = frmDOC_F3etc.WorkbookView1.ActiveWorksheet.Cells("Valiuta").Text
            Catch ex As Exception
                tValiuta = "EUR"
            End Try


            ' Replacements use LookAt.Part, so each placeholder is replaced wherever it appears
            ' inside a cell's text. The two period bounds are inserted as the edit items' values.
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Nuo", frmMain.BarEditItem4.EditValue, LookAt.Part, SearchOrder.ByRows, False)
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Iki", frmMain.BarEditItem3.EditValue, LookAt.Part, SearchOrder.ByRows, False)

            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Uzsakovas", tUzsakovas, LookAt.Part, SearchOrder.ByRows, False)
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Rangovas", tRangovas, LookAt.Part, SearchOrder.ByRows, False)
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Sutartis", tSutartis, LookAt.Part, SearchOrder.ByRows, False)
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Vadovas", tVadovas, LookAt.Part, SearchOrder.ByRows, False)
            ' "@Kompleksas" is not a prefix of "@KompleksoKodas", so replacing it first leaves the
            ' code placeholder whole for the next line.
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", tKompleksoPavadinimas, LookAt.Part, SearchOrder.ByRows, False)
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@KompleksoKodas", tKompleksoKodas, LookAt.Part, SearchOrder.ByRows, False)
            ' These two placeholders are cleared to empty text rather than filled with a value.
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", "", LookAt.Part, SearchOrder.ByRows, False)
            frmDOC_F3etc.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", "", LookAt.Part, SearchOrder.ByRows, False)

            Finally
            ' The locks are released in the reverse order of acquisition, whether the build
            ' succeeded or threw.
            frmMain.WorkbookView1.ReleaseLock()
            .ReleaseLock()
            End Try
        End With

        ' This line runs only when the build finished without an exception and both locks are
        ' already released, so the dialog's view can draw and edit the finished workbook.
        frmDOC_F3etc.ShowDialog()

    End Sub
End Module
