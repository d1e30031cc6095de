Imports SpreadsheetGear

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With My.Settings

            .FormLeft = Left
            .FormTop = Top
            .FormWidth = Width
            .FormHeight = Height

            ' The tab is saved as its page index in text form.
            .Ribbon_ActiveTab = CStr(Ribbon.SelectedPage.PageIndex)
            ' Tag 0 stands for unticked, so each choice is saved as True only when its item is
            ' off (a new user's False for KainosSumos and Kodas shows prices and codes).
            .Skyriai = (checkSkyriai.Tag = 0)
            .KainosSumos = (checkKainosSumos.Tag = 0)
            .Kodas = (checkKodas.Tag = 0)
        End With
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Bonus skins are registered before the gallery is filled so they appear in it.
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        Application.EnableVisualStyles()
        DevExpress.XtraBars.Helpers.SkinHelper.InitSkinGallery(gallerySkins, False)

        With My.Settings
            ' On first run the saved size is still zero, so the window keeps its designer bounds.
            ' All four values are restored together or not at all.
            If .FormWidth > 0 Then
                Left = CInt(.FormLeft)
                Top = CInt(.FormTop)
                Width = CInt(.FormWidth)
                Height = CInt(.FormHeight)
            End If
            Me.Ribbon.SelectedPage = Me.Ribbon.Pages(.Ribbon_ActiveTab)
        End With

        ''Tick marks states
        If My.Settings.Skyriai = True Then
            Me.checkSkyriai.Tag = 0
        Else
            Me.checkSkyriai.Tag = 1
        End If
        ' Tag 1 means ticked, so 1 - Tag picks image 0 (checkbox_yes) for a ticked item and
        ' image 1 for an unticked one.
        Me.checkSkyriai.Glyph = Me.ImageCollectionCheck.Images(1 - CInt(Me.checkSkyriai.Tag))

        If My.Settings.KainosSumos = True Then
            Me.checkKainosSumos.Tag = 0
        Else
            Me.checkKainosSumos.Tag = 1
        End If
        Me.checkKainosSumos.Glyph = Me.ImageCollectionCheck.Images(1 - CInt(Me.checkKainosSumos.Tag))

        If My.Settings.Kodas = True Then
            Me.checkKodas.Tag = 0
        Else
            Me.checkKodas.Tag = 1
        End If
        Me.checkKodas.Glyph = Me.ImageCollectionCheck.Images(1 - CInt(Me.checkKodas.Tag))

        ' This runs after the tick states are restored, so the first extract uses the saved
        ' choices.
        MakeExtract("")

    End Sub
End Class
