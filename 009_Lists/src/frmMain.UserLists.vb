' Keeps the user's tabbed lists in sync with a per-user XML file and handles the form's startup
' and shutdown. frmMain_Load takes the user name from the command line, sets up the window and
' skin, and shows or hides menu items depending on config files next to the executable.
' LoadUserLists uses that user name to find the lists file. For each element it fills the main
' tree, the trash tree or a newly created tab tree, then sets the success flag. SaveUserLists
' writes the tabs back in their current order, and only after a successful load; the closing
' handler calls it when TabsReordered is set and stores window and selection state in My.Settings.
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.IO
Imports System.Threading
Imports System.Globalization
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList
Imports System.Xml

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each tab becomes one element whose Folder attribute comes from its tree's Tag. Because the
    ''' flag is set only at the end of LoadUserLists, an exception during loading keeps this method
    ''' from overwriting the file with a partial set of tabs.
    ''' </summary>
    Private Sub SaveUserLists()
        If Not UserlistsLoadedSuccessfully Then Exit Sub
        Dim settings As New XmlWriterSettings()
        settings.Indent = True
        settings.IndentChars = ("    ")
        ' XmlWriter.Create replaces any existing lists.xml, so the file always mirrors the current
        ' tab order.
        Using writer As XmlWriter = XmlWriter.Create(UserFolder & "lists.xml", settings)
            writer.WriteStartElement("Lists")
            For Each tab As TabPage In TabControl1.TabPages
                If tab.name = "TabPage1" Then
                    writer.WriteStartElement("MainList")
                    writer.WriteAttributeString("Name", tab.text)
                    writer.WriteAttributeString("Folder", CType(TreeList_Main.Tag, String))
                    writer.WriteEndElement()
                ElseIf tab.name = "TabPage2" Then
                    writer.WriteStartElement("TrashList")
                    writer.WriteAttributeString("Name", tab.text)
                    writer.WriteAttributeString("Folder", CType(TreeList_Trash.Tag, String))
                    writer.WriteEndElement()
                Else
                    ' The element name carries the tab's TabIndex, for example "List3".
                    ' LoadUserLists treats every element other than Lists, MainList and TrashList
                    ' as an extra list, so this number is never read back.
                    writer.WriteStartElement("List" & tab.tabindex)
                    writer.WriteAttributeString("Name", tab.text)
                    ' The first control of an extra tab is the TreeList that LoadUserLists adds to
                    ' it, and its Tag holds the folder.
                    writer.WriteAttributeString("Folder", tab.controls(0).Tag)
                    writer.WriteEndElement()
                End If
            Next
            writer.WriteEndElement()
            writer.Flush()
        End Using
    End Sub

    ''' <summary>
    ''' Reads lists.xml element by element. MainList and TrashList fill the two designer trees, and
    ''' every other non-root element gets its own new tab and TreeList, each loaded through
    ''' Sarasas.LoadList.
    ''' </summary>
    Private Sub LoadUserLists()
        ' These values are overwritten only when an element has attributes, so an element without
        ' attributes reuses the previous element's name and folder.
        Dim tabname As String = "Sąrašas"
        Dim folder As String = ""
        Dim mainlistfound As Boolean = False
        Sarasas.TopNodeCounter = 0

        Me.Refresh()
        ' The user folder is Users\<UserName>\ beside the startup directory; for example, a
        ' startup path C:\App\bin and user U give C:\App\Users\U\.
        UserFolder = Directory.GetParent(Application.StartupPath).FullName & "\Users\" & UserName & "\"
        If UserFolder <> "" Then

            Dim listReader As XmlReader
            ' With a null XmlResolver, external resources such as DTDs referenced by the file are
            ' not fetched.
            listReader = New XmlTextReader(UserFolder & "lists.xml") With {.XmlResolver = Nothing}
            Try

            While listReader.Read()
                If listReader.NodeType = XmlNodeType.Element Then
                    If listReader.AttributeCount > 0 Then
                        tabname = listReader.GetAttribute("Name")
                        folder = listReader.GetAttribute("Folder")
                    End If
                    ' Set the Tag before LoadList so the folder is on the tree when it loads.
                    If listReader.Name = "MainList" Then
                        TreeList_Main.Tag = folder
                        Sarasas.LoadList(TreeList_Main)
                        Dim tab As TabPage = TreeList_Main.Parent
                        ' The tooltip shows node counts for tree levels 0, 1 and 2.
                        tab.ToolTipText = "Kompleksų: " & Sarasas.GetNodeCountAtLevel(0, TreeList_Main) & vbLf & _
                            "Objektų: " & Sarasas.GetNodeCountAtLevel(1, TreeList_Main) & vbLf & _
                            "Sąmatų: " & Sarasas.GetNodeCountAtLevel(2, TreeList_Main)
                        mainlistfound = True
                    ElseIf listReader.Name = "TrashList" Then
                        TreeList_Trash.Tag = folder
                        Sarasas.LoadList(TreeList_Trash)
                        TrashFolder = folder
                        Dim tab As TabPage = TreeList_Trash.Parent
                        tab.ToolTipText = "Kompleksų: " & Sarasas.GetNodeCountAtLevel(0, TreeList_Trash) & vbLf & _
                            "Objektų: " & Sarasas.GetNodeCountAtLevel(1, TreeList_Trash) & vbLf & _
                            "Sąmatų: " & Sarasas.GetNodeCountAtLevel(2, TreeList_Trash)
                        ' These four handlers are also attached in frmMain_Load, so removing them
                        ' first keeps them from firing twice. Removing a handler that isn't
                        ' attached does nothing. The last three are attached only here.
                        RemoveHandler TreeList_Trash.AfterCollapse, AddressOf TreeList_Main_AfterCollapse
                        RemoveHandler TreeList_Trash.AfterExpand, AddressOf TreeList_Main_AfterExpand
                        RemoveHandler TreeList_Trash.MouseUp, AddressOf TreeList_Main_MouseUp
                        RemoveHandler TreeList_Trash.CustomDrawNodeCell, AddressOf TreeList_Main_CustomDrawNodeCell
                        AddHandler TreeList_Trash.AfterCollapse, AddressOf TreeList_Main_AfterCollapse
                        AddHandler TreeList_Trash.AfterExpand, AddressOf TreeList_Main_AfterExpand
                        AddHandler TreeList_Trash.MouseUp, AddressOf TreeList_Main_MouseUp
                        AddHandler TreeList_Trash.CustomDrawNodeCell, AddressOf TreeList_Main_CustomDrawNodeCell
                        AddHandler TreeList_Trash.DoubleClick, AddressOf TreeList_Main_DoubleClick
                        AddHandler TreeList_Trash.KeyDown, AddressOf TreeList_Main_KeyDown
                        AddHandler TreeList_Trash.AfterFocusNode, AddressOf TreeList_Main_AfterFocusNode
                    Else
                        ' The root element and the DEMO user never produce extra tabs.
                        If listReader.Name = "Lists" Or UserName = "DEMO" Then Continue While
                        ' The new tab goes before the last page, or before the second-to-last
                        ' until MainList has been seen. With two pages and MainList already read,
                        ' index 1 places it between the two; before MainList, index 0 places it
                        ' first.
                        Dim tabindex As Integer = TabControl1.TabPages.Count - 1
                        If Not mainlistfound Then tabindex = TabControl1.TabPages.Count - 2
                        TabControl1.TabPages.Insert(tabindex, tabname)
                        Me.Refresh()
                        With TabControl1.TabPages.Item(tabindex)
                            Dim Tree As New DevExpress.XtraTreeList.TreeList()
                            With Tree
                                ' The name uses the insertion index, so it need not match the
                                ' TabIndex later written by SaveUserLists.
                                .Name = "TreeList" & tabindex
                                .Dock = DockStyle.Fill
                                .Tag = folder
                                .BorderStyle = DevExpress.XtraEditors.Controls.BorderStyles.NoBorder
                                ' The tree shares the main list's context menu and event handlers,
                                ' so every list behaves the same way.
                                .ContextMenuStrip = mnuKompleksas
                                .OptionsBehavior.Editable = False
                                .OptionsBehavior.AllowExpandOnDblClick = False
                                .OptionsBehavior.AllowIncrementalSearch = True
                                .OptionsBehavior.ExpandNodesOnIncrementalSearch = True
                                .OptionsSelection.EnableAppearanceFocusedCell = False
                                .OptionsView.AutoWidth = False
                                .OptionsView.ShowColumns = False
                                .OptionsView.ShowHorzLines = False
                                .OptionsView.ShowIndicator = False
                                .OptionsView.ShowVertLines = False
                                .Appearance.FocusedRow.BackColor = Color.LightBlue
                                .Appearance.FocusedRow.BackColor2 = Color.White
                                AddHandler .AfterCollapse, AddressOf TreeList_Main_AfterCollapse
                                AddHandler .AfterExpand, AddressOf TreeList_Main_AfterExpand
                                AddHandler .MouseUp, AddressOf TreeList_Main_MouseUp
                                AddHandler .CustomDrawNodeCell, AddressOf TreeList_Main_CustomDrawNodeCell
                                AddHandler .DoubleClick, AddressOf TreeList_Main_DoubleClick
                                AddHandler .KeyDown, AddressOf TreeList_Main_KeyDown
                                AddHandler .AfterFocusNode, AddressOf TreeList_Main_AfterFocusNode
                            End With
                            .Controls.Add(Tree)
                            ' The tree is added to the tab before loading, so Tree.Parent below
                            ' resolves to the new tab.
                            Sarasas.LoadList(Tree)
                            Dim tab As TabPage = Tree.Parent
                            tab.ToolTipText = "Kompleksų: " & Sarasas.GetNodeCountAtLevel(0, Tree) & vbLf & _
                                  "Objektų: " & Sarasas.GetNodeCountAtLevel(1, Tree) & vbLf & _
                                  "Sąmatų: " & Sarasas.GetNodeCountAtLevel(2, Tree)
                        End With
                    End If
                End If
            End While
            Finally
                ' The reader is closed even when parsing throws. The exception still propagates,
                ' so the success flag below is not set.
                listReader.Close()
            End Try
        End If
        ' Reached only when the whole file was read without an exception; this gates
        ' SaveUserLists.
        UserlistsLoadedSuccessfully = True
    End Sub

    Private Sub frmMain_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Dim TopNodeCounter As Int64 = 0

        ' Counts top-level nodes through late binding on each page's first control, which assumes
        ' that control is a tree.
        For Each page In TabControl1.TabPages
            TopNodeCounter += page.controls(0).nodes.count
        Next

        ' The lists file is rewritten only when the tab order changed.
        If TabsReordered Then SaveUserLists()
        With My.Settings
            .LastCountOfTopNodes = TopNodeCounter
            ' Geometry is skipped while minimized, so the next start does not restore a minimized
            ' position and size.
            If Me.WindowState <> FormWindowState.Minimized Then
                .FormTop = Me.Top
                .FormLeft = Me.Left
                .FormWidth = Me.Width
                .FormHeight = Me.Height
            End If
            .ActiveTab = TabControl1.SelectedIndex
            ' If getting the selected list, its top row or its first selected node throws, the
            ' empty Catch leaves these two settings at their previous values.
            Try
                Dim lst = Sarasas.GetSelectedList
                .TopVisibleRow = lst.TopVisibleNodeIndex
                .ActiveListRow = lst.Selection(0).Id
            Catch ex As Exception

            End Try
        End With

    End Sub

    Private Sub frmMain_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Shows each key character typed while the form receives key presses.
        MsgBox(e.KeyChar)
    End Sub

    Private Sub frmMain_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Color.DarkGray
            ' Negative margins ask DWM to extend the frame over the whole client area. A nonzero
            ' return is a failed HRESULT, and then the transparency key is cleared.
            Dim frameMargins As MARGINS = New MARGINS
            frameMargins.LeftWidth = -1
            frameMargins.RightWidth = -1
            frameMargins.TopHeight = -1
            frameMargins.Buttomheight = -1
            Dim retVal As Integer = DwmExtendFrameIntoClientArea(Me.Handle, frameMargins)
            If retVal <> 0 Then Me.TransparencyKey = Color.Empty
        Catch ex As Exception
            ' An exception here, for example when the DWM call cannot be made, ends the
            ' application after the message.
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        Application.EnableVisualStyles()
        DefaultLookAndFeel1.LookAndFeel.SetSkinStyle("Seven Classic")
        ' A saved width of zero means no geometry has been stored yet, so the designer bounds
        ' stay.
        If My.Settings.FormWidth > 0 Then
            Me.Left = My.Settings.FormLeft
            Me.Top = My.Settings.FormTop
            Me.Width = My.Settings.FormWidth
            Me.Height = My.Settings.FormHeight
        End If
        Dim cultureName As String = System.Threading.Thread.CurrentThread.CurrentCulture.Name
        Dim ci As System.Globalization.CultureInfo = New System.Globalization.CultureInfo(cultureName)
        ' Only warns; execution continues when the decimal separator is not a comma.
        If ci.NumberFormat.NumberDecimalSeparator <> "," Then
            MsgBox("Regioninės nuostatos neatitinka standartinių lietuviškų!", MsgBoxStyle.Exclamation, "Dėmesio!")
        End If
        Dim args As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Application.CommandLineArgs
        ' Without arguments the form closes. Otherwise the arguments are joined with spaces; for
        ' example, "A" and "B" give " A B", which is trimmed to "A B".
        If args.Count = 0 Then
            Me.Close()
        Else
            For Each s As String In args
                UserName = UserName & " " & s
            Next
            UserName = Trim(UserName)
        End If
        Me.Text = Me.Text & UserName
        ' The trash tree gets only these four shared handlers here; LoadUserLists adds the others.
        With TreeList_Trash
            .Appearance.FocusedRow.BackColor = Color.LightBlue
            .Appearance.FocusedRow.BackColor2 = Color.White
            AddHandler .AfterCollapse, AddressOf TreeList_Main_AfterCollapse
            AddHandler .AfterExpand, AddressOf TreeList_Main_AfterExpand
            AddHandler .MouseUp, AddressOf TreeList_Main_MouseUp
            AddHandler .CustomDrawNodeCell, AddressOf TreeList_Main_CustomDrawNodeCell
        End With
        If My.Settings.InfoWindow Then Call ShowInfoWindow()
        ' Patikrinti ar yra netikrintibusenos.cfg
        If FileExists(GetParentPath(Application.ExecutablePath) & "\netikrintibusenos.cfg") Then TikrintiBusena = False
        ' The template is looked up two directory levels above the executable, in a Templates
        ' folder.
        If FileExists(GetParentPath(GetParentPath(Application.ExecutablePath)) & "\Templates\Sankaup.Grista.xls") Then
            mnuSamata_GRISTOSSankaupinis.Visible = True
        Else
            mnuSamata_GRISTOSSankaupinis.Visible = False
        End If
        If FileExists(GetParentPath(Application.ExecutablePath) & "\iPVS.cfg") Then
            ' Only the first line of the file is used, with CR removed; for example, "Name"
            ' followed by CRLF and more text gives "Name", which becomes the caption of both menu
            ' items.
            Dim buffer As String = My.Computer.FileSystem.ReadAllText(GetParentPath(Application.ExecutablePath) & "\iPVS.cfg", System.Text.Encoding.UTF8)
            Dim buf2 As String = Replace(Split(buffer, vbLf)(0), vbCr, "")
            mnuSamata_iPVS.Text = buf2
            mnuSamata_iPVS.Visible = True
            mnuAktas_iPVS.Text = buf2
            mnuAktas_iPVS.Visible = True
        Else
            mnuSamata_iPVS.Visible = False
            mnuAktas_iPVS.Visible = False
        End If
    End Sub

End Class
