' Handles the ribbon's Format-tab and clipboard buttons for the main form, each acting on the
' selected cells of the active worksheet shown in WorkbookView1. Every handler except copy and cut
' brackets its workbook access between WorkbookView1.GetLock and ReleaseLock; only paste wraps
' that pair in Try/Finally. The alignment toggles work as two three-way groups, each pressed
' button raising its two partners. The border buttons read the style and color editors and pass
' them through SetBorder. The number-format buttons build format strings by formatting zero with
' VB's FormatNumber, FormatCurrency and FormatPercent under the current culture, and the decimal
' buttons add or remove zeros after the culture's decimal separator.
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


#Region "Control Events"


#Region "Format Tab"

    ''' <summary>
    ''' Acts only when the click leaves the button pressed: the selection gets top vertical
    ''' alignment, and the bottom and center buttons are raised so that at most one of the three
    ''' shows as down. Clicking an already pressed button raises it and changes no cell.
    ''' </summary>
    Private Sub b_AlignmentTop_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentTop.ItemClick
        With WorkbookView1
            .GetLock()
            If b_AlignmentTop.Down Then
                ' RangeSelection is the selected range of the active sheet's window, so one
                ' assignment sets every cell of a multi-cell selection.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.VerticalAlignment = SpreadsheetGear.VAlign.Top
                b_AlignmentBottom.Down = False
                b_AlignmentCenter.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as b_AlignmentTop_ItemClick, for bottom alignment, raising the center and top
    ''' buttons.
    ''' </summary>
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
    ''' Same pattern again, for center vertical alignment, raising the bottom and top buttons.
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
    ''' Horizontal group: the left, middle and right buttons behave as one three-way toggle, each
    ''' raising the other two when pressed and doing nothing when raised.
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

    ''' <summary>
    ''' The middle button maps to HAlign.Center, not to any vertical setting.
    ''' </summary>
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
    ''' Wrapping follows the button's new state, so pressing turns wrapping on for the whole
    ''' selection and raising turns it off.
    ''' </summary>
    Private Sub bWrapText_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bWrapText.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.WrapText = bWrapText.Down
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Merging and unmerging apply to the selection as one range, whatever its shape.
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
    ''' Sets one edge of Range's borders, in this order: color, then weight, then line style, all on
    ''' Borders(EdgeIndex). LineStyle and Weight arrive as plain Integers and reach the border
    ''' properties by implicit conversion, so callers pass numeric codes. Range is only read, never
    ''' reassigned, despite being ByRef.
    ''' </summary>
    Private Sub SetBorder(ByRef Range As SpreadsheetGear.IRange, ByVal EdgeIndex As Integer, ByVal LineStyle As Integer, ByVal Weight As Integer, ByVal Color As System.Drawing.Color)
        With Range
            .Borders(EdgeIndex).Color = Color
            .Borders(EdgeIndex).Weight = Weight
            .Borders(EdgeIndex).LineStyle = LineStyle
        End With
    End Sub

    ''' <summary>
    ''' eBorderStyle.EditValue picks one of two cases. A value of 2 or less draws with line style 6
    ''' and uses the value itself as the weight. A value of exactly 3 draws with line style 7 and
    ''' weight 3. Any larger value applies nothing. Example: EditValue 1 gives style 6 at weight 1
    ''' on all four outer edges.
    ''' </summary>
    Private Sub bBorder_Around_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Around.ItemClick
        ' The color editor's value is converted to a Color before the lock is taken. A value that
        ' is not a Color therefore fails here, while no lock is held.
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            ' Around draws only the four outer edges of the selection; inside borders keep
            ' whatever they had.
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Bottom edge only, with the same style rules as bBorder_Around_ItemClick.
    ''' </summary>
    Private Sub bBorder_Bottom_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Bottom.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()

    End Sub

    ''' <summary>
    ''' Top edge only, with the same style rules as bBorder_Around_ItemClick.
    ''' </summary>
    Private Sub bBorder_Top_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Top.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Left edge only, with the same style rules as bBorder_Around_ItemClick.
    ''' </summary>
    Private Sub bBorder_Left_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Left.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Right edge only, with the same style rules as bBorder_Around_ItemClick.
    ''' </summary>
    Private Sub bBorder_Right_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Right.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' All sets both inside directions plus the four outer edges, so every cell boundary in the
    ''' selection gets the chosen style. Inside and outer edges are separate border indexes, so each
    ''' needs its own SetBorder call.
    ''' </summary>
    Private Sub bBorder_All_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_All.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideHorizontal, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideHorizontal, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Inside vertical lines only, with the same style rules as bBorder_Around_ItemClick.
    ''' </summary>
    Private Sub bBorder_InsideVertical_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideVertical.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Both inside directions but no outer edges, with the same style rules as
    ''' bBorder_Around_ItemClick.
    ''' </summary>
    Private Sub bBorder_InsideAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideAll.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideHorizontal, 6, eBorderStyle.EditValue, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 6, eBorderStyle.EditValue, BorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 7, 3, BorderColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideHorizontal, 7, 3, BorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Clears the selection's borders by setting the line style of the whole Borders collection to
    ''' none. The style editor plays no part, and the color read above is not applied.
    ''' </summary>
    Private Sub bBorder_None_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_None.ItemClick
        Dim BorderColor As System.Drawing.Color = eBorderColor.EditValue
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Borders.LineStyle = SpreadsheetGear.LineStyle.None
            .ReleaseLock()
        End With
    End Sub

    'Number ------------------------------------------------------------------------------------

    Private Sub bCurrency_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCurrency.ItemClick
        ' The format string is the text of zero formatted as currency in the current culture, for
        ' example "$0.00" under en-US with two currency digits. That text, symbol included,
        ' becomes the cells' number format.
        Dim typ As SpreadsheetGear.NumberFormatType
        With WorkbookView1
            .GetLock()
            typ = SpreadsheetGear.NumberFormatType.Currency
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = _
                FormatCurrency(CDbl("0"), _
                               System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits, _
                               TriState.UseDefault, _
                               TriState.UseDefault, _
                               TriState.UseDefault)
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' FormatPercent scales by 100 and appends the culture's percent sign. With zero and no decimal
    ''' places it yields a string such as "0%" under en-US, which becomes the number format.
    ''' </summary>
    Private Sub bPercent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPercent.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = _
                 FormatPercent(CDbl("0"), _
                 0, _
                 TriState.UseDefault, _
                 TriState.UseDefault, _
                 TriState.UseDefault)
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Returns the length of the longest run of zeros, up to 14, that directly follows the
    ''' culture's decimal separator in tFormat, or 0 if there is none. Counting down from 14 makes
    ''' the first match the longest: for "#,##0.000" with "." as the separator, i = 14 to 4 find
    ''' nothing and i = 3 matches ".000", so 3 is returned.
    ''' </summary>
    Private Function GetDecimalPlaces(ByVal tFormat As String) As Integer
        Dim i As Integer

        Dim localDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator

        i = 14
        Do While i > 0
            ' LSet cuts the 32-zero string to its first i characters, giving exactly i zeros after
            ' the separator.
            If InStr(tFormat, localDecimal & LSet("00000000000000000000000000000000", i)) > 0 Then
                GetDecimalPlaces = i
                Exit Function
            End If
            i = i - 1
        Loop

        ' Reached when no zero follows a separator, for example with "General" or "0".
        GetDecimalPlaces = 0

    End Function

    ''' <summary>
    ''' Adds one decimal place by rewriting the selection's format string. The rewrite chosen
    ''' depends on whether the format already holds the culture's decimal separator, is "General" or
    ''' "0", or holds some other zero.
    ''' </summary>
    Private Sub bIncreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIncreaseDecimal.ItemClick
        Dim localDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim nformat As String
        With WorkbookView1
            .GetLock()
            nformat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(nformat, localDecimal) > 0 Then
                ' Every occurrence of separator plus "0" gains one zero, so all sections of a
                ' multi-section format grow together: "0.00;(0.00)" becomes "0.000;(0.000)".
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(nformat, localDecimal & "0", localDecimal & "00")
            ElseIf nformat = "General" Or nformat = "0" Then
                ' "General" and "0" both become the culture's one-decimal number format, for
                ' example "0.0" under en-US.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat =
                       FormatNumber(0.0, _
                                    1, _
                                    TriState.UseDefault, _
                                    TriState.UseDefault, _
                                    TriState.UseDefault)
            ElseIf InStr(nformat, "0") > 0 Then
                ' With no separator, "0%" becomes "0.0%" and "#,##0" becomes "#,##0.0".
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(nformat, "0", "0" & localDecimal & "0")
            ' Reached only by formats with neither the separator nor any "0". The test relies on
            ' the enum's ordering, so only format types ordered before Date are rewritten.
            ElseIf .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormatType < SpreadsheetGear.NumberFormatType.Date Then
                ' Any other number format without a separator is replaced by the culture's
                ' currency format; dates, times and text keep theirs.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = _
                         FormatCurrency(0.0, _
                                        System.Globalization.CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits, _
                                        TriState.UseDefault, _
                                        TriState.UseDefault, _
                                        TriState.UseDefault)
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Removes one decimal place from every separator-plus-zero run. When no zero is left after the
    ''' separator, the separator is removed too. Example: "0.00" becomes "0.0" and stays; "0.0"
    ''' becomes "0." and is then rewritten to "0".
    ''' </summary>
    Private Sub bDecreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDecreaseDecimal.ItemClick
        Dim localDecimal As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim nformat As String
        With WorkbookView1
            .GetLock()
            nformat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(nformat, localDecimal) > 0 Then
                nformat = Replace(nformat, localDecimal & "0", localDecimal)
                ' The shortened format is written at once. It is written a second time only when
                ' the separator no longer precedes any zero.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = nformat
                If InStr(nformat, localDecimal & "0") = 0 Then
                    ' Replace strips every occurrence of the separator in the string, not only the
                    ' one that lost its last zero.
                    .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(nformat, localDecimal, "")
                End If
            ElseIf nformat = "General" Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = _
                    FormatNumber(0.0, _
                                 0, _
                                 TriState.UseDefault, _
                                 TriState.UseDefault, _
                                 TriState.UseDefault)
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Uses the culture's default count of number decimals, so NumberDecimalDigits 2 under en-US
    ''' gives "0.00".
    ''' </summary>
    Private Sub bNumber_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bNumber.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = _
                FormatNumber(0.0, _
                             System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalDigits, _
                             TriState.UseDefault, _
                             TriState.UseDefault, _
                             TriState.UseDefault)
            .ReleaseLock()
        End With
    End Sub

    Private Sub bText_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bText.ItemClick
        With WorkbookView1
            .GetLock()
            ' "@" is the text number format, so values entered into these cells are stored as
            ' typed text.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = "@"
            .ReleaseLock()
        End With
    End Sub

#End Region

#Region "Linked Sheets Tab"


#End Region


    ''' <summary>
    ''' Copy and cut are delegated straight to the view and, unlike the other handlers, take no lock
    ''' here.
    ''' </summary>
    Private Sub bCopy_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCopy.ItemClick
        WorkbookView1.Copy()
    End Sub

    Private Sub bCut_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCut.ItemClick
        WorkbookView1.Cut()
    End Sub

    ''' <summary>
    ''' Acts only when the clipboard holds data under the "Biff8" format name. Otherwise it returns
    ''' without pasting anything, even if plain text is on the clipboard.
    ''' </summary>
    Private Sub bPaste_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPaste.ItemClick
        Dim objStream As System.IO.MemoryStream
        ' CType needs the clipboard object to be a MemoryStream. Any other type raises an
        ' exception here, before the lock is taken.
        objStream = CType(Clipboard.GetData("Biff8"), System.IO.MemoryStream)

        If IsNothing(objStream) Then
            Exit Sub
        End If

        Dim reader As SpreadsheetGear.IWorkbook
        Dim s As String

        ' The clipboard data is opened as its own workbook in a new workbook set, so its used
        ' range can be measured without touching the view's workbook.
        reader = SpreadsheetGear.Factory.GetWorkbookSet.Workbooks.OpenFromStream(objStream)

        With WorkbookView1
            .GetLock()
            Try
            ' s holds a one-based row span "first:last" that starts at the selection's first row
            ' and runs one row per used row on the clipboard. Row is zero-based, so a selection at
            ' index 4 and a three-row used range give "5:7".
            s = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + 1 & ":" &
                    .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + reader.ActiveWorksheet.UsedRange.RowCount

            ' Paste runs inside the Try, so the Finally releases the lock even if the paste or the
            ' row arithmetic throws.
            .Paste()

            Finally
            .ReleaseLock()
            End Try
        End With

    End Sub

#End Region


End Class
