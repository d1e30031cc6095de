Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Helpers
Imports DevExpress.Skins
Imports DevExpress.UserSkins

''' <summary>
''' Kompleksinės suvestinės sąmatos langas (011 frmMain): "kelias|…|šablonas|N/O" sudaro ir
''' išsaugo suvestinę (N – ir užveria), "…\suvestine -=1ae\suvestine.xls" ją atidaro.
''' </summary>
Partial Public Class frmMain

    ''' <summary>
    ''' Runs once as the window opens: skins first, then the ribbon is reshaped for the summary, and
    ''' last the command line decides whether a summary is built or an existing file is opened.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        BonusSkins.Register()
        SkinManager.EnableFormSkins()
        SkinHelper.InitSkinGallery(Me.gallerySkins, False)

        Me.Text = "Kompleksinė suvestinė sąmata"
        RibbonPageGroup8.Text = Me.Text
        RibbonPageGroup17.Visible = False
        pgTeldaren.Visible = False
        For Each Item As BarItem In New BarItem() {BarEditItem2, BarEditItem3, BarEditItem4}
            Item.Visibility = BarItemVisibility.Never
        Next
        BarButtonItem3.Caption = "Perskaičiuoti"
        bSaveAs.Caption = "Išsaugoti"
        RibbonControl.Items.Add(bSaveAs)
        RibbonPageGroup8.ItemLinks.Add(BarButtonItem3)
        ' The True argument starts a new group before the save link, so it sits apart from the
        ' recalculate button linked just above it.
        RibbonPageGroup8.ItemLinks.Add(bSaveAs, True)

        Dim cmdLine As String = Command()
        ' The pipe test comes first, so a command line holding both a pipe and SUVESTINE.XLS is
        ' built, not opened.
        If InStr(cmdLine, "|") > 0 Then
            Try
                GatherData.CreateNew(cmdLine)
            Catch ex As Exception
                MsgBox("Klaida sudarant suvestinę: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
            End Try
            ' Checked after the Try, so it also runs when CreateNew throws; the window closes
            ' unless tOpenImmediately is True.
            If Not GatherData.tOpenImmediately Then Me.Close()
        ElseIf InStr(UCase(cmdLine), "SUVESTINE.XLS") > 0 Then
            With WorkbookView1
                .GetLock()
                Try
                    ' Closing every workbook in the set first leaves only the opened summary in
                    ' the view; Finally releases the lock even if either call throws.
                    .ActiveWorkbookSet.Workbooks.Close()
                    .ActiveWorkbookSet.Workbooks.Open(cmdLine)
                Catch ex As Exception
                    MsgBox("Klaida atidarant suvestinę: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                Finally
                    .ReleaseLock()
                End Try
            End With
        End If
    End Sub

    Private Sub BarButtonItem3_ItemClick(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem3.ItemClick
        GatherData.ReloadSums()
    End Sub

End Class
