' Builds two printable estimate forms by copying rows from the sheet shown in frmMain into a
' template workbook held by PrintPreview's workbook view, then opening that workbook in a print
' preview dialog. Both routines lock the source view and the preview workbook for the whole build,
' close whatever the preview held, and open their own template from the Templates folder. A first
' pass starts at sheet row 11 and sorts rows by the code in source column L until it meets code
' 4000-01. A second pass copies the block of rows coded 4000. PrintForm_Konkursine also keeps only
' the 4000 rows from 4000-15 on, fills header placeholders and scales one column by a coefficient.
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing.Printing
Imports SpreadsheetGear.Windows.Forms
Imports System.Drawing.Printing

Partial Module PrintForms
    ''' <summary>
    ''' Fills the samataBR.xls template. Source rows are only read, never changed, and the template
    ''' is reopened on each call, so an earlier preview leaves nothing behind.
    ''' </summary>
    Public Sub PrintForm_BeResursu()
        ' The source view's lock is taken before Try, so the Finally block releases it only after
        ' it was actually acquired.
        frmMain.WorkbookView1.GetLock()
        Try
            ' PrintPreview serves as a form instance here: its Workbook_Document receives the
            ' template, while its Document and ShowDialog drive the preview.
            With PrintPreview
                ' The preview's workbook set is locked separately, because writes go to it while
                ' reads come from the main view.
                .Workbook_Document.GetLock()
                ' Closing every workbook in the preview's set first makes the template opened next
                ' the active workbook and sheet, and all later writes target that sheet.
                .Workbook_Document.ActiveWorkbookSet.Workbooks.Close()
                ' The template folder sits beside the startup folder: running from ...\bin reads
                ' ...\Templates\samataBR.xls.
                .Workbook_Document.ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\samataBR.xls")
                ' Row walks source rows and Row1 marks the last filled target row. Cells indexes
                ' are zero-based, so Row = 10 is sheet row 11, and the first write at Row1 = 10
                ' also lands on row 11. That is why the range strings below use Row1 + 1.
                Dim Row As Long
                Dim Row1 As Long = 9
                Row = 10
                ' The scan stops at the first row whose column L text is exactly 4000-01, so such
                ' a row must exist below row 11. That row itself is left for the second loop.
                Do While Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text = "4000-01"
                    ' An empty code marks an item row. Target columns B to J receive source
                    ' columns C, B, D, F, G, I, J, K and H in that order. Each write uses the
                    ' source's displayed Text, so values arrive as formatted on screen, not as the
                    ' underlying value or formula.
                    If frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text = "" Then
                        Row1 += 1
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 2).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 2).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 1).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 3).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 3).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 4).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 5).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 5).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 6).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).Text
                        ' Light gray borders run from A to J on the sheet row just filled.
                        .Workbook_Document.ActiveWorksheet.Range("A" & Row1 + 1 & ":J" & Row1 + 1).Borders.Color =
                            System.Drawing.Color.LightGray
                    End If
                    ' Val reads only the leading number, so 1000-05 gives 1000 and an empty code
                    ' gives 0. Non-empty codes below 1000 match neither branch and are skipped
                    ' entirely.
                    If Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text) >= 1000 Then
                        ' A code with a dash, such as 2000-03, becomes a row with source column
                        ' B's text in B, B:F merged, and the four amount columns in G to J.
                        If InStr(frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text, "-") > 0 Then
                            Row1 += 1
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 1).Text
                            .Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1).Merge()
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).Text
                            .Workbook_Document.ActiveWorksheet.Range("G" & Row1 + 1 & ":J" & Row1 + 1).Borders.Color = System.Drawing.Color.LightGray
                        Else
                            ' A code without a dash, such as 2000, becomes a heading taken from
                            ' source column C and merged across B:J.
                            Row1 += 1
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 2).Text
                            .Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":J" & Row1 + 1).Merge()
                        End If

                    End If
                    Row += 1
                Loop
                ' Vertical alignment is set once over every row the first loop wrote, from row 11
                ' to the last filled row. Rows from the 4000 block keep the template's alignment.
                .Workbook_Document.ActiveWorksheet.Range("A11:J" & Row1 + 1).VerticalAlignment = 0
                ' The loop starts at the 4000-01 row where the first loop stopped. It runs while
                ' the code's leading number is 4000, and the first code with another leading
                ' number, or an empty code, ends it.
                Do While Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text) = 4000
                    Row1 = Row1 + 1
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 1).Text
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).Text
                    ' Each amount cell is bold unless its source cell's NumberFormatType equals 5,
                    ' so bolding follows the source cell's format, not its value.
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).NumberFormatType = 5
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).Text
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).NumberFormatType = 5
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).Text
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).NumberFormatType = 5
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).Text
                    .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).NumberFormatType = 5
                    ' Pasting with PasteType.Formulas brings in source column C's formula rather
                    ' than its displayed text. The formula fills B:F before that range is merged.
                    frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 2).Copy(.Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1),
                                                                             SpreadsheetGear.PasteType.Formulas,
                                                                             SpreadsheetGear.PasteOperation.None, False, False)
                    .Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1).Merge()
                    .Workbook_Document.ActiveWorksheet.Range("G" & Row1 + 1 & ":J" & Row1 + 1).Borders.Color =
                        System.Drawing.Color.LightGray
                    Row += 1
                Loop
                ' The print area covers columns A to K down to the used range's row count, so a
                ' used range of 40 rows gives $A$1:$K$40. This relies on the used range starting
                ' at row 1.
                .Workbook_Document.ActiveWorksheet.PageSetup.PrintArea =
                    "$A$1:$K$" & .Workbook_Document.ActiveWorksheet.UsedRange.RowCount
                ' Preview Workbook and make modifications if desired
                Using doc As WorkbookPrintDocument = CreatePrintDocument(.Workbook_Document.ActiveWorkbook)
                    .Document = doc
                    ' ShowDialog blocks until the preview closes, and only then does the Using
                    ' block dispose the print document.
                    .ShowDialog(frmMain)
                End Using
            End With

        Catch ex As Exception
            ' Any error while opening, copying or previewing is shown in a message box owned by
            ' the main form and is not rethrown.
            MessageBox.Show(frmMain, ex.Message, _
                            "SpreadsheetGear Explorer", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        Finally
            ' The locks are released in the reverse order of acquisition, including after an error
            ' has been shown.
            PrintPreview.Workbook_Document.ReleaseLock()
            frmMain.WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Fills the samataK.xls template with the same first pass as PrintForm_BeResursu. It differs
    ''' in how it handles the 4000 block, in filling header placeholders, and in applying a
    ''' coefficient to item amounts.
    ''' </summary>
    Public Sub PrintForm_Konkursine()
        frmMain.WorkbookView1.GetLock()
        Try
            With PrintPreview
                .Workbook_Document.GetLock()
                .Workbook_Document.ActiveWorkbookSet.Workbooks.Close()
                .Workbook_Document.ActiveWorkbookSet.Workbooks.Open(IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\samataK.xls")
                Dim Row, Row2 As Long
                Dim Row1 As Long = 9
                Row = 10
                Do While Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text = "4000-01"
                    If frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text = "" Then
                        Row1 += 1
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 2).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 2).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 1).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 3).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 3).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 4).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 5).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 5).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 6).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).Text
                        .Workbook_Document.ActiveWorksheet.Range("A" & Row1 + 1 & ":J" & Row1 + 1).Borders.Color = _
                        System.Drawing.Color.LightGray
                    End If
                    If Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text) >= 1000 Then
                        If InStr(frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text, "-") > 0 Then
                            Row1 += 1
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 1).Text
                            .Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1).Merge()
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).Text
                            .Workbook_Document.ActiveWorksheet.Range("G" & Row1 + 1 & ":J" & Row1 + 1).Borders.Color = System.Drawing.Color.LightGray
                        Else
                            Row1 += 1
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 2).Text
                            .Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":J" & Row1 + 1).Merge()
                        End If
                    End If
                    Row += 1
                Loop
                ' Row2 keeps the last target row of the item section. The scaling at the end
                ' therefore touches only rows written by the first loop and none of the 4000
                ' block.
                Row2 = Row1
                .Workbook_Document.ActiveWorksheet.Range("A11:J" & Row1 + 1).VerticalAlignment = 0
                ' incro becomes True once the 4000-15 row is copied, and rows coded 4000 that come
                ' before it are skipped. For codes 4000-01, 4000-10, 4000-15 and 4000-20 in that
                ' order, only 4000-15 and 4000-20 are written. If 4000-15 is absent, nothing from
                ' the block is written.
                Dim incro As Boolean = False
                Do While Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text) = 4000
                    ' This is an exact text match, so only the row coded 4000-15 takes the Else
                    ' branch.
                    If Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 11).Text = "4000-15" Then
                        If incro = True Then
                            Row1 += 1
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 1).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).NumberFormatType = 5
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).NumberFormatType = 5
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).NumberFormatType = 5
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).Text
                            .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).NumberFormatType = 5
                            frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 2).Copy(.Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1), _
                                                                                        SpreadsheetGear.PasteType.Formulas, _
                                                                                        SpreadsheetGear.PasteOperation.None, False, False)
                            .Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1).Merge()
                            .Workbook_Document.ActiveWorksheet.Range("G" & Row1 + 1 & ":J" & Row1 + 1).Borders.Color = _
                            System.Drawing.Color.LightGray
                        End If
                    Else
                        ' The 4000-15 row is always written, with the same layout and bolding as
                        ' the rows after it.
                        Row1 += 1
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 1).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 1).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 6).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 8).NumberFormatType = 5
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 7).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 9).NumberFormatType = 5
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 8).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 10).NumberFormatType = 5
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).Text
                        .Workbook_Document.ActiveWorksheet.Cells(Row1, 9).Font.Bold = Not frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 7).NumberFormatType = 5
                        frmMain.WorkbookView1.ActiveWorksheet.Cells(Row, 2).Copy(.Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1), _
                                                                                    SpreadsheetGear.PasteType.Formulas, _
                                                                                    SpreadsheetGear.PasteOperation.None, False, False)
                        .Workbook_Document.ActiveWorksheet.Range("B" & Row1 + 1 & ":F" & Row1 + 1).Merge()
                        .Workbook_Document.ActiveWorksheet.Range("G" & Row1 + 1 & ":J" & Row1 + 1).Borders.Color = System.Drawing.Color.LightGray
                        ' Setting the flag here lets every later row of the block take the first
                        ' branch.
                        incro = True
                    End If
                    Row += 1
                Loop
                ' The print area is fixed before the placeholder calls and the scaling, using the
                ' same rule as in PrintForm_BeResursu.
                .Workbook_Document.ActiveWorksheet.PageSetup.PrintArea =
                    "$A$1:$K$" & .Workbook_Document.ActiveWorksheet.UsedRange.RowCount
                ' Seven header placeholders are each passed to ReplaceEtas, one call per
                ' placeholder. Every call receives the filled sheet's used range, the source
                ' worksheet and the matching name qualified by SAMATA!.
                ReplaceEtas(.Workbook_Document.ActiveWorksheet.UsedRange, "@Kompleksas", frmMain.WorkbookView1.ActiveWorksheet, _
                            "SAMATA!Kompleksas")
                ReplaceEtas(.Workbook_Document.ActiveWorksheet.UsedRange, "@Objektas", frmMain.WorkbookView1.ActiveWorksheet, _
                            "SAMATA!Objektas")
                ReplaceEtas(.Workbook_Document.ActiveWorksheet.UsedRange, "@Samata", frmMain.WorkbookView1.ActiveWorksheet, _
                            "SAMATA!Samata")
                ReplaceEtas(.Workbook_Document.ActiveWorksheet.UsedRange, "@KompleksoKodas", frmMain.WorkbookView1.ActiveWorksheet, _
                            "SAMATA!KompleksoKodas")
                ReplaceEtas(.Workbook_Document.ActiveWorksheet.UsedRange, "@ObjektoKodas", frmMain.WorkbookView1.ActiveWorksheet, _
                            "SAMATA!ObjektoKodas")
                ReplaceEtas(.Workbook_Document.ActiveWorksheet.UsedRange, "@SamatosKodas", frmMain.WorkbookView1.ActiveWorksheet, _
                            "SAMATA!SamatosKodas")
                ReplaceEtas(.Workbook_Document.ActiveWorksheet.UsedRange, "@KainuLygis", frmMain.WorkbookView1.ActiveWorksheet, _
                            "SAMATA!KainuLygis")
                ' The coefficient is requested for code 4000-15, the same code that opens the
                ' copied part of the 4000 block. A result of zero or less leaves all amounts
                ' unchanged.
                Dim incrI As Double = GetIncalcQueficcient("4000-15")
                If incrI > 0 Then
                    Row = 10
                    ' Row restarts at 10, which is sheet row 11, and runs through Row2, the last
                    ' row of the item section.
                    Do While Row <= Row2
                        ' Only cells whose value is a number are scaled, so headings and empty
                        ' cells in column J pass through. Column J holds the amount copied from
                        ' source column H, and that includes subtotal rows.
                        If .Workbook_Document.ActiveWorksheet.Cells(Row, 9).ValueType = SpreadsheetGear.ValueType.Number Then
                            ' Each amount is multiplied by the coefficient and rounded to three
                            ' decimals away from zero. For example, 12.3456 with a coefficient of
                            ' 1.05 gives 12.96288, which is written back as 12.963.
                            .Workbook_Document.ActiveWorksheet.Cells(Row, 9).FormulaR1C1 = Math.Round(.Workbook_Document.ActiveWorksheet.Cells(Row, 9).Value * incrI, 3, MidpointRounding.AwayFromZero)
                        End If
                        Row += 1
                    Loop
                End If
                ' Preview Workbook and make modifications if desired
                Using doc As WorkbookPrintDocument = CreatePrintDocument(.Workbook_Document.ActiveWorkbook)
                    ' The print document is built after the placeholders and scaling, so the
                    ' preview shows the final values.
                    .Document = doc
                    .ShowDialog(frmMain)
                End Using
            End With

        Catch ex As Exception
            ' Errors appear under this form's own caption, and the Finally block still releases
            ' both locks.
            MessageBox.Show(frmMain, ex.Message, _
                            "Sąmatos spausdinimo forma", MessageBoxButtons.OK, _
                            MessageBoxIcon.Error)
        Finally
            PrintPreview.Workbook_Document.ReleaseLock()
            frmMain.WorkbookView1.ReleaseLock()
        End Try
    End Sub
End Module
