' Handles the main form's menu, tab and toolbar events for lists of estimate folders, where each
' tab holds a tree list and each node's Tag is a folder path followed by "|" and further text.
' Handlers split off the folder part of that Tag to read or write files inside it, such as
' properties.dat and aktas.xls, or to start helper programs from the startup folder with a
' workbook path. Editing an act writes its properties, renames the node through RenameNode, then
' reopens the act workbook in the shared frmDOCtoDOC.wbTo set under its lock to replace the old
' period and number. Tabs can be reordered by dragging: MouseDown stores _SourceTabPage, MouseMove
' sets a direction cursor and MouseUp moves the page and clears the field, while the last tab is
' kept last. Adding, editing or removing a list is saved through SaveUserLists.
Imports System.Windows.Forms
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList
Imports SpreadsheetGear
Imports SpreadsheetGear.Shapes
Imports Microsoft.VisualBasic
Imports Microsoft.Win32
Imports System.IO                           'Failų įvedimo išvedimo operacijoms
Imports Ionic.Zip
Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'Komponentai(būtina deklaruoti čia)

    Private Sub mnuAktas_Redaguoti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAktas_Redaguoti.Click
        'Sąmatos akto redagavimas (per AktoSavybės dialogą)
        Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        ' The node text is parsed as "<number> <from>-<to>", with the second token holding two
        ' dates of equal length joined by one character. For "A12 01.02.03-04.05.06" the token is
        ' 17 characters long and Int(17/2) is 8, so Left gives "01.02.03" and Mid from 10 gives
        ' "04.05.06". Dates of unequal length would split at the wrong place.
        Dim NodeName As String = MyList.Selection(0).GetValue(0)
        ' The old dates are kept as text so that the same strings can be found in the workbook
        ' after the dialog has changed the calendar.
        Dim OldDateFrom As String = ""
        Dim OldDateTo As String
        'DateFrom ir DateTo nustatymas
        frmAktas.MonthCalendar1.SelectionStart = Microsoft.VisualBasic.Left(Split(NodeName, " ")(1), Int(Len(Split(NodeName, " ")(1)) / 2))
        OldDateFrom = Microsoft.VisualBasic.Left(Split(NodeName, " ")(1), Int(Len(Split(NodeName, " ")(1)) / 2))
        frmAktas.MonthCalendar1.SelectionEnd = Mid(Split(NodeName, " ")(1), Int(Len(Split(NodeName, " ")(1)) / 2) + 2, 999)
        OldDateTo = Mid(Split(NodeName, " ")(1), Int(Len(Split(NodeName, " ")(1)) / 2) + 2, 999)
        frmAktas.TextBox1.Text = Split(NodeName, " ")(0)
        ' Tag keeps the original act number even after the user edits Text, and the whole-cell
        ' replace in the workbook uses it as the search value.
        frmAktas.TextBox1.Tag = Split(NodeName, " ")(0)
        'Savybių gavimas
        If Dir((Split(MyList.Selection(0).Tag, "|")(0)) & "\properties.dat") <> "" Then
            Dim PropertiesReader As StreamReader = FileIO.FileSystem.OpenTextFileReader(Split(MyList.Selection(0).Tag, "|")(0) & "\properties.dat")
            frmAktas.ComboSudarytojas.Text = PropertiesReader.ReadLine
            frmAktas.TextBoxPastabos.Text = PropertiesReader.ReadLine
            frmAktas.ComboVykdytojas.Text = PropertiesReader.ReadLine
            PropertiesReader.Close()
        End If
        ' Nothing is written unless the dialog returns OK, and frmAktas is closed in both cases.
        If frmAktas.ShowDialog() = DialogResult.OK Then
            Dim ObjectTag As String = MyList.Selection(0).Tag
            Dim Path As String = Split(ObjectTag, "|")(0)
            Dim AktasDir As String
            ' The last space-separated token of the folder path is kept and appended again when
            ' the new folder path is rebuilt. For a path ending in "5 01.02.03-04.05.06 123" the
            ' token is "123".
            Dim NewDateIntStr As String = Split(Path, " ")(UBound(Split(Path, " "), 1))
            Dim KatalogoSarasoPradzios As String = Split(ObjectTag, "|")(1)
            ' The new name takes the same "<number> <from>-<to>" shape that the node text is
            ' parsed from above, so a later edit can parse it again.
            AktasDir = frmAktas.TextBox1.Text & " " & (frmAktas.MonthCalendar1.SelectionStart).ToShortDateString & "-" & (frmAktas.MonthCalendar1.SelectionEnd).ToShortDateString
            'Akto savybių failo įrašymas
            Dim PropertiesWriter As StreamWriter = FileIO.FileSystem.OpenTextFileWriter(Path & "\properties.dat", False)
            PropertiesWriter.WriteLine(frmAktas.ComboSudarytojas.Text)
            PropertiesWriter.WriteLine(frmAktas.TextBoxPastabos.Text)
            PropertiesWriter.WriteLine(frmAktas.ComboVykdytojas.Text)
            PropertiesWriter.Close()
            'Nauju pavadinimu
            RenameNode(MyList.Selection(0), frmAktas.TextBox1.Text, (frmAktas.MonthCalendar1.SelectionStart).ToShortDateString & "-" & (frmAktas.MonthCalendar1.SelectionEnd).ToShortDateString)
            ' Rebuilt the same way as the node's folder. aktas.xls is opened here, so this must
            ' match the folder's name after RenameNode. If it doesn't, Open throws and the catch
            ' below reports the error to the user.
            AktasDir = FileIO.FileSystem.GetParentPath(Path) & "\" & AktasDir & " " & NewDateIntStr
            ' wbTo is a workbook set shared with another form, so access to it is held under
            ' GetLock, and Finally releases the lock even when opening or replacing fails.
            With frmDOCtoDOC.wbTo
                .GetLock()
                Try
                    ' Closing every open workbook first leaves aktas.xls as the active workbook,
                    ' so ActiveWorksheet refers to it.
                    .ActiveWorkbookSet.Workbooks.Close()  'uždarom visas workbookus
                    .ActiveWorkbookSet.Workbooks.Open(AktasDir & "\aktas.xls")  'atidarom naują workbook'ą 
                    Dim r As IRange = .ActiveWorksheet.UsedRange
                    'Data iš(Old:DateFrom - DateTo)
                    r.Replace(OldDateFrom + " - " + OldDateTo, (frmAktas.MonthCalendar1.SelectionStart).ToShortDateString & " - " & (frmAktas.MonthCalendar1.SelectionEnd).ToShortDateString, LookAt.Part, SearchOrder.ByColumns, MatchCase:=False)
                    ' LookAt.Whole changes only cells whose entire content equals the old number,
                    ' so longer values that contain it are left alone.
                    r.Replace(frmAktas.TextBox1.Tag, frmAktas.TextBox1.Text, LookAt.Whole, SearchOrder.ByColumns, MatchCase:=False)  'Akto Nr.
                    .ActiveWorkbook.Save()  'Išsaugom šaltinį
                Catch ex As Exception
                    MsgBox("Klaida atnaujinant akto datas: " & ex.Message, , "Dėmesio!")
                Finally
                    .ReleaseLock()
                End Try
            End With
        End If
        frmAktas.Close()
    End Sub

    Private Sub mnuAktas_Atidaryti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAktas_Atidaryti.Click
        Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim Path As String = MyList.Selection(0).Tag
        Try
            ' estimate.exe gets a single argument in the form "<folder>\aktas.xls|O". The 1 passed
            ' to Shell opens it as a normal, focused window.
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "estimate.exe " & Split(Path, "|")(0) & IO.Path.DirectorySeparatorChar & "aktas.xls" & "|" & "O", 1)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant sąmatos (akto) modulį: " & ex.Message, , "Dėmesio!")
        End Try
    End Sub

    Private Sub mnuAktas_Naujas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuAktas_Naujas.Click
        Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        ' The new act is created under the parent of the selected node, not under the node itself.
        Dim KompleksoNodas As TreeListNode = MyList.Selection(0).ParentNode
        Aktas_New(KompleksoNodas, False)
    End Sub

    Private Sub mnuSarasas_naujas_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSarasas_naujas.Click
        ' The dialog is shown again each time it returns Retry. OK builds the tab and leaves
        ' through Exit Sub, and Cancel falls through to Dispose.
        Do 'kol DialogResult.Retry
            frmSarasas.ShowDialog()
            If frmSarasas.DialogResult = System.Windows.Forms.DialogResult.OK Then
                ' The new page is inserted before the last tab, so the last tab stays last and the
                ' new page ends up at index Count - 2.
                TabControl1.TabPages.Insert(TabControl1.TabPages.Count - 1, frmSarasas.TextBox1.Text)
                Dim t As TabPage = TabControl1.TabPages(TabControl1.TabPages.Count - 2)
                Dim MyList As New DevExpress.XtraTreeList.TreeList
                With MyList
                    .Name = "TreeListView" & TabControl1.TabPages.Count - 1
                    .Dock = DockStyle.Fill
                    ' The list's Tag holds the source that LoadList works from, and the edit
                    ' handler reloads the list only when this value changes.
                    .Tag = frmSarasas.TextBox2.Text
                    .BorderStyle = System.Windows.Forms.BorderStyle.None
                    .ContextMenuStrip = mnuKompleksas
                    .OptionsBehavior.Editable = False
                    .OptionsSelection.EnableAppearanceFocusedCell = False
                    .OptionsView.AutoWidth = False
                    .OptionsView.ShowColumns = False
                    .OptionsView.ShowHorzLines = False
                    .OptionsView.ShowIndicator = False
                    .OptionsView.ShowVertLines = False
                    .Appearance.FocusedRow.BackColor = System.Drawing.Color.LightBlue
                    .Appearance.FocusedRow.BackColor2 = System.Drawing.Color.White
                    ' The same handlers as the designer-made main list are attached, so tree lists
                    ' added at run time respond to the same events.
                    AddHandler .AfterCollapse, AddressOf TreeList_Main_AfterCollapse
                    AddHandler .AfterExpand, AddressOf TreeList_Main_AfterExpand
                    AddHandler .MouseUp, AddressOf TreeList_Main_MouseUp
                    AddHandler .CustomDrawNodeCell, AddressOf TreeList_Main_CustomDrawNodeCell
                    AddHandler .DoubleClick, AddressOf TreeList_Main_DoubleClick
                    AddHandler .KeyDown, AddressOf TreeList_Main_KeyDown
                    AddHandler .AfterFocusNode, AddressOf TreeList_Main_AfterFocusNode
                End With
                t.Controls.Add(MyList)
                LoadList(MyList)
                t.Select()
                ' The tab set is saved straight away so that the new list is kept in the stored
                ' user lists.
                SaveUserLists()
                t = Nothing
                Exit Sub
            End If
        Loop While frmSarasas.DialogResult = System.Windows.Forms.DialogResult.Retry
        If frmSarasas.DialogResult = System.Windows.Forms.DialogResult.Cancel Then
            frmSarasas.Dispose()
        End If
    End Sub

    Private Sub mnuSarasas_pasalinti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSarasas_pasalinti.Click
        frmMessageBox.Label1.Text = "Ar tikrai norite pašalinti sąrašą?"
        frmMessageBox.Label2.Text = "Pašalintas sąrašas NEBUS fiziškai ištrintas"
        frmMessageBox.OK_Button.Text = "Šalinti"
        If frmMessageBox.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
            ' Only the tab page is removed, and the stored list set is then saved without it.
            TabControl1.TabPages.Remove(TabControl1.SelectedTab)
            SaveUserLists()
        End If
    End Sub

    Private Sub mnuSarasas_redaguoti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSarasas_redaguoti.Click
        With frmSarasas
            .TextBox1.Text = TabControl1.SelectedTab.Text
            .TextBox2.Text = GetSelectedList.Tag
            ' The Tag is captured before the dialog opens so that a changed source can be detected
            ' afterwards.
            Dim OldTag As String = .TextBox2.Text
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' A reload happens only when the source changed, so renaming the tab alone keeps
                ' the current tree.
                If OldTag <> .TextBox2.Text Then
                    Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
                    MyList.Tag = .TextBox2.Text
                    LoadList(MyList)
                End If
                If TabControl1.SelectedTab.Text <> .TextBox1.Text Then
                    TabControl1.SelectedTab.Text = .TextBox1.Text
                End If
                SaveUserLists()
            End If
        End With
    End Sub

    Private Sub mnuSarasas_atnaujinti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSarasas_atnaujinti.Click
        LoadList(GetSelectedList())
    End Sub

    ''' <summary>
    ''' A left press records the selected tab as the drag source, and MouseUp later reads it to
    ''' decide whether a move happened.
    ''' </summary>
    Private Sub TabControl1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseDown
        If e.Button = System.Windows.Forms.MouseButtons.Left Then
            If TabControl1.SelectedTab IsNot Nothing Then
                If TabControl1.GetTabRect(TabControl1.SelectedIndex).IsEmpty = False Then
                    _SourceTabPage = TabControl1.SelectedTab
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each tab header's rectangle is hit-tested against the point. Nothing is returned when the
    ''' point is not on any header, for example on the empty strip after the last tab.
    ''' </summary>
    Private Function GetTabPageFromXY(ByVal x As Integer, ByVal y As Integer) As System.Windows.Forms.TabPage
        For i As Integer = 0 To TabControl1.TabPages.Count - 1
            If TabControl1.GetTabRect(i).Contains(x, y) Then
                Return TabControl1.TabPages(i) 'Radom tabpage
            End If
        Next
        Return Nothing
    End Function

    Private Sub TabControl1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseMove
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso _SourceTabPage IsNot Nothing Then
            Dim tp As TabPage = GetTabPageFromXY(e.X, e.Y)
            If tp IsNot Nothing Then
                Dim rect As Rectangle = TabControl1.GetTabRect(TabControl1.TabPages.IndexOf(tp))
                ' The cursor points the way the source would move, comparing the tab under the
                ' mouse with the source's index.
                If TabControl1.TabPages.IndexOf(tp) < TabControl1.TabPages.IndexOf(_SourceTabPage) Then
                    TabControl1.Cursor = Cursors.PanWest
                ElseIf TabControl1.TabPages.IndexOf(tp) > TabControl1.TabPages.IndexOf(_SourceTabPage) Then
                    TabControl1.Cursor = Cursors.PanEast
                Else
                    TabControl1.Cursor = Cursors.Default
                End If
            Else
                Me.Cursor = Cursors.No
            End If
        Else
            Me.Cursor = Cursors.Default
        End If
    End Sub

    Private Sub TabControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TabControl1.MouseUp
        Dim tp As TabPage = GetTabPageFromXY(e.X, e.Y)
        If e.Button = System.Windows.Forms.MouseButtons.Left AndAlso _
            _SourceTabPage IsNot Nothing AndAlso _
            tp IsNot Nothing AndAlso _
            Not tp.Equals(_SourceTabPage) Then
            Dim rect As Rectangle = TabControl1.GetTabRect(TabControl1.TabPages.IndexOf(tp))
            If TabControl1.TabPages.IndexOf(tp) < TabControl1.TabPages.IndexOf(_SourceTabPage) Then
                ' When moving left, the target's index does not change after Remove because it
                ' lies before the source. Inserting at that index therefore puts the source just
                ' before the target, so dragging D onto B in A B C D gives A D B C.
                TabControl1.TabPages.Remove(_SourceTabPage)
                TabControl1.TabPages.Insert(TabControl1.TabPages.IndexOf(tp), _SourceTabPage)
                TabControl1.SelectedTab = _SourceTabPage
                ' TabsReordered records that the tab order has changed.
                TabsReordered = True
            ElseIf TabControl1.TabPages.IndexOf(tp) > TabControl1.TabPages.IndexOf(_SourceTabPage) Then
                TabControl1.TabPages.Remove(_SourceTabPage)
                ' After Remove, a target to the right shifts down by one, so adding 1 puts the
                ' source just after it. For example, dragging B onto D in A B C D gives A C D, D
                ' is at 2, and the result is A C D B. The last (trash) tab always stays last, so
                ' a source dropped on it goes just before it.
                TabControl1.TabPages.Insert(Math.Min(TabControl1.TabPages.IndexOf(tp) + 1, TabControl1.TabPages.Count - 1), _SourceTabPage)
                TabControl1.SelectedTab = _SourceTabPage
                TabsReordered = True
            End If
        End If
        ' The purge menu item is shown only when the mouse is released over the last tab, and a
        ' plain click on that tab counts as well.
        If tp IsNot Nothing AndAlso tp.Equals(TabControl1.TabPages.Item(TabControl1.TabCount - 1)) Then
            mnuSarasas_IsvalytiPilnai.Visible = True
        Else
            mnuSarasas_IsvalytiPilnai.Visible = False
        End If
        ' Clearing the source means a later mouse move with the button held, but with no fresh
        ' press on a tab, is not treated as a drag.
        _SourceTabPage = Nothing 'Reset
        TabControl1.Cursor = Cursors.Default
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' No resizing is done while Loading is set.
        If Loading = False Then
            Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
            Try
                ' The first column gets the list width minus 164, the sum of 99 and 65, which
                ' leaves room for the other columns. A 600-pixel list gives a 436-pixel column,
                ' and any exception here, for example when there are no columns, is ignored.
                MyList.Columns(0).Width = MyList.Width - 99 - 65  'Pirmajam stulpeliui: ilgis -99 - 65(Data) - Kv.m.
            Catch ex As Exception
            End Try
        End If
    End Sub

    Private Sub ButtonEdit1_ButtonPressed(ByVal sender As System.Object, ByVal e As DevExpress.XtraEditors.Controls.ButtonPressedEventArgs) Handles ButtonEdit1.ButtonPressed
        ' A failed search turns the box pink and beeps, and the colour stays until the box loses
        ' focus.
        If Not SearchInLists(sender.text) Then
            ButtonEdit1.BackColor = System.Drawing.Color.LightPink
            Beep()
        End If
    End Sub

    Private Sub ButtonEdit1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEdit1.LostFocus
        ButtonEdit1.ResetBackColor()
    End Sub

    Private Sub PictureBox1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox1.Click
        Try
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "TeamViewerQS.exe", 1)
        Catch ex As Exception
            MsgBox("Klaida bandant paleisti pagalbą internetu: " & ex.Message, , "Dėmesio!")
        End Try
    End Sub

    Private Sub generalCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles generalCopy.Click
        Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        ' Shows the full Tag of the first selected node, path and "|" suffix included.
        MsgBox(MyList.Selection(0).Tag)
    End Sub

    Private Sub mnuVariantai_delete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVariantai_delete.Click
        Dim menuivs As ToolStripMenuItem
        '' retrieve the parentof the menu item
        menuivs = sender
        ' The clicked item's parent ToolStrip carries the Tag and Text that identify the variant,
        ' and they are read late-bound through Object.
        Dim menuitemparent As Object = menuivs.GetCurrentParent
        DeleteVariant(menuitemparent.tag, menuitemparent.text)
    End Sub

    Private Sub mnuVariantai_new_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuVariantai_new.Click
        Dim menuivs As ToolStripMenuItem
        '' retrieve the parent of the menu item
        menuivs = sender
        Dim menuitemparent As Object = menuivs.GetCurrentParent
        VariantNode(menuitemparent.tag)
    End Sub

    Private Sub PictureBox2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox2.Click
        ShowInfoWindow()
    End Sub

    Private Sub ShowInfoWindow()
        ' PictureBox2.Tag toggles between 0 and 1. When it is 0, the info panel is shown and
        ' TabControl1 is shortened to end 12 pixels below the panel's top; otherwise the panel is
        ' hidden and the tabs extend to just above PictureBox2.
        If PictureBox2.Tag = 0 Then
            GroupBox1.Visible = True
            TabControl1.Height = GroupBox1.Top + 12
        Else
            GroupBox1.Visible = False
            TabControl1.Height = PictureBox2.Top - 2
        End If
        PictureBox2.Tag = 1 - PictureBox2.Tag
        ' The setting becomes True exactly when the panel is now shown, because Tag has already
        ' been flipped to 1 by this point.
        My.Settings.InfoWindow = PictureBox2.Tag = 1
    End Sub

    Private Sub mnuSarasas_IsvalytiPilnai_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSarasas_IsvalytiPilnai.Click
        Try
            Dim Arch As ZipFile = New ZipFile
            ' The whole trash folder is zipped into a TEMP folder beside it. The archive name is
            ' built from the year, month, day, hour, minute and second joined without padding.
            Arch.AddDirectory(TreeList_Trash.Tag)
            Arch.Save(FileIO.FileSystem.GetParentPath(TreeList_Trash.Tag) & "\TEMP\trash" & Now.Year & Now.Month & Now.Day & Now.Hour & Now.Minute & Now.Second & ".zip")
            ' The folder is deleted only after Save returns, so a failed archive raises before
            ' anything is removed.
            FileIO.FileSystem.DeleteDirectory(TreeList_Trash.Tag, FileIO.DeleteDirectoryOption.DeleteAllContents)
            FileIO.FileSystem.CreateDirectory(TreeList_Trash.Tag)
            ' The trash folder is rebuilt with two nested subfolders that share the same name, and
            ' the list is then reloaded from the emptied folder.
            FileIO.FileSystem.CreateDirectory(TreeList_Trash.Tag & "\S Bendras -=1ae")
            FileIO.FileSystem.CreateDirectory(TreeList_Trash.Tag & "\S Bendras -=1ae\S Bendras -=1ae")
            LoadList(TreeList_Trash)
        Catch ex As Exception
            MsgBox("Klaida valant šiukšliadėžę: " & ex.Message)
        End Try
    End Sub

    Private Sub ButtonEdit1_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEdit1.EditValueChanged

    End Sub

    Private Sub ProgressBarControl1_CustomDisplayText(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.CustomDisplayTextEventArgs) Handles ProgressBarControl1.CustomDisplayText
        ' The bar shows the percentage, followed on a second line by the text stored in its Tag.
        e.DisplayText = ProgressBarControl1.EditValue & "%" & vbLf & "(nuo " & ProgressBarControl1.Tag & ")"
    End Sub

    Private Sub mnuObjektine_Atidaryti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuObjektine_Atidaryti.Click
        Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim Path As String = MyList.FocusedNode.Tag
        Try
            ' This handler, unlike the act handlers, uses the focused node rather than the first
            ' selected one to find the folder for objektine.xls.
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "objectestimate.exe " & Split(Path, "|")(0) & IO.Path.DirectorySeparatorChar & "objektine.xls", 1)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant objektinės modulį: " & ex.Message, , "Dėmesio!")
        End Try
    End Sub

    Private Sub mnuSuvestine_Atidaryti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSuvestine_Atidaryti.Click
        Dim MyList As DevExpress.XtraTreeList.TreeList = GetSelectedList()
        Dim Path As String = MyList.FocusedNode.Tag
        Try
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "complexestimate.exe " & Split(Path, "|")(0) & IO.Path.DirectorySeparatorChar & "suvestine.xls", 1)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant suvestinės modulį: " & ex.Message, , "Dėmesio!")
        End Try
    End Sub

    Private Sub mnuSuvestine_Pasalinti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSuvestine_Pasalinti.Click
        ' Removing a summary reuses the object-removal handler by clicking that menu item in code,
        ' so both share the same logic.
        mnuObjektas_Pasalinti.PerformClick()
    End Sub

    Private Sub mnuObjektine_Pasalinti_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuObjektine_Pasalinti.Click
        ' Removing an object estimate likewise runs the estimate-removal handler.
        mnuSamata_Pasalinti.PerformClick()
    End Sub

    Private Sub TreeList_Main_BeforeCollapse(ByVal sender As Object, ByVal e As DevExpress.XtraTreeList.BeforeCollapseEventArgs) Handles TreeList_Main.BeforeCollapse
        If Not Loading Then
            ' When TikrintiBusena is set, any file matching *.1.xls anywhere under the node's
            ' folder blocks the collapse and shows a warning. When it is not set, CanCollapse is
            ' left at its default.
            If TikrintiBusena Then
                Dim files As ObjectModel.ReadOnlyCollection(Of String)
                Dim Path As String = Split(e.Node.Tag, "|")(0)
                files = FileIO.FileSystem.GetFiles(Path, FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
                If files.Count > 0 Then
                    MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical, Nothing)
                    e.CanCollapse = False
                Else
                    e.CanCollapse = True
                End If
            End If
        End If
    End Sub
End Class
