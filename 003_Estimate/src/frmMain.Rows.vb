' Ribbon handlers on the main form that edit the estimate worksheet shown in WorkbookView1:
' inserting a subsection, undo, inserting, deleting, hiding and unhiding rows, zoom, deleting
' coded rows, printing, and the coefficient toggles and ranges. Rows are sorted by a numeric code,
' read from column 11 in the subsection handler and from the cPozymis column elsewhere; the code
' is either a plain number or a number with a dash suffix such as "4000-01". The named cells
' cPavadinimas and cPozymis mark where the sheet body starts. Editing handlers call SaveForUndo
' first and wrap sheet access in GetLock/ReleaseLock, and coefficient work goes to SetCoefficients
' or SetCoefficientsForAll with row bounds computed here.
Imports System.Windows.Forms
Imports SpreadsheetGear
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors.Repository
Imports System.Data.SqlClient
Imports DevExpress.XtraEditors.Controls
Imports SpreadsheetGear.Advanced
Imports SpreadsheetGear.Advanced.Cells

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Decides whether a subsection may be inserted at the selection by looking upward for the
    ''' nearest governing code, then asks for a name and passes it to mInsertSubsection. There is no
    ''' Try/Finally here, so every early exit releases the lock itself.
    ''' </summary>
    Private Sub bInsert_Poskyri_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsert_Poskyrį.ItemClick
        Dim indx As Long = 0
        Dim Naujas_poskyris As String
        Dim isFound As Boolean = False
        SaveForUndo()
        WorkbookView1.GetLock()
        ' Rows are zero-based, so indx - 1 is the selected row itself.
        indx = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row + 1

        Dim Wks As SpreadsheetGear.IWorksheet
        Wks = WorkbookView1.ActiveWorksheet
        ' Climbs past rows above whose code is between 1 and 999. For example, if rows 20 and 19
        ' hold 5 and row 18 holds 1500, then indx ends at 19.
        Do While Val(Wks.Cells(indx - 1, 11).Value) > 0 And Val(Wks.Cells(indx - 1, 11).Value) < 1000
            indx -= 1
        Loop

        ' The scan reads row z - 1, so it starts two rows above indx and stops at the row just
        ' below cPavadinimas.
        For z As Long = indx - 1 To Wks.Cells("cPavadinimas").Row + 2 Step -1

            ' For a dashed code only the part before the dash counts. 2000–2999 allows the insert;
            ' any other dashed value refuses it.
            If InStr(Wks.Cells(z - 1, 11).Text, "-") > 0 Then
                If Val(Split(Wks.Cells(z - 1, 11).Text, "-")(0)) >= 2000 And
                    Val(Split(Wks.Cells(z - 1, 11).Text, "-")(0)) < 3000 Then
                    isFound = True
                    Exit For
                Else
                    myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti poskyrio", "", "")
                    WorkbookView1.ReleaseLock()
                    Exit Sub
                End If
            End If

            ' A plain code of 2000–2999 refuses the insert, while a plain code of 1000–1999 allows
            ' it. Other values keep the scan moving upward.
            If (Wks.Cells(z - 1, 11).Value >= 2000) And (Wks.Cells(z - 1, 11).Value < 3000) Then
                myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti poskyrio", "", "")
                WorkbookView1.ReleaseLock()
                Exit Sub
            End If
            If (Wks.Cells(z - 1, 11).Value >= 1000) And (Wks.Cells(z - 1, 11).Value < 2000) Then
                isFound = True
                Exit For
            End If
        Next
        Wks = Nothing
        ' If the scan reaches the top without finding an allowed code, the insert is refused.
        If isFound = False Then
            myInputMessageBox.MyMessageBox("Dėmesio!", "Čia negalima suformuoti poskyrio", "", "")
            WorkbookView1.ReleaseLock()
            Exit Sub
        End If

        Naujas_poskyris = myInputMessageBox.MyInputBox("Poskyris", "Poskyrio pavadinimas:",
                                          "Sąmatos suskirstymas skyriais ir poskyriais nors ir nėra būtinas, tačiau ženkliai palengvina jos skaitymą", "", "")
        ' An empty name cancels the insert. The "|0" suffix is appended to the name before it is
        ' handed to mInsertSubsection.
        If Naujas_poskyris <> "" Then mInsertSubsection(Naujas_poskyris + "|0")
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Uses the workbook's own command history first and falls back to MyUndo only when that
    ''' history has nothing to undo. The Finally block releases the lock even if either undo throws.
    ''' </summary>
    Private Sub bUndo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUndo.ItemClick
        With WorkbookView1
            .GetLock()
            Try
                If .ActiveCommandManager.CanUndo Then
                    .ActiveCommandManager.Undo()
                Else
                    MyUndo()
                End If
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub bInsertRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsertRow.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            ' Inserts one full row at the active cell, no matter how many rows are selected.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireRow.Insert()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bDeleteRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDeleteRow.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            ' Deletes every row touched by the selection.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Delete()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bHideRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideRow.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Hidden = True
            .ReleaseLock()
        End With
    End Sub

    Private Sub bUnhideRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideRow.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Hidden = False
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' The handler is attached to the repository item, so sender is the live ZoomTrackBarControl,
    ''' and its EditValue is converted to an integer zoom percentage.
    ''' </summary>
    Private Sub BarEditItem1_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RepositoryItemZoomTrackBar1.EditValueChanged
        With WorkbookView1
            .GetLock()
            Dim trackBarZoom As ZoomTrackBarControl = CType(sender, ZoomTrackBarControl)
            .ActiveWorksheetWindowInfo.Zoom = CType(trackBarZoom.EditValue, Integer)
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Walks the selection from its last row to its first and removes rows according to their code.
    ''' Going bottom-up keeps the row numbers still to be visited valid after each delete. A Return
    ''' inside the Try still runs the Finally block, which releases the lock.
    ''' </summary>
    Private Sub bDelete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDelete.ItemClick
        SaveForUndo()
        Me.WorkbookView1.GetLock()
        Try
            Dim S As String
            Dim x, z, y As Long
            Dim Wks As SpreadsheetGear.IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet
            'Trinam skyrius, poskyrius ir pastabas
            z = Wks.WindowInfo.RangeSelection.Row + Wks.WindowInfo.RangeSelection.RowCount - 1

            Do Until z <= Wks.WindowInfo.RangeSelection.Row - 1
                ' Stops completely once the walk reaches rows above cPavadinimas.
                If z < Wks.Cells("cPavadinimas").Row Then Return
                S = Wks.Cells(z, Wks.Cells("cPozymis").Column).Text
                If InStr(S, "-") > 0 Then
                    ' Val takes the numeric part before the dash, and an empty or non-numeric code
                    ' gives 0.
                    x = Val(Split(S, "-")(0))
                Else
                    x = Val(S)
                End If
                Select Case x
                    ' Code 0, which includes blank rows, also deletes the run of rows directly
                    ' below whose code is 1–99. Each delete moves the next row up into z + 1, so
                    ' the loop keeps testing the same position until the run ends.
                    Case 0
                        Do Until Not (Val(Wks.Cells(z + 1, Wks.Cells("cPozymis").Column).Text) > 0 And
                            Val(Wks.Cells(z + 1, Wks.Cells("cPozymis").Column).Text) < 100)
                            Wks.Cells(z + 1, 1).EntireRow.Delete()
                        Loop
                        Wks.Cells(z, 1).EntireRow.Delete()
                        z -= 1
                    ' A row coded 1–99 (or negative) is deleted only if a neighbour above or below
                    ' is also coded 1–99. The last one left in a run is kept; for example, in a
                    ' selected pair coded 5 and 6, only the 6 row goes.
                    Case Is < 100
                        If (Val(Wks.Cells(z - 1, Wks.Cells("cPozymis").Column).Text) > 0 And
                            Val(Wks.Cells(z - 1, Wks.Cells("cPozymis").Column).Text) < 100) Or
                            (Val(Wks.Cells(z + 1, Wks.Cells("cPozymis").Column).Text) > 0 And
                         Val(Wks.Cells(z + 1, Wks.Cells("cPozymis").Column).Text) < 100) Then
                            Wks.Cells(z, 1).EntireRow.Delete()
                            z -= 1
                        Else
                            z -= 1
                        End If
                    ' A plain code from 100 to 2999 is deleted together with the row below whose
                    ' text is the same code plus "-01". The lower row is deleted first so that z
                    ' still points at the right row. Rows that already carry a dash are skipped.
                    Case Is < 3000
                        If InStr(S, "-") = 0 Then
                            y = z + 1
                            Do Until Wks.Cells(y, Wks.Cells("cPozymis").Column).Text = Wks.Cells(z, Wks.Cells("cPozymis").Column).Text + "-01"
                                y += 1
                            Loop
                            Wks.Cells(y, 1).EntireRow.Delete()
                            Wks.Cells(z, 1).EntireRow.Delete()
                            z -= 1
                        Else
                            z -= 1
                        End If
                    ' Codes 3000–3999 are deleted outright, and codes of 4000 and above are left
                    ' alone.
                    Case Is < 4000
                        Wks.Cells(z, 1).EntireRow.Delete()
                        z -= 1
                    Case Else
                        z -= 1
                End Select
            Loop
            Wks = Nothing

        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' Errors show the message and then the stack trace in a second box.
            MessageBox.Show("Stack Trace: " + vbCrLf + ex.StackTrace)
        Finally
            Me.WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Private Sub BarButtonItem10_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        frmOptions.ShowDialog()
    End Sub

    Private Sub bPrint_Configure_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPrint_Configure.ItemClick
        PrintForms_parameters.ShowDialog()
    End Sub

    Private Sub galleryForms_GalleryItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.Ribbon.GalleryItemClickEventArgs) Handles galleryForms.GalleryItemClick
        ' The automatic check runs only when the setting is on, but Result_ErrorsFound is read
        ' either way, so a result left over from an earlier check still applies.
        If My.Settings.Check_AutoOnPrint Then frmCheckErrors.CheckForErrors()
        If frmCheckErrors.Result_ErrorsFound Then
            If MsgBox("Visvien spausdinti?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Dėmesio!") = MsgBoxResult.Yes Then
                ' The clicked gallery item's caption tells PrintForm_universal which form to
                ' print.
                Call PrintForms.PrintForm_universal((CType(e, DevExpress.XtraBars.Ribbon.GalleryItemEventArgs)).Item.Caption)
            End If
        Else
            Call PrintForms.PrintForm_universal((CType(e, DevExpress.XtraBars.Ribbon.GalleryItemEventArgs)).Item.Caption)
        End If
    End Sub

    ''' <summary>
    ''' Tag toggles between 0 and 1. The glyph is taken from the image at the old Tag index before
    ''' the flip, and bS9 can be edited only when the new Tag is 0. For example, Tag 0 shows image
    ''' 0, becomes 1, and disables bS9.
    ''' </summary>
    Private Sub bS9Auto_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bS9Auto.ItemClick
        e.Item.Glyph = ImageCollectionCheck.Images.Item(e.Item.Tag)
        e.Item.Tag = 1 - e.Item.Tag
        bS9.Enabled = (e.Item.Tag = 0)
    End Sub

    Private Sub bS10Auto_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bS10Auto.ItemClick
        e.Item.Glyph = ImageCollectionCheck.Images.Item(e.Item.Tag)
        e.Item.Tag = 1 - e.Item.Tag
        bS10.Enabled = (e.Item.Tag = 0)
    End Sub

    Private Sub bS11Auto_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bS11Auto.ItemClick
        e.Item.Glyph = ImageCollectionCheck.Images.Item(e.Item.Tag)
        e.Item.Tag = 1 - e.Item.Tag
        bS11.Enabled = (e.Item.Tag = 0)
    End Sub

    ''' <summary>
    ''' BarButtonItem16 and BarButtonItem17 act as a radio pair that stores My.Settings.CoefMode: 0
    ''' for this button, 1 for the other, and 2 when neither is selected. Every click then
    ''' recomputes coefficients for the whole active sheet.
    ''' </summary>
    Private Sub BarButtonItem16_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem16.ItemClick
        If My.Settings.CoefMode = 0 Then
            'Irašinėjami vartotojo nurodyti koeficientai
            e.Item.Glyph = ImageCollectionRadio.Images.Item(e.Item.Tag)
            e.Item.Tag = 1 - e.Item.Tag
            My.Settings.CoefMode = 2
        Else
            e.Item.Glyph = ImageCollectionRadio.Images.Item(e.Item.Tag)
            BarButtonItem17.Glyph = ImageCollectionRadio.Images.Item(1 - CInt(e.Item.Tag))
            BarButtonItem17.Tag = e.Item.Tag
            e.Item.Tag = 1 - e.Item.Tag
            My.Settings.CoefMode = 0
        End If
        Call SetCoefficientsForAll(WorkbookView1.ActiveWorksheet)
    End Sub

    ''' <summary>
    ''' Mirror of BarButtonItem16: clicking while CoefMode is 1 clears the selection to mode 2, and
    ''' otherwise selects this button as mode 1 and flips BarButtonItem16.
    ''' </summary>
    Private Sub BarButtonItem17_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem17.ItemClick
        If My.Settings.CoefMode = 1 Then
            'Irašinėjami vartotojo nurodyti koeficientai
            e.Item.Glyph = ImageCollectionRadio.Images.Item(e.Item.Tag)
            e.Item.Tag = 1 - e.Item.Tag
            My.Settings.CoefMode = 2
        Else
            e.Item.Glyph = ImageCollectionRadio.Images.Item(e.Item.Tag)
            BarButtonItem16.Glyph = ImageCollectionRadio.Images.Item(1 - CInt(e.Item.Tag))
            BarButtonItem16.Tag = e.Item.Tag
            e.Item.Tag = 1 - e.Item.Tag
            My.Settings.CoefMode = 1
        End If
        Call SetCoefficientsForAll(WorkbookView1.ActiveWorksheet)
    End Sub

    Private Sub BarButtonItem11_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem11.ItemClick
        'Kai kurie Rtd koeficientai
        SaveForUndo()
        WorkbookView1.GetLock()
        Try
            Dim x1, y1 As Long
            Dim A As String
            Dim firstRowIndex, lastRowIndex, lastSection_X As Long
            Dim Wks As SpreadsheetGear.IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet
            firstRowIndex = Wks.WindowInfo.RangeSelection.Row
            lastRowIndex = Wks.WindowInfo.RangeSelection.Row + Wks.WindowInfo.RangeSelection.RowCount - 1
            ' The start row is kept below the cPavadinimas row.
            If firstRowIndex <= Wks.Cells("cPavadinimas").Row Then firstRowIndex = Wks.Cells("cPavadinimas").Row + 1
            x1 = firstRowIndex
            A = Wks.Cells(firstRowIndex, Wks.Cells("cPozymis").Column).Text
            If A = vbNullString Then
                x1 = firstRowIndex
            Else
                ' When the start row has a non-empty code below 100, the loop walks upward until
                ' it reads an empty code. The decrement runs one step past that row, and the +1
                ' brings x1 back onto the blank row. For example, with row 10 blank and rows 11–12
                ' coded 5, starting at 12 gives x1 = 10.
                If Val(A) < 100 Then
                    Do
                        A = Wks.Cells(x1, Wks.Cells("cPozymis").Column).Text
                        x1 -= 1
                    Loop While A <> vbNullString
                    x1 += 1
                End If
            End If

            ' Searches the cPozymis column, down as many rows as the used range has, for the exact
            ' value "4000-01". If it is missing, Find returns Nothing, the .Row access throws, and
            ' the Catch shows the "wrong place" message.
            lastSection_X = Wks.Range(Wks.Cells("cPozymis").Address + ":" + Wks.Cells("cPozymis").Offset(Wks.UsedRange.RowCount, 0).Address).Find("4000-01", Wks.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
            ' The end row is kept above the "4000-01" row.
            If lastRowIndex >= lastSection_X Then lastRowIndex = lastSection_X - 1
            y1 = lastRowIndex
            A = Wks.Cells(lastRowIndex, Wks.Cells("cPozymis").Column).Text
            If A = vbNullString Then
                y1 = lastRowIndex
            Else
                ' The end row is adjusted with the same upward walk as the start, so it also lands
                ' on the nearest blank-code row above.
                If Val(A) < 100 Then
                    Do
                        A = Wks.Cells(y1, Wks.Cells("cPozymis").Column).Text
                        y1 -= 1
                    Loop While A <> vbNullString
                    y1 += 1
                End If
            End If

            SetCoefficients(WorkbookView1.ActiveWorkbook.ActiveWorksheet, x1, y1)
            Wks = Nothing

        Catch ex As Exception
            MsgBox("Neteisingai pasirinkta vieta koeficientų priskaičiavimui: " + vbCrLf + ex.Message, vbCritical + vbOKOnly, "Dėmesio!")
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub
    ''' <summary>
    ''' Applies coefficients between the nearest code 1000–1999 at or above the selection and the
    ''' next such code below it. Exit Sub inside the Try still releases the lock through Finally.
    ''' </summary>
    Private Sub BarButtonItem12_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem12.ItemClick
        'Visiems koeficientams
        SaveForUndo()
        WorkbookView1.GetLock()
        Try

            Dim x1, y1 As Long
            Dim A As String
            Dim firstRowIndex, lastRowIndex As Long
            Dim Wks As SpreadsheetGear.IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet
            firstRowIndex = Wks.WindowInfo.RangeSelection.Row
            x1 = firstRowIndex
            A = Wks.Cells(firstRowIndex, Wks.Cells("cPozymis").Column).Text
            ' If the selected row itself has a code from 1000 to 1999, control jumps past
            ' SetCoefficients, so nothing is applied.
            If Val(A) >= 1000 And Val(A) < 2000 Then
                x1 = firstRowIndex
                GoTo abcd
            End If
            Do
                x1 = x1 - 1
                ' Gives up without applying anything if the upward search reaches the cPozymis
                ' header row.
                If x1 <= Wks.Cells("cPozymis").Row Then Exit Sub
                A = Wks.Cells(x1, Wks.Cells("cPozymis").Column).Text
            Loop Until (Val(A) >= 1000 And Val(A) < 2000)
            y1 = x1 + 1
            A = Wks.Cells(y1, Wks.Cells("cPozymis").Column).Text
            ' y1 becomes the next row below x1 that has a code from 1000 to 1999.
            Do Until (Val(A) >= 1000 And Val(A) < 2000)
                y1 = y1 + 1
                A = Wks.Cells(y1, Wks.Cells("cPozymis").Column).Text
            Loop

            SetCoefficients(WorkbookView1.ActiveWorkbook.ActiveWorksheet, x1, y1)
abcd:
            Wks = Nothing

        Catch ex As Exception
            MsgBox("Neteisingai pasirinkta vieta koeficientų priskaičiavimui: " + vbCrLf + ex.Message, vbCritical + vbOKOnly, "Dėmesio!")
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Private Sub BarButtonItem13_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem13.ItemClick
        'Visiems koeficientams išskyrus 4000 skyriaus
        SaveForUndo()
        WorkbookView1.GetLock()
        Try

            Dim x1, y1 As Long
            Dim Wks As SpreadsheetGear.IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet
            ' The range runs from the first row under the cPozymis header to the row just before
            ' "4000-01". If that marker is missing, the resulting exception is reported by the
            ' Catch.
            x1 = Wks.Cells("cPozymis").Row + 1
            y1 = Wks.Range(Wks.Cells("cPozymis").Address + ":" + Wks.Cells("cPozymis").Offset(Wks.UsedRange.RowCount, 0).Address).Find("4000-01", Wks.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row - 1

            SetCoefficients(WorkbookView1.ActiveWorkbook.ActiveWorksheet, x1, y1)
            Wks = Nothing

        Catch ex As Exception
            MsgBox("Neteisingai pasirinkta vieta koeficientų priskaičiavimui: " + vbCrLf + ex.Message, vbCritical + vbOKOnly, "Dėmesio!")
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the decimal separator in the K1–K8 and S9–S11 editors to match the current culture.
    ''' With a "," culture, "." is replaced, so "1.15" becomes "1,15". With any other culture, ","
    ''' is replaced by that culture's separator.
    ''' </summary>
    Public Sub FixCoefficients()
        Dim currentDecSeparator, dummySeparator As String
        Dim NumInfo As System.Globalization.NumberFormatInfo = System.Globalization.CultureInfo.CurrentCulture.NumberFormat
        currentDecSeparator = NumInfo.NumberDecimalSeparator
        dummySeparator = "."
        If currentDecSeparator = "," Then dummySeparator = "." Else dummySeparator = ","

        bK1.EditValue = Replace(bK1.EditValue, dummySeparator, currentDecSeparator)
        bK2.EditValue = Replace(bK2.EditValue, dummySeparator, currentDecSeparator)
        bK3.EditValue = Replace(bK3.EditValue, dummySeparator, currentDecSeparator)
        bK4.EditValue = Replace(bK4.EditValue, dummySeparator, currentDecSeparator)
        bK5.EditValue = Replace(bK5.EditValue, dummySeparator, currentDecSeparator)
        bK6.EditValue = Replace(bK6.EditValue, dummySeparator, currentDecSeparator)
        bK7.EditValue = Replace(bK7.EditValue, dummySeparator, currentDecSeparator)
        bK8.EditValue = Replace(bK8.EditValue, dummySeparator, currentDecSeparator)
        bS9.EditValue = Replace(bS9.EditValue, dummySeparator, currentDecSeparator)
        bS10.EditValue = Replace(bS10.EditValue, dummySeparator, currentDecSeparator)
        bS11.EditValue = Replace(bS11.EditValue, dummySeparator, currentDecSeparator)
    End Sub

End Class
