' Ribbon handlers on the main form edit, zoom, preview and save the workbook shown in
' WorkbookView1, and hand report building to GatherData. Workbook access is bracketed by GetLock
' and ReleaseLock on WorkbookView1, which SpreadsheetGear needs so that the view and this code do
' not touch the workbook set at the same time. Some report buttons call GatherData methods
' directly. Another starts the external Templates.exe with a command string. When GristaF3 is set,
' the form hides itself as soon as it is shown.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports System.Drawing.Printing
Imports System.Management
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing.Printing

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' Inserts one whole row above the active cell and shifts the rows below it down. It uses the
    ''' single active cell, not the whole selection.
    ''' </summary>
    Private Sub bInsertRow_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsertRow.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireRow.Insert()
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Deletes every row that the current selection touches. The Finally block releases the lock
    ''' even if Delete throws, so the view does not stay locked.
    ''' </summary>
    Private Sub bDeleteRow_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDeleteRow.ItemClick
        With WorkbookView1
            .GetLock()
            Try
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Delete()
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Hides every row in the selection, including rows of a multi-row selection. The Unhide
    ''' handler below reverses this on the same range.
    ''' </summary>
    Private Sub bHideRow_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideRow.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Hidden = True
            .ReleaseLock()
        End With
    End Sub

    Private Sub bUnhideRow_ItemClick(sender As System.Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideRow.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Hidden = False
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' The sender is the track bar editor itself. Its EditValue is passed through CInt as a
    ''' percentage, so a value of 150 sets the active sheet to 150% zoom.
    ''' </summary>
    Private Sub BarEditItem1_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemZoomTrackBar1.EditValueChanged
        With WorkbookView1
            .GetLock()
            Dim zoompad As DevExpress.XtraEditors.ZoomTrackBarControl = sender
            .ActiveWorksheetWindowInfo.Zoom = CInt(zoompad.EditValue)
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Passes the process command-line argument string to GatherData.CreateNew to build a new
    ''' report.
    ''' </summary>
    Private Sub BarButtonItem2_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick
        GatherData.CreateNew(Command())
    End Sub

    ''' <summary>
    ''' The lock is held for the whole modal preview so the workbook cannot change while pages
    ''' render. The print document is disposed when the dialog closes. The preview form is the
    ''' shared My.Forms instance, so it is reused on each click.
    ''' </summary>
    Private Sub BarButtonItem1_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem1.ItemClick
        WorkbookView1.GetLock()

        Try
            Dim pp As PrintPreview = My.Forms.PrintPreview
            pp.Workbook_Document = WorkbookView1

            Dim doc As WorkbookPrintDocument = My.Forms.PrintPreview.CreatePrintDocument(pp.Workbook_Document.ActiveWorkbook)

            Using doc
                pp.Document = doc
                pp.ShowDialog(Me)
            End Using

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "SpreadsheetGear Explorer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Private Sub BarButtonItem4_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem4.ItemClick
        Try
            Dim sfd As New SaveFileDialog
            sfd.Filter = "Microsoft Excel|*.xls|OpenXMLWorkbook|*.xlsx|Adobe PDF|*.pdf|Tekstinis|*.txt"
            sfd.Title = "Išsaugoti kaip..."

            sfd.ShowDialog()

            ' A cancelled dialog leaves FileName empty, so nothing is written.
            If sfd.FileName = "" Then Exit Sub

            ' FilterIndex is 1-based and follows the order of the filter pairs: xls is 1, xlsx is
            ' 2, pdf is 3 and txt is 4.
            Select Case sfd.FilterIndex
                Case 1
                    WorkbookView1.GetLock()
                    Try
                        WorkbookView1.ActiveWorkbook.SaveAs(sfd.FileName, FileFormat.Excel8)
                    Finally
                        WorkbookView1.ReleaseLock()
                    End Try
                Case 2
                    WorkbookView1.GetLock()
                    Try
                        WorkbookView1.ActiveWorkbook.SaveAs(sfd.FileName, FileFormat.OpenXMLWorkbook)
                    Finally
                        WorkbookView1.ReleaseLock()
                    End Try
                Case 3

                Case 4
                    WorkbookView1.GetLock()
                    Try
                        WorkbookView1.ActiveWorkbook.SaveAs(sfd.FileName, FileFormat.UnicodeText)
                    Finally
                        WorkbookView1.ReleaseLock()
                    End Try
            End Select

        Catch ex As Exception
            MessageBox.Show(Me, ex.Message, "SpreadsheetGear Explorer", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub BarButtonItem3_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)

        GatherData.ReloadSums()
    End Sub


    Private Sub BarButtonItem3_ItemClick_1(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        GatherData.MakeF3()
    End Sub

    Private Sub BarButtonItem5_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem5.ItemClick
        Dim comm As String = ""
        ' A BarEditItem8 value of 1 selects the suffix "s" and any other value selects "p". For
        ' example, a value of 1 gives the command "Akto forma Nr. 3}}AktoF3s".
        Dim sav As String = If(BarEditItem8.EditValue = 1, "s", "p")

        comm = "Akto forma Nr. 3}}AktoF3" & sav
        ' Starts Templates.exe from the application's startup folder with the command as its
        ' arguments. Shell does not wait for it to exit.
        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Templates.exe " & comm, AppWinStyle.NormalFocus)
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        If GristaF3 Then Me.Hide()
    End Sub

    Private Sub BarButtonItem6_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem6.ItemClick
        GatherData.MakeUBU()
    End Sub

    Private Sub BarButtonItem35_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem35.ItemClick
        GatherData.Grista_F3()
    End Sub


    Private Sub BarButtonItem10_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem10.ItemClick
        GatherData.MakeUBU2()
    End Sub


End Class
