Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Helpers
Imports DevExpress.Skins
Imports DevExpress.UserSkins

''' <summary>
''' Objektinės sąmatos langas (011 frmMain): "kelias|…|šablonas|N/O" sudaro ir išsaugo objektinę
''' sąmatą (N – ir užveria), "…\objektine -=1ae\objektine.xls" ją atidaro.
''' optionsForm: 1 – forma su PVM, 2 – forma su įrengimais.
''' </summary>
Partial Public Class frmMain

    Friend WithEvents optionsForm As DevExpress.XtraBars.BarEditItem

    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BonusSkins.Register()
        SkinManager.EnableFormSkins()
        SkinHelper.InitSkinGallery(Me.gallerySkins, False)

        Me.Text = "Objektinė sąmata"
        RibbonPageGroup8.Text = Me.Text
        RibbonPageGroup17.Visible = False
        pgTeldaren.Visible = False
        For Each Item As BarItem In New BarItem() {BarEditItem2, BarEditItem3, BarEditItem4}
            Item.Visibility = BarItemVisibility.Never
        Next
        bSaveAs.Caption = "Išsaugoti"
        RibbonControl.Items.Add(bSaveAs)
        RibbonPageGroup8.ItemLinks.Add(bSaveAs, True)
        ' It is added to RibbonControl.Items first, then linked into RibbonPageGroup14 with a
        ' separator before it. Its EditValue starts as the Short 1.
        optionsForm = New BarEditItem() With {.Name = "optionsForm", .Edit = RepositoryItemRadioGroup2, .EditValue = CShort(1), .EditHeight = 40, .Width = 160}
        RibbonControl.Items.Add(optionsForm)
        RibbonPageGroup14.ItemLinks.Add(optionsForm, True)

        Dim cmdLine As String = Command()
        ' UCase makes the name check case-insensitive, so "D:\a\OBJEKTINE.xls" with no "|" is
        ' opened directly. Any other non-empty command line, such as "a|b|N", goes to
        ' GatherData.CreateNew.
        If InStr(cmdLine, "|") = 0 And InStr(UCase(cmdLine), "OBJEKTINE.XLS") > 0 Then
            With WorkbookView1
                .GetLock()
                ' The Finally releases the lock even when Close or Open throws, so the view is not
                ' left locked after the error box.
                Try
                    .ActiveWorkbookSet.Workbooks.Close()
                    .ActiveWorkbookSet.Workbooks.Open(cmdLine)
                Catch ex As Exception
                    MsgBox("Klaida atidarant objektinę sąmatą: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                Finally
                    .ReleaseLock()
                End Try
            End With
        ElseIf cmdLine <> "" Then
            Try
                GatherData.CreateNew(cmdLine)
            Catch ex As Exception
                MsgBox("Klaida sudarant objektinę sąmatą: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
            End Try
            ' tOpenImmediately is read after CreateNew, even if CreateNew threw. A command line
            ' without "|" never closes the form here.
            If InStr(cmdLine, "|") > 0 And Not GatherData.tOpenImmediately Then Me.Close()
        End If
    End Sub

End Class
