' Applies the ribbon's save, column and formatting commands to the active worksheet shown in
' WorkbookView1. Each edit handler calls SaveForUndo first, then takes the view's lock, changes
' the current selection and releases the lock, so the undo snapshot is taken before anything
' changes. Formatting values come from the ribbon editors and from the Down state of the toggle
' buttons, and the alignment buttons release each other so they behave as two groups. The border
' handlers pass through SetBorder, which styles one edge of a range at a time. Saving tries the
' workbook's recorded path first, then a path from GetChangedDirectory, and finally a timestamped
' copy in the temp folder.
Imports DevExpress.XtraBars

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "SAVE"
    ''' <summary>
    ''' The save path depends on whether the recorded file still exists. If it does, the workbook is
    ''' saved in place after a backup. If not, it is saved as Excel8 to the path GetChangedDirectory
    ''' returns. If that path is empty or that save fails, the user is warned and a copy is written
    ''' to the temp directory. Any exception that escapes these inner blocks ends in a message box
    ''' showing its text.
    ''' </summary>
    Private Sub bSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSave.ItemClick
        Try
            'Patikrinsim ar failas kuris yra išsaugotas tikrai egzistuoja
            If FileIO.FileSystem.FileExists(WorkbookView1.ActiveWorkbook.FullName) Then
                'Padarome atsarginę kopiją
                Try
                    ' A failed backup is swallowed so that it never stops the real save below.
                    SaveToBackup("S")
                Catch ex As Exception

                End Try

                'Tuomet išsaugome originalų failą 

                WorkbookView1.GetLock()
                ' The lock is taken before the Try, so the Finally only releases a lock that was
                ' actually obtained.
                Try
                    WorkbookView1.ActiveWorkbook.Save()
                    ' Clearing the flag marks the in-memory workbook as matching what was just
                    ' written to disk.
                    WorkbookView1.ActiveWorkbook.IsModified = False
                Finally
                    WorkbookView1.ReleaseLock()
                End Try
            Else
                'Jei tokio failo nėra, pranešame vartotojui, kad jo direktorija buvo pakeista ir klausiame kur jis nori išsaugoti šią sąmatą
                Dim strFileName As String = GetChangedDirectory(WorkbookView1.ActiveWorkbook.FullName)

                ' An empty string means no new location was obtained. Control then skips straight
                ' to the warning and the temp fallback below.
                If strFileName <> "" Then
                    Try
                        WorkbookView1.GetLock()
                        'Parengiame failą
                        WorkbookView1.ActiveWorkbook.SaveAs(strFileName, SpreadsheetGear.FileFormat.Excel8)
                        ' FullName is set explicitly to the new path, so the next save finds an
                        ' existing file and takes the in-place branch.
                        WorkbookView1.ActiveWorkbook.FullName = strFileName
                        WorkbookView1.ActiveWorkbook.IsModified = False
                        ' Returning here skips the warning and the fallback. The Finally still
                        ' runs, so the lock is released before the sub exits.
                        Exit Sub
                    Catch ex As Exception

                    Finally
                        ' If SaveAs throws, the empty Catch absorbs it and the lock is released
                        ' here. Execution then falls through to the warning and temp save below.
                        WorkbookView1.ReleaseLock()
                    End Try
                End If

                'Jeigu iškilo kokia nors klaida, niekas negerai, o aš nenoriu, kad vartotojas prarastų aktualią sąmatos būseną,
                'Leiskime jam ją saugoti temp direktorijoje

                MsgBox("Kažkas negerai su sąmatos direktorija ar pačiu failu (" & WorkbookView1.ActiveWorkbook.FullName & ")! Nedelsiant skambinkite +370 600 00000", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Dėmesio!")

                ' This branch does not clear IsModified itself, and it does not change the path
                ' the next save will check.
                WorkbookView1.GetLock()
                Try
                    ' The fallback name is built from the current date and time, each part padded
                    ' to two digits. On 2024-03-01 at 9:05:07 the copy is saved as
                    ' samata20240301090507.xls in the user's temp folder, again in Excel8 format.
                    WorkbookView1.ActiveWorkbook.SaveAs(FileIO.SpecialDirectories.Temp & "\samata" & Now.ToString("yyyyMMddHHmmss") & ".xls", SpreadsheetGear.FileFormat.Excel8)
                Finally
                    WorkbookView1.ReleaseLock()
                End Try
            End If

        Catch ex As Exception
            ' Reached when the in-place Save or the temp-folder SaveAs throws. By then the
            ' matching Finally has already released the lock.
            MsgBox("Klaida bandant išsaugoti sąmatą: " & ex.Message)
        End Try
    End Sub
#End Region

#Region "SĄMATOS EDITAS"

    ''' <summary>
    ''' Inserts one whole column at the active cell's column, however many columns the selection
    ''' spans.
    ''' </summary>
    Private Sub bInsertColumn_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bInsertColumn.ItemClick
        SaveForUndo()

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireColumn.Insert()
            .ReleaseLock()

        End With
    End Sub

    ''' <summary>
    ''' Unlike insertion, deletion uses the whole selection. Every column the selection touches is
    ''' removed, so selecting B2:D5 deletes columns B through D.
    ''' </summary>
    Private Sub bDeleteColumn_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bDeleteColumn.ItemClick
        SaveForUndo()

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Delete()
            .ReleaseLock()


        End With
    End Sub

    ''' <summary>
    ''' Hides every column the selection touches, whatever rows it covers.
    ''' </summary>
    Private Sub bHideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideColumn.ItemClick
        SaveForUndo()

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = True
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Only columns inside the selection are shown again. To reveal a hidden column B, the
    ''' selection must span it, for example A1:C1.
    ''' </summary>
    Private Sub bUnhideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideColumn.ItemClick
        SaveForUndo()

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = False
            .ReleaseLock()


        End With
    End Sub

#End Region

#Region "FONTS PROPERTIES"
    ''' <summary>
    ''' The font name is read late-bound from the sender's edit value, which relies on Option Strict
    ''' being off. It is applied to every cell in the selection.
    ''' </summary>
    Private Sub eFontName_EditValueChanged(sender As Object, e As System.EventArgs) Handles eFontName.EditValueChanged
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Name = sender.editvalue
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Same pattern as the font name. The edit value is converted implicitly when it is assigned to
    ''' the font size.
    ''' </summary>
    Private Sub eFontSize_EditValueChanged(sender As Object, e As System.EventArgs) Handles eFontSize.EditValueChanged
        SaveForUndo()

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Size = sender.editvalue
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' The button's Down state after the click becomes the new value, so one button both sets and
    ''' clears bold across the selection.
    ''' </summary>
    Private Sub bFontBold_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bFontBold.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Bold = bFontBold.Down
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Italic follows the button's Down state, like bold.
    ''' </summary>
    Private Sub bFontItalic_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bFontItalic.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Italic = bFontItalic.Down
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Underline is set from the Down state, the same way as bold and italic.
    ''' </summary>
    Private Sub bFontUnderline_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bFontUnderline.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Underline = bFontUnderline.Down
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Runs when a different color is picked and applies it to the font of the selected cells.
    ''' </summary>
    Private Sub eFontColor_EditValueChanged(sender As Object, e As System.EventArgs) Handles eFontColor.EditValueChanged
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            Dim intColor As System.Drawing.Color = eFontColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Color = intColor
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Clicking the item reapplies the color already held in the editor. This lets the last color
    ''' be used on another selection without reopening the picker.
    ''' </summary>
    Private Sub eFontColor_ItemClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontColor.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            Dim intColor As System.Drawing.Color = eFontColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Color = intColor
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Only a click whose X coordinate is below 33 applies the editor's current font color and
    ''' takes an undo snapshot. Clicks further right do nothing here.
    ''' </summary>
    Private Sub RepositoryItemColorEdit1_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.X < 33 Then
            SaveForUndo()
            With WorkbookView1
                .GetLock()
                Dim intColor As System.Drawing.Color = eFontColor.EditValue
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Color = intColor
                .ReleaseLock()
            End With
        End If
    End Sub

#End Region

#Region "CELL PROPERTIES"
    ''' <summary>
    ''' Fills the background of the selected cells with the newly picked color.
    ''' </summary>
    Private Sub eCellColor_EditValueChanged(sender As Object, e As System.EventArgs) Handles eCellColor.EditValueChanged
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            Dim intColor As System.Drawing.Color = eCellColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Interior.Color = intColor
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Reapplies the fill color already in the editor to the current selection.
    ''' </summary>
    Private Sub eCellColor_ItemClick(sender As Object, e As ItemClickEventArgs) Handles eCellColor.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            Dim intColor As System.Drawing.Color = eCellColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Interior.Color = intColor
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Same X rule as the font color handler: only clicks with X below 33 apply the current fill
    ''' color and take an undo snapshot.
    ''' </summary>
    Private Sub RepositoryItemColorEdit3_Click(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        If e.X < 33 Then
            SaveForUndo()
            With WorkbookView1
                .GetLock()
                Dim intColor As System.Drawing.Color = eCellColor.EditValue
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Interior.Color = intColor
                .ReleaseLock()
            End With
        End If
    End Sub

    ''' <summary>
    ''' The three vertical buttons form one group. Pressing Top applies top alignment and releases
    ''' Bottom and Center. If the click releases Top instead, no alignment is changed, but
    ''' SaveForUndo has still run.
    ''' </summary>
    Private Sub b_AlignmentTop_ItemClick(sender As Object, e As ItemClickEventArgs) Handles b_AlignmentTop.ItemClick
        SaveForUndo()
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

    ''' <summary>
    ''' Bottom alignment applies only while the button is pressed, and it releases the other two
    ''' vertical buttons.
    ''' </summary>
    Private Sub b_AlignmentBottom_ItemClick(sender As Object, e As ItemClickEventArgs) Handles b_AlignmentBottom.ItemClick
        SaveForUndo()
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
    ''' Center alignment applies only while the button is pressed, and it releases Top and Bottom.
    ''' </summary>
    Private Sub b_AlignmentCenter_ItemClick(sender As Object, e As ItemClickEventArgs) Handles b_AlignmentCenter.ItemClick
        SaveForUndo()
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
    ''' The horizontal buttons form a second group. Pressing Left applies left alignment and
    ''' releases Middle and Right, and releasing Left changes nothing.
    ''' </summary>
    Private Sub b_AlignmentLeft_ItemClick(sender As Object, e As ItemClickEventArgs) Handles b_AlignmentLeft.ItemClick
        SaveForUndo()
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

    ''' <summary>
    ''' Right alignment applies only while the button is pressed, and it releases Left and Middle.
    ''' </summary>
    Private Sub b_AlignmentRight_ItemClick(sender As Object, e As ItemClickEventArgs) Handles b_AlignmentRight.ItemClick
        SaveForUndo()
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
    ''' The Middle button maps to HAlign.Center, and it releases Left and Right.
    ''' </summary>
    Private Sub b_AlignmentMiddle_ItemClick(sender As Object, e As ItemClickEventArgs) Handles b_AlignmentMiddle.ItemClick
        SaveForUndo()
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
    ''' Wrapping is turned on or off for the whole selection, following the button's Down state.
    ''' </summary>
    Private Sub bWrapText_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bWrapText.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.WrapText = bWrapText.Down
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Merges the selected range into a single merged area.
    ''' </summary>
    Private Sub bMerge_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bMerge.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.MergeCells = True
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Removes merging from any merged cells within the selection.
    ''' </summary>
    Private Sub bUnmerge_ItemClick(sender As Object, e As ItemClickEventArgs) Handles bUnmerge.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.MergeCells = False
            .ReleaseLock()
        End With
    End Sub

#End Region

#Region "BORDERS"
    ''' <summary>
    ''' Styles a single edge of the range. Color is set first, then Weight, then LineStyle. The
    ''' caller passes the edge index and the numeric style pair.
    ''' </summary>
    Private Sub SetBorder(ByRef Range As SpreadsheetGear.IRange, ByVal EdgeIndex As Integer, _
ByVal LineStyle As Integer, ByVal Weight As Integer, ByVal Color As System.Drawing.Color)
        SaveForUndo()
        With Range
            .Borders(EdgeIndex).Color = Color
            .Borders(EdgeIndex).Weight = Weight
            .Borders(EdgeIndex).LineStyle = LineStyle
        End With
    End Sub

    ''' <summary>
    ''' The border color is read before the lock is taken. eBorderStyle picks the style pair. Any
    ''' value up to 2 (including 0) is used as the weight with line style 6, so 2 gives weight 2 and
    ''' style 6. A value of 3 gives line style 7 with weight 3. Any other value leaves every edge
    ''' unchanged, although the undo snapshot has still been taken.
    ''' </summary>
    Private Sub bBorder_Around_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Around.ItemClick
        SaveForUndo()
        Dim IntColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 6, eBorderStyle.EditValue, IntColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 7, 3, IntColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Only the bottom edge of the selection is styled, using the same eBorderStyle rule as
    ''' bBorder_Around.
    ''' </summary>
    Private Sub bBorder_Bottom_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Bottom.ItemClick
        SaveForUndo()
        Dim IntColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 6, eBorderStyle.EditValue, IntColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 7, 3, IntColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Styles only the top edge, with the same value-to-style mapping as the other border buttons.
    ''' </summary>
    Private Sub bBorder_Top_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Top.ItemClick
        SaveForUndo()
        Dim IntColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 6, eBorderStyle.EditValue, IntColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 7, 3, IntColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Styles only the left edge. A style value of 3 gives line style 7 with weight 3.
    ''' </summary>
    Private Sub bBorder_Left_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Left.ItemClick
        SaveForUndo()
        Dim IntColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 6, eBorderStyle.EditValue, IntColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 7, 3, IntColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Styles only the right edge. Values up to 2 are passed straight through as the weight, with
    ''' line style 6.
    ''' </summary>
    Private Sub bBorder_Right_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_Right.ItemClick
        SaveForUndo()
        Dim IntColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 6, eBorderStyle.EditValue, IntColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 7, 3, IntColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Draws the four outer edges plus the inside horizontal and vertical lines, so a 3x3 selection
    ''' gets a line between every pair of adjacent cells. The style values follow the same rule as
    ''' bBorder_Around, and the inside lines are set before the outer edges.
    ''' </summary>
    Private Sub bBorder_All_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_All.ItemClick
        SaveForUndo()
        Dim IntColor As System.Drawing.Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideHorizontal, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 6, eBorderStyle.EditValue, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 6, eBorderStyle.EditValue, IntColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideVertical, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.InsideHorizontal, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeTop, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeBottom, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeLeft, 7, 3, IntColor)
                SetBorder(.RangeSelection, SpreadsheetGear.BordersIndex.EdgeRight, 7, 3, IntColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub
#End Region

End Class
