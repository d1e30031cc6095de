' Saves the main ribbon form's position, size and selected ribbon page to application settings on
' close, and restores them on load after registering the bonus skins and filling the skin gallery.
' Load also starts with save, print preview and the variant controls disabled and the workbook
' view and formula bar hidden, then may open a template named on the command line. Ribbon handlers
' save the workbook and insert or delete columns between GetLock and ReleaseLock calls on the
' workbook view.
Imports DevExpress.XtraBars
Imports DevExpress.Utils
Imports DevExpress.Skins
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private ReadOnly Property IsWindowMinimized() As Boolean
        Get
            Return Me.WindowState = FormWindowState.Minimized
        End Get
    End Property

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With My.Settings
            ' A minimized window's bounds are not stored, so the last normal or maximized bounds
            ' stay in settings.
            If IsWindowMinimized = False Then
                .FormLeft = Me.Left
                .FormTop = Me.Top
                .FormWidth = Me.Width
                .FormHeight = Me.Height
            End If
            ' Stored as a page index, which Load passes back to Ribbon.Pages.
            .Ribbon_ActiveTab = Ribbon.SelectedPage.PageIndex
        End With
    End Sub

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call DevExpress.UserSkins.BonusSkins.Register()
        Call SkinManager.EnableFormSkins()
        System.Windows.Forms.Application.EnableVisualStyles()
        Call DevExpress.XtraBars.Helpers.SkinHelper.InitSkinGallery(gallerySkins, False)

        With My.Settings
            ' A width of 0 means no bounds were ever saved, and a left edge at or below -1000 is
            ' treated as off-screen; in either case the designer bounds are kept.
            If .FormWidth > 0 And .FormLeft > -1000 Then
                Me.Left = .FormLeft
                Me.Top = .FormTop
                Me.Width = .FormWidth
                Me.Height = .FormHeight
            End If
            ' The stored index must still fall within Ribbon.Pages.
            Ribbon.SelectedPage = Ribbon.Pages(.Ribbon_ActiveTab)
        End With
        bSave.Enabled = False
        bPrintPreview.Enabled = False
        WorkbookView1.Visible = False
        FormulaBar1.Visible = False
        listVariantai.Enabled = False
        bNaujasVariantas.Enabled = False
        bPasalintiVarianta.Enabled = False

        BarLinkContainerItem1.PerformClick()
        If Command() <> "" AndAlso InStr(Command(), "}}") > 0 Then
            ' The command line carries two values joined by "}}"; the text before the first "}}"
            ' and the text between the first and second go to OpenTemplate_. With no "}}" present,
            ' no template is opened.
            Call OpenTemplate_(Split(Command(), "}}")(0), Split(Command(), "}}")(1))
        End If
    End Sub

#Region "Actions"
#End Region

#Region "ItemClick"

    Private Sub bTestLoad_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bTestLoad.ItemClick


    End Sub
    Private Sub bSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSave.ItemClick
        WorkbookView1.GetLock()
        Try
            Call WorkbookView1.ActiveWorkbook.Save()
        Finally
            ' Finally releases the lock even when Save throws.
            WorkbookView1.ReleaseLock()
        End Try

    End Sub


    Private Sub bInsertColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsertColumn.ItemClick
        With WorkbookView1
            .GetLock()
            Try
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireColumn.Insert()
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub bDeleteColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDeleteColumn.ItemClick
        With WorkbookView1
            .GetLock()
            ' Unlike insert, this removes every column the current selection spans, not just the
            ' active cell's column.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Delete()
            .ReleaseLock()
        End With
    End Sub

#End Region


End Class
