' Handles the main form's startup and shutdown and maps ribbon commands onto the SpreadsheetGear
' view. On close it writes the window geometry, four bar edit values and the active ribbon page
' into My.Settings, and Load reads them back after the skins are registered. Load then reads the
' command line: a leading one-word switch picks a GatherData routine that builds a file in the
' given folder, launches estimate.exe on it and closes the form. With no switch, the whole command
' line goes to GatherData.CreateNew. The remaining handlers change the current selection of
' WorkbookView1 between GetLock and ReleaseLock.
Imports DevExpress.XtraBars.Helpers
Imports DevExpress
Imports DevExpress.Skins
Imports DevExpress.LookAndFeel
Imports DevExpress.UserSkins
Imports SpreadsheetGear

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "General"
    ''' <summary>
    ''' A minimized form does not report its normal position and size, so the geometry and the four
    ''' edit values are stored only when it is not minimized. The active ribbon page index is stored
    ''' in every case.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        'Save Settings
        Dim Settings As My.MySettings = My.Settings
        If Me.WindowState <> FormWindowState.Minimized Then
            Settings.FormLeft = Me.Left
            Settings.FormTop = Me.Top
            Settings.FormWidth = Me.Width
            Settings.FormHeight = Me.Height
            Settings.Nuo = BarEditItem2.EditValue
            Settings.Iki = BarEditItem3.EditValue
            Settings.AtaskaitinisNuo = BarEditItem4.EditValue
            Settings.Siaura = BarEditItem8.EditValue
        End If

        Settings.Ribbon_ActiveTab = Me.Ribbon.SelectedPage.PageIndex
        ' This clears only the local reference; the values written stay in My.Settings.
        Settings = Nothing
    End Sub

#End Region


    ''' <summary>
    ''' Skins come first, then the saved settings, and the command line last, so a switch run still
    ''' starts with restored values.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'Skins
        BonusSkins.Register()
        SkinManager.EnableFormSkins()
        Application.EnableVisualStyles()
        SkinHelper.InitSkinGallery(Me.gallerySkins, False)
        'End Skins

        'Load Settings
        Dim Settings As My.MySettings = My.Settings
        ' If FormWidth is not above zero, nothing was saved yet, so the designer's bounds are
        ' kept.
        If Settings.FormWidth > 0 Then
            Me.Left = Settings.FormLeft
            Me.Top = Settings.FormTop
            Me.Width = Settings.FormWidth
            Me.Height = Settings.FormHeight
        End If
        ' Val and CInt turn the stored value into an index into Pages; for example, a stored 2
        ' selects the third page.
        Me.Ribbon.SelectedPage = Me.Ribbon.Pages(CInt(Val(Settings.Ribbon_ActiveTab)))
        BarEditItem2.EditValue = Settings.Nuo
        BarEditItem3.EditValue = Settings.Iki
        BarEditItem4.EditValue = Settings.AtaskaitinisNuo
        ' Siaura is converted to a Byte before it is given to the editor.
        BarEditItem8.EditValue = CByte(Settings.Siaura)
        Settings = Nothing
        'End Load Settings

        Dim cmdLine As String = Command()

        'Toliau iš komandinės eilutės

        ' A switch is one word after "/"; an absolute Linux path also starts with "/" but has more.
        If Microsoft.VisualBasic.Left(cmdLine, 1) = "/" And InStr(2, Split(cmdLine, " ")(0), "/") = 0 Then 'Yra kazkoks parametras
            ' If no switch below matches, strFileName stays empty, so nothing is launched and the
            ' form stays open.
            Dim strFileName As String = ""
            Dim strFullFileName As String = ""
            If Split(cmdLine, " ")(0) = "/LIKUTINE" Then
                ' "/LIKUTINE" plus a space is 10 characters, so the folder starts at 11. Mid with
                ' 999 takes the rest of the line.
                strFullFileName = Mid(cmdLine, 11, 999)
                ' This switch and /ISPILDOMOJI use the same routine and differ only in the label
                ' passed. The result is a file name inside the folder.
                strFileName = GatherData.Create_Likutine_Ispildomoji(strFullFileName, "Likutinė")
            ElseIf Split(cmdLine, " ")(0) = "/ISPILDOMOJI" Then
                ' "/ISPILDOMOJI" plus a space is 13 characters, so the folder starts at 14.
                strFullFileName = Mid(cmdLine, 14, 999)
                strFileName = GatherData.Create_Likutine_Ispildomoji(strFullFileName, "Išpildomoji")
            ElseIf Split(cmdLine, " ")(0) = "/SANKAUPINIS" Then
                ' "/SANKAUPINIS" is also 12 characters, so the folder again starts at 14.
                strFullFileName = Mid(cmdLine, 14, 999)
                strFileName = GatherData.Create_Sankaupinis(strFullFileName)
            ElseIf Split(cmdLine, " ")(0) = "/SANKAUPINIS_GRISTA" Then
                ' "/SANKAUPINIS_GRISTA" plus a space is 20 characters, so the folder starts at 21.
                strFullFileName = Mid(cmdLine, 21, 999)
                strFileName = GatherData.Grista_Sankaupinis(strFullFileName)
                ' Clearing the name skips the launch block below, so the form stays open after
                ' this run.
                strFileName = "" 'Noredami tik isgrista, cia sustabdom
            End If

            If strFileName <> "" Then
                Try
                    Dim sCelias As String = strFullFileName & "\" & strFileName
                    ' For folder C:\D and file a.xls, the command is the startup folder, then
                    ' "estimate.exe C:\D\a.xls|O".
                    Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & strFullFileName & "\" & strFileName & "|O", AppWinStyle.NormalFocus)
                Catch ex As Exception
                    MsgBox("Klaida paleidžiant sąmatos modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
                End Try
                ' The form closes whether the launch worked or the error box was shown. Closing
                ' from Load also raises FormClosing, which writes the settings.
                Me.Close()
            End If
        Else
            ' With no switch, the whole command line, which may be empty, goes to CreateNew.
            Try
                ' If CreateNew throws, the error is swallowed and the visibility of pgTeldaren below
                ' is never set.
                GatherData.CreateNew(cmdLine)
                'Isigalioja TIK kai automatiskai paleidziam totalini sankaupini
                Dim strTemplateFolder As String = ""
                ' The Templates folder sits beside the startup folder. For example, a StartupPath
                ' of C:\App\bin gives C:\App\Templates\.
                strTemplateFolder = System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\"
                ' Whether Sankaup.Grista.xls exists decides if the pgTeldaren group on the first
                ' ribbon page is shown.
                If FileIO.FileSystem.FileExists(strTemplateFolder & "Sankaup.Grista.xls") Then
                    Me.Ribbon.Pages(0).Groups("pgTeldaren").Visible = True
                Else
                    Me.Ribbon.Pages(0).Groups("pgTeldaren").Visible = False
                End If
            Catch ex As Exception

            End Try
        End If
    End Sub


#Region "Ribbon Quick"


#End Region

    Private Sub bTestLoad_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bTestLoad.ItemClick

    End Sub

    Private Sub bSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)


    End Sub


    ''' <summary>
    ''' Each edit runs between GetLock and ReleaseLock so the workbook set is held while it changes.
    ''' </summary>
    Private Sub bInsertColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsertColumn.ItemClick
        With WorkbookView1
            .GetLock()
            ' Insert uses only the active cell's column, while delete and hide act on every column
            ' the selection touches.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireColumn.Insert()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bDeleteColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDeleteColumn.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Delete()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bHideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideColumn.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = True
            .ReleaseLock()
        End With
    End Sub

    Private Sub bUnhideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideColumn.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = False
            .ReleaseLock()
        End With
    End Sub



    Private Sub eFontName_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontName.EditValueChanged
        With WorkbookView1
            .GetLock()
            ' The new value is read late-bound from the sender editor.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Name = sender.editvalue
            .ReleaseLock()
        End With
    End Sub

    Private Sub eFontSize_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontSize.EditValueChanged
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Size = sender.editvalue
            .ReleaseLock()
        End With
    End Sub

    Private Sub bFontBold_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFontBold.ItemClick
        With WorkbookView1
            .GetLock()
            ' Down already holds the toggled state after the click, so one handler both sets and
            ' clears bold.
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
            ' IIf maps the pressed state to a single underline or none.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Underline = IIf(bFontUnderline.Down, SpreadsheetGear.UnderlineStyle.Single, SpreadsheetGear.UnderlineStyle.None)
            .ReleaseLock()
        End With
    End Sub

    Private Sub eFontColor_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontColor.EditValueChanged
        With WorkbookView1
            .GetLock()
            Dim cc As Color
            ' EditValue is converted to a Color by implicit conversion.
            cc = eFontColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Color = cc
            .ReleaseLock()
        End With
    End Sub

    Private Sub eCellColor_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eCellColor.EditValueChanged
        With WorkbookView1
            .GetLock()
            Dim cc As Color
            cc = eCellColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Interior.Color = cc
            .ReleaseLock()
        End With
    End Sub

    Private Sub b_AlignmentTop_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles b_AlignmentTop.ItemClick
        With WorkbookView1
            .GetLock()
            ' This acts only when the button is pressed. It sets the alignment to top and releases
            ' the Bottom and Center buttons, so the three behave as a group. Releasing Top leaves
            ' the cells unchanged.
            If b_AlignmentTop.Down Then
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.VerticalAlignment = SpreadsheetGear.VAlign.Top
                b_AlignmentBottom.Down = False
                b_AlignmentCenter.Down = False
            End If

            .ReleaseLock()
        End With
    End Sub


End Class
