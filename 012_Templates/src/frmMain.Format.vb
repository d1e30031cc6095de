' Ribbon handlers that apply formatting to the current cell selection of the workbook shown in
' WorkbookView1. Each handler takes the view's lock, reaches the selection through
' ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection, changes it, then releases the lock.
' Toggle buttons copy their Down state straight to a cell property, while the two alignment groups
' also clear their sibling buttons. Border buttons read the style and colour editors and send each
' edge through SetBorder. Number-format buttons build pattern strings from current-culture
' renderings of zero, and bIncreaseDecimal rewrites the existing pattern text.
Imports System.Globalization
Imports SpreadsheetGear

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Hides every whole column that the selection touches, not just the selected cells; a
    ''' selection of B2:C5 hides columns B and C entirely.
    ''' </summary>
    Private Sub bHideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideColumn.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = True
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Unhides every column the selection spans, so selecting A:C brings back a hidden column B
    ''' that a narrower selection could not reach.
    ''' </summary>
    Private Sub bUnhideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideColumn.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = False
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' The new name is read through late binding on sender, so this relies on sender being the font
    ''' editor whose EditValue holds a font name string.
    ''' </summary>
    Private Sub eFontName_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles eFontName.EditValueChanged
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Name = sender.editvalue
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Here the lock is released in a Finally block, so the view is unlocked again even if the size
    ''' assignment throws.
    ''' </summary>
    Private Sub eFontSize_EditValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles eFontSize.EditValueChanged
        With WorkbookView1
            .GetLock()
            Try
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Size = sender.editvalue
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub
    ''' <summary>
    ''' The button's Down state after the click is copied to Bold, making the button an on/off
    ''' toggle for the whole selection; the italic and underline handlers below follow the same
    ''' pattern.
    ''' </summary>
    Private Sub bFontBold_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFontBold.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Bold = bFontBold.Down
            .ReleaseLock()
        End With
    End Sub
    Private Sub bFontItalic_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFontItalic.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Italic = bFontItalic.Down
            .ReleaseLock()
        End With
    End Sub
    Private Sub bFontUnderline_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFontUnderline.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Underline = bFontUnderline.Down
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' The editor value is converted to a Color before it is written to the font colour of each
    ''' selected cell.
    ''' </summary>
    Private Sub eFontColor_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontColor.EditValueChanged
        Dim cTemp As Color
        With WorkbookView1
            .GetLock()
            cTemp = eFontColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Color = cTemp
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Same conversion as the font colour handler, but the value goes to the cell fill (Interior)
    ''' instead of the font.
    ''' </summary>
    Private Sub eCellColor_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eCellColor.EditValueChanged
        Dim cTemp As Color
        With WorkbookView1
            .GetLock()
            cTemp = eCellColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Interior.Color = cTemp
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Top, Center and Bottom act as one exclusive group: pressing one clears the other two
    ''' buttons. When a click leaves this button up, nothing is written, so the cells keep their
    ''' current vertical alignment.
    ''' </summary>
    Private Sub b_AlignmentTop_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentTop.ItemClick
        With WorkbookView1
            .GetLock()
            If b_AlignmentTop.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.VerticalAlignment = SpreadsheetGear.VAlign.Top
                b_AlignmentBottom.Down = False
                b_AlignmentCenter.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub
    Private Sub b_AlignmentBottom_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentBottom.ItemClick
        With WorkbookView1
            .GetLock()
            If b_AlignmentBottom.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.VerticalAlignment = SpreadsheetGear.VAlign.Bottom
                b_AlignmentCenter.Down = False
                b_AlignmentTop.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Center completes the vertical group; it clears Bottom and Top in the same way.
    ''' </summary>
    Private Sub b_AlignmentCenter_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentCenter.ItemClick
        With WorkbookView1
            .GetLock()
            If b_AlignmentCenter.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.VerticalAlignment = SpreadsheetGear.VAlign.Center
                b_AlignmentBottom.Down = False
                b_AlignmentTop.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Left, Middle and Right form the horizontal group on the same rule; Middle is the one that
    ''' maps to HAlign.Center.
    ''' </summary>
    Private Sub b_AlignmentLeft_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentLeft.ItemClick
        With WorkbookView1
            .GetLock()
            If b_AlignmentLeft.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.HorizontalAlignment = SpreadsheetGear.HAlign.Left
                b_AlignmentMiddle.Down = False
                b_AlignmentRight.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub
    Private Sub b_AlignmentRight_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentRight.ItemClick
        With WorkbookView1
            .GetLock()
            If b_AlignmentRight.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.HorizontalAlignment = SpreadsheetGear.HAlign.Right
                b_AlignmentLeft.Down = False
                b_AlignmentMiddle.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub
    Private Sub b_AlignmentMiddle_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentMiddle.ItemClick
        With WorkbookView1
            .GetLock()
            If b_AlignmentMiddle.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.HorizontalAlignment = SpreadsheetGear.HAlign.Center
                b_AlignmentLeft.Down = False
                b_AlignmentRight.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Wrapping follows the toggle state, as the font style buttons do.
    ''' </summary>
    Private Sub bWrapText_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bWrapText.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.WrapText = bWrapText.Down
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Merge and Unmerge set MergeCells on the whole selection at once and ignore any toggle state.
    ''' </summary>
    Private Sub bMerge_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bMerge.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.MergeCells = True
            .ReleaseLock()
        End With
    End Sub
    Private Sub bUnmerge_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnmerge.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.MergeCells = False
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Sets colour, weight and line style of the single border entry chosen by EdgeIndex on Range.
    ''' The border buttons below pass RangeSelection, a line style code of 6 or 7, and a weight
    ''' taken from eBorderStyle.
    ''' </summary>
    Private Sub SetBorder(ByRef Range As IRange, ByVal EdgeIndex As Integer, ByVal LineStyle As Integer, ByVal Weight As Integer, ByVal Color As Color)
        With Range
            .Borders(EdgeIndex).Color = Color
            .Borders(EdgeIndex).Weight = Weight
            .Borders(EdgeIndex).LineStyle = LineStyle
        End With
    End Sub
    ''' <summary>
    ''' The style editor drives two cases: values up to 2 are passed through as the weight with line
    ''' style 6, while 3 switches to line style 7 with weight 3. Any other value falls through both
    ''' branches, so the lock is taken and released with no change. This button sets all four edge
    ''' indices that the Top, Bottom, Left and Right buttons set singly.
    ''' </summary>
    Private Sub bBorder_Around_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Around.ItemClick
        Dim Color As Color
        ' Read once before the lock; the same colour goes to every edge set below.
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 5, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 2, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 3, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 4, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 5, 7, 3, Color)
                SetBorder(.RangeSelection, 2, 7, 3, Color)
                SetBorder(.RangeSelection, 3, 7, 3, Color)
                SetBorder(.RangeSelection, 4, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Sets only edge index 2 under the shared style rule; for example, style value 1 gives line
    ''' style 6 with weight 1.
    ''' </summary>
    Private Sub bBorder_Bottom_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Bottom.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 2, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 2, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Edge index 5, which is also the first edge the Around button sets.
    ''' </summary>
    Private Sub bBorder_Top_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Top.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 5, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 5, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Edge index 3, with the same two-case style rule as the other single-edge buttons.
    ''' </summary>
    Private Sub bBorder_Left_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Left.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 3, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 3, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Edge index 4, with the same two-case style rule.
    ''' </summary>
    Private Sub bBorder_Right_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Right.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 4, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 4, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Combines the four Around edges (5, 2, 3, 4) with inside edges 6 and 7, so style 3 writes six
    ''' entries, each with line style 7 and weight 3.
    ''' </summary>
    Private Sub bBorder_All_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_All.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 6, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 7, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 5, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 2, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 3, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 4, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 7, 7, 3, Color)
                SetBorder(.RangeSelection, 6, 7, 3, Color)
                SetBorder(.RangeSelection, 5, 7, 3, Color)
                SetBorder(.RangeSelection, 2, 7, 3, Color)
                SetBorder(.RangeSelection, 3, 7, 3, Color)
                SetBorder(.RangeSelection, 4, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Only edge index 7 is set; it is one of the two edges the InsideAll button sets.
    ''' </summary>
    Private Sub bBorder_InsideVertical_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideVertical.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 7, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 7, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Sets edge indices 6 and 7 only, leaving the outer edges used by Around as they were.
    ''' </summary>
    Private Sub bBorder_InsideAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideAll.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 6, 6, eBorderStyle.EditValue, Color)
                SetBorder(.RangeSelection, 7, 6, eBorderStyle.EditValue, Color)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 7, 7, 3, Color)
                SetBorder(.RangeSelection, 6, 7, 3, Color)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
    ''' <summary>
    ''' Line style 0 is written to the whole Borders collection of the selection, independent of the
    ''' style and colour editors.
    ''' </summary>
    Private Sub bBorder_None_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_None.ItemClick
        Dim Color As Color
        Color = eBorderColor.EditValue
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Borders.LineStyle = 0
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' The pattern is the current culture's currency rendering of zero with the culture's currency
    ''' digit count; under en-US that is "$0.00", which then serves as the NumberFormat string.
    ''' </summary>
    Private Sub bCurrency_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCurrency.ItemClick
        Dim nFormatType As NumberFormatType
        With WorkbookView1
            .GetLock()
            nFormatType = SpreadsheetGear.NumberFormatType.Currency
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatCurrency(CDbl("0"), Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            .ReleaseLock()
        End With
    End Sub
    Private Sub bPercent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPercent.ItemClick
        With WorkbookView1
            .GetLock()
            ' Zero with no decimals gives "0%" under en-US, which bIncreaseDecimal lengthens to
            ' "0.0%".
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatPercent(CDbl("0"), 0)
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Returns how many zeros directly follow the culture's decimal separator in tFormat. LSet
    ''' trims the zero string to z characters, and z runs from 14 down to 1 so the longest run wins.
    ''' With "." and "#,##0.000", z = 14 to 4 find nothing and z = 3 matches ".000", giving 3. A
    ''' format with no separator followed by a zero gives 0, and a longer run is reported as 14.
    ''' </summary>
    Private Function GetDecimalPlaces(ByVal tFormat As String) As Integer
        'Find number of digit places in numberformat
        Dim z As Integer
        Dim sDecimal As String
        sDecimal = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        For z = 14 To 1 Step -1
            If InStr(tFormat, sDecimal + LSet("00000000000000000000000000000000", z)) > 0 Then Return z
        Next
        Return 0
    End Function
    ''' <summary>
    ''' Picks one of four rewrites of the selection's current NumberFormat string, tried in order; a
    ''' format matching none of them is left as it is.
    ''' </summary>
    Private Sub bIncreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIncreaseDecimal.ItemClick
        ' The number separator, not the currency one, is what the format text is searched for
        ' below.
        Dim sDecimal As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim cFormat As String
        With WorkbookView1
            .GetLock()
            cFormat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(cFormat, sDecimal) > 0 Then
                ' Every separator-then-zero occurrence gains one zero, so "0.00" becomes "0.000"
                ' and a two-section "0.0;-0.0" becomes "0.00;-0.00".
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(cFormat, sDecimal + "0", sDecimal + "00")
            ElseIf cFormat = "General" Or cFormat = "0" Then
                ' "General" and a plain "0" are replaced by the culture rendering of zero with one
                ' decimal, "0.0" under en-US.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(CDbl(0), 1)
            ElseIf InStr(cFormat, "0") > 0 Then
                ' With no separator, "0%" becomes "0.0%" and "#,##0" becomes "#,##0.0".
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(cFormat, "0", "0" + sDecimal + "0")
            ' Reached only when the format text has neither the separator nor a zero. A format
            ' whose type ranks below Date in NumberFormatType gets the same culture currency
            ' pattern that bCurrency writes.
            ElseIf .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormatType < SpreadsheetGear.NumberFormatType.Date Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatCurrency(CDbl(0), Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            End If
            .ReleaseLock()
        End With
    End Sub
End Class
