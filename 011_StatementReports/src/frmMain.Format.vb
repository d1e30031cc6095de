' Ribbon button handlers on the main form that format, copy, paste and undo changes in the current
' selection of the WorkbookView1 spreadsheet control. Most formatting handlers call GetLock on the
' view, read or write properties of the active worksheet's RangeSelection, then call ReleaseLock.
' The border handlers all go through SetBorder and take their colour and style from the
' eBorderColor and eBorderStyle ribbon editors. Number-format handlers build format strings from
' the current culture with the Visual Basic FormatNumber, FormatCurrency and FormatPercent
' functions, then widen or narrow them by searching the text for the culture's decimal separator.
' Alignment toggles clear their sibling buttons, and RangeSelectionChanged copies the selection's
' row into SelectedRegion.
Imports System.Globalization
Imports DevExpress.XtraBars
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing
Imports System.IO

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Vertical-alignment toggle. Alignment is written only when the click leaves this button
    ''' pressed. Clicking a pressed button raises it but leaves the cells' alignment as it was.
    ''' Clearing Center and Top keeps those two buttons from staying pressed beside this one.
    ''' </summary>
    Private Sub b_AlignmentBottom_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentBottom.ItemClick
        With Me.WorkbookView1
            .GetLock()
            If CType(Me.b_AlignmentBottom, DevExpress.XtraBars.BarBaseButtonItem).Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.VerticalAlignment = VAlign.Bottom
                Me.b_AlignmentCenter.Down = False
                Me.b_AlignmentTop.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as the Bottom handler, but it applies VAlign.Center and clears the Bottom and
    ''' Top buttons.
    ''' </summary>
    Private Sub b_AlignmentCenter_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentCenter.ItemClick
        With Me.WorkbookView1
            .GetLock()
            If Me.b_AlignmentCenter.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.VerticalAlignment = VAlign.Center
                Me.b_AlignmentBottom.Down = False
                Me.b_AlignmentTop.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub
    ''' <summary>
    ''' Horizontal-alignment toggle, grouped with Middle and Right. The cells change only when the
    ''' click leaves this button pressed, and the two siblings are then raised.
    ''' </summary>
    Private Sub b_AlignmentLeft_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentLeft.ItemClick
        With Me.WorkbookView1
            .GetLock()
            If Me.b_AlignmentLeft.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.HorizontalAlignment = HAlign.Left
                Me.b_AlignmentMiddle.Down = False
                Me.b_AlignmentRight.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Sets right alignment when the button ends up pressed, and clears Left and Middle so the
    ''' three horizontal buttons do not show two choices at once.
    ''' </summary>
    Private Sub b_AlignmentRight_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentRight.ItemClick
        With Me.WorkbookView1
            .GetLock()
            If Me.b_AlignmentRight.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.HorizontalAlignment = HAlign.Right
                Me.b_AlignmentLeft.Down = False
                Me.b_AlignmentMiddle.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' The Middle button maps to HAlign.Center. Like its siblings, it acts only on the pressed
    ''' state and clears Left and Right.
    ''' </summary>
    Private Sub b_AlignmentMiddle_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentMiddle.ItemClick
        With Me.WorkbookView1
            .GetLock()
            If Me.b_AlignmentMiddle.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.HorizontalAlignment = HAlign.Center
                Me.b_AlignmentLeft.Down = False
                Me.b_AlignmentRight.Down = False
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Copies the toggle's pressed state straight onto every selected cell. Pressing the button
    ''' turns wrapping on, and raising it turns wrapping off.
    ''' </summary>
    Private Sub bWrapText_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bWrapText.ItemClick
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.WrapText = CType(Me.bWrapText, DevExpress.XtraBars.BarBaseButtonItem).Down
            .ReleaseLock()
        End With
    End Sub


    ''' <summary>
    ''' Setting MergeCells to True merges the whole selection into one merged area. bUnmerge
    ''' reverses this.
    ''' </summary>
    Private Sub bMerge_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bMerge.ItemClick
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.MergeCells = True
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Setting MergeCells to False splits any merged areas within the selection.
    ''' </summary>
    Private Sub bUnmerge_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnmerge.ItemClick
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.MergeCells = False
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Applies colour, weight and line style to one edge of the range's Borders. The Integer
    ''' arguments are converted implicitly to SpreadsheetGear enum values, so callers pass the
    ''' enums' underlying numbers. Every border handler below uses this helper, except bBorder_None.
    ''' </summary>
    Private Sub SetBorder(ByRef Range As SpreadsheetGear.IRange, ByVal EdgeIndex As Integer, ByVal LineStyle As Integer, ByVal Weight As Integer, ByVal Color As System.Drawing.Color)
        With Range
            .Borders(EdgeIndex).Color = Color
            .Borders(EdgeIndex).Weight = Weight
            .Borders(EdgeIndex).LineStyle = LineStyle
        End With
    End Sub


    ''' <summary>
    ''' Style values up to 2 give line style 6 and become the border weight directly. A value of
    ''' exactly 3 gives line style 7 with weight 3. Any other value draws nothing, though the lock
    ''' is still taken and released. This handler draws edges 5, 2, 3 and 4, and the single-edge
    ''' handlers below each draw one of them.
    ''' </summary>
    Private Sub bBorder_Around_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Around.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                ' EditValue is an Object, so this comparison and the ElseIf below rely on
                ' late-bound numeric comparison.
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 5, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 2, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 3, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 4, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 5, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 2, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 3, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 4, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Draws only edge 2 of the selection, with the same style rules as bBorder_Around.
    ''' </summary>
    Private Sub bBorder_Bottom_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Bottom.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 2, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 2, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Draws only edge 5 of the selection, choosing between the style-6 and style-7 forms by the
    ''' value in eBorderStyle.
    ''' </summary>
    Private Sub bBorder_Top_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Top.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 5, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 5, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Draws only edge 3, using the shared colour and style rules.
    ''' </summary>
    Private Sub bBorder_Left_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Left.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 3, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 3, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Draws only edge 4, using the shared colour and style rules.
    ''' </summary>
    Private Sub bBorder_Right_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Right.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 4, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 4, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Covers the four edges used by bBorder_Around plus the inner indices 6 and 7, so it draws
    ''' outline and inner lines in one click. The two branches call them in a different order, but
    ''' each call touches a different index, so the order does not change the result.
    ''' </summary>
    Private Sub bBorder_All_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_All.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 6, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 7, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)

                    Call SetBorder(.RangeSelection, 5, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 2, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 3, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 4, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 7, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 6, 7, 3, BorderColor)

                    Call SetBorder(.RangeSelection, 5, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 2, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 3, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 4, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Draws only index 7, the one inner index this button covers. Values in eBorderStyle other
    ''' than 1 to 3 leave the cells unchanged.
    ''' </summary>
    Private Sub bBorder_InsideVertical_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideVertical.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 7, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)

                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 7, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Draws both inner indices, 6 and 7, without touching the four edges that bBorder_Around
    ''' draws.
    ''' </summary>
    Private Sub bBorder_InsideAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideAll.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            With .ActiveWorkbook.ActiveWorksheet.WindowInfo
                If Me.eBorderStyle.EditValue <= 2 Then
                    Call SetBorder(.RangeSelection, 6, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)
                    Call SetBorder(.RangeSelection, 7, 6, CType(Me.eBorderStyle.EditValue, Integer), BorderColor)

                ElseIf Me.eBorderStyle.EditValue = 3 Then
                    Call SetBorder(.RangeSelection, 7, 7, 3, BorderColor)
                    Call SetBorder(.RangeSelection, 6, 7, 3, BorderColor)
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Sets LineStyle on the whole Borders collection rather than one index. This removes every
    ''' edge and inner line of the selection in a single assignment, whatever the style editor
    ''' shows.
    ''' </summary>
    Private Sub bBorder_None_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_None.ItemClick
        Dim BorderColor As System.Drawing.Color = CType(Me.eBorderColor.EditValue, System.Drawing.Color)
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Borders.LineStyle = SpreadsheetGear.LineStyle.None
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' FormatCurrency renders zero in the current culture with its currency digit count, and that
    ''' text becomes the format pattern. For example, under en-US it yields "$0.00".
    ''' </summary>
    Private Sub bCurrency_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCurrency.ItemClick
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatCurrency(CDbl("0"), CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            .ReleaseLock()
        End With

    End Sub

    ''' <summary>
    ''' FormatPercent with zero decimals renders zero as a whole percentage, for example "0%" under
    ''' en-US, and that text is used as the number format.
    ''' </summary>
    Private Sub bPercent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPercent.ItemClick
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatPercent(CDbl("0"), 0)
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Counts the decimal places in a format string. It looks for the culture decimal separator
    ''' followed by 14 zeros, then 13, and so on down to 1, so the longest run wins. LSet cuts the
    ''' zero string to exactly tDecimals characters. For example, "#,##0.000" with "." fails from 14
    ''' down to 4, matches at 3 and returns 3. A format with no separator returns 0.
    ''' </summary>
    Private Function GetDecimalPlaces(ByVal tFormat As String) As Integer
        Dim tDecimals As Integer
        Dim t As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        For tDecimals = 14 To 1 Step -1
            If InStr(tFormat, t & LSet("00000000000000000000000000000000", tDecimals)) > 0 Then
                Return tDecimals
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Adds one decimal place to the selection's format, choosing a rule by what the current format
    ''' text contains. The decimal separator is taken from the current culture, not from the
    ''' workbook.
    ''' </summary>
    Private Sub bIncreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIncreaseDecimal.ItemClick
        Dim tNumberDecimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim tFormat As String
        With Me.WorkbookView1
            .GetLock()
            tFormat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(tFormat, tNumberDecimalSeparator) > 0 Then
                ' Widens every separator-plus-zero in the string, so each section of a
                ' multi-section format gains a digit. For example, "0.00" becomes "0.000", and
                ' "0.0;(0.0)" becomes "0.00;(0.00)".
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(tFormat, tNumberDecimalSeparator & "0", tNumberDecimalSeparator & "00", 1, -1)
            ElseIf tFormat = "General" Or tFormat = "0" Then
                ' For "General" or "0" there is nothing to widen, so one decimal is introduced
                ' from scratch. FormatNumber(0.0, 1) gives "0.0" under en-US.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, 1)
            ElseIf InStr(tFormat, "0") > 0 Then
                ' With no separator, "0%" becomes "0.0%" and "#,##0" becomes "#,##0.0".
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(tFormat, "0", "0" & tNumberDecimalSeparator & "0", 1, -1)
            ' Reached only when the format has no separator and no "0". The comparison uses the
            ' enum's ordering, so only types ordered before Date receive a culture currency format
            ' with the standard currency digits.
            ElseIf .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormatType < SpreadsheetGear.NumberFormatType.Date Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatCurrency(0.0, CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Removes one decimal place by deleting one zero after each separator. When no zero is left
    ''' after a separator, the separator itself is stripped.
    ''' </summary>
    Private Sub bDecreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDecreaseDecimal.ItemClick
        Dim tNumberDecimalSeparator As String = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim tFormat As String
        With Me.WorkbookView1
            .GetLock()
            tFormat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(tFormat, tNumberDecimalSeparator) > 0 Then
                ' For example, "0.00" becomes "0.0" and keeps its separator. "0.0" becomes "0.",
                ' which the check below then reduces to "0".
                tFormat = Replace(tFormat, tNumberDecimalSeparator & "0", tNumberDecimalSeparator, 1, -1)
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = tFormat
                ' A separator with no digits after it would leave a trailing separator in the
                ' pattern, so the separator is removed from the whole string.
                If InStr(tFormat, tNumberDecimalSeparator & "0") = 0 Then
                    .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(tFormat, tNumberDecimalSeparator, "", 1, -1)
                End If
            ElseIf tFormat = "General" Then
                ' "General" is replaced by FormatNumber(0.0, 0), a zero with no decimals such as
                ' "0". Any other format without a separator is left unchanged.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, 0)
            End If
            .ReleaseLock()
        End With
    End Sub


    ''' <summary>
    ''' Applies zero formatted with the culture's default number of decimals, for example "0.00"
    ''' under en-US, as the selection's number format.
    ''' </summary>
    Private Sub bNumber_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bNumber.ItemClick
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalDigits)
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' "@" is the spreadsheet text format, so later entries in these cells are kept as typed text
    ''' rather than parsed as numbers.
    ''' </summary>
    Private Sub bText_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bText.ItemClick
        With Me.WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = "@"
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Copy and Cut are passed straight to the view, and these handlers take no lock themselves.
    ''' </summary>
    Private Sub bCopy_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCopy.ItemClick
        Me.WorkbookView1.Copy()
    End Sub

    Private Sub bCut_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCut.ItemClick
        Me.WorkbookView1.Cut()
    End Sub

    ''' <summary>
    ''' Pastes by first making room: as many whole rows as the clipboard data uses are inserted at
    ''' the selection, then the view pastes into the gap. Nothing happens when the clipboard has no
    ''' "Biff8" data.
    ''' </summary>
    Private Sub bPaste_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPaste.ItemClick

        Dim inStream As MemoryStream = CType(Clipboard.GetData("Biff8"), MemoryStream)

        If Not (IsNothing(inStream)) Then
            ' The clipboard stream is opened as a separate workbook only so its used-range row
            ' count can be read.
            Dim tWorkbook As IWorkbook = Factory.GetWorkbookSet.Workbooks.OpenFromStream(inStream)
            Dim Address As String
            With Me.WorkbookView1
                .GetLock()
                Try
                ' RangeSelection.Row is zero-based, and A1 row addresses are one-based, hence the
                ' +1. For example, with the selection on row index 4 and 3 used rows on the
                ' clipboard, Address is "5:7", so three rows are inserted starting at sheet row 5.
                Address = (.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + 1) & ":" & _
                (.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + tWorkbook.ActiveWorksheet.UsedRange.RowCount)
                ' Inserting the rows shifts existing content down, so the paste below fills new
                ' rows instead of overwriting cells.
                .ActiveWorkbook.ActiveWorksheet.Range(Address).EntireRow.Insert()
                .Paste()
                Finally
                    ' Finally releases the lock even if inserting rows or pasting throws.
                    .ReleaseLock()
                End Try
            End With
        End If
    End Sub

    Private Sub WorkbookView1_CellEndEdit(ByVal sender As System.Object, ByVal e As SpreadsheetGear.Windows.Forms.CellEndEditEventArgs) Handles WorkbookView1.CellEndEdit
    End Sub

    ''' <summary>
    ''' Records the zero-based top row of the new selection in SelectedRegion every time the
    ''' selection moves.
    ''' </summary>
    Private Sub WorkbookView1_RangeSelectionChanged(ByVal sender As System.Object, ByVal e As SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventArgs) Handles WorkbookView1.RangeSelectionChanged
        SelectedRegion = Me.WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row
    End Sub

    ''' <summary>
    ''' Undoes the last command through the view's command manager while holding the lock. Any
    ''' exception is shown in a message box owned by this form rather than propagated.
    ''' </summary>
    Private Sub bUndo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUndo.ItemClick
        With Me.WorkbookView1
            .GetLock()
            Try
                .ActiveCommandManager.Undo()
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "Klaida", _
                       MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                ' Finally releases the lock whether Undo succeeds or fails.
                .ReleaseLock()
            End Try
        End With
    End Sub

End Class
