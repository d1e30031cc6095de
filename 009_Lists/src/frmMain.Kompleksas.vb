' Handles the main form's window events and the context-menu commands for complex nodes in the
' tree lists. Resizing and first showing fit each page's first column to its list and restore the
' saved tab, scroll row and selected node. Each menu handler works on the first selected node of
' the list from Sarasas.GetSelectedList; that node's Tag holds the complex's folder. The handlers
' edit, copy, move or delete folders on disk, then rename, load or remove nodes through Sarasas.
' Remembering and pasting share Sarasas.KCopy and the Cutted flag, and Sarasas.Loading is set True
' around bulk node loads.
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTreeList.Nodes

Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region "Prisitaikymas prie lango dydžio"
    ''' <summary>
    ''' Each tab page's first control is taken to be a tree list, accessed late-bound. Its first
    ''' column gets the control width minus 164, so a 600-pixel list gets a 436-pixel column.
    ''' </summary>
    Private Sub frmMain_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        For Each i In TabControl1.TabPages
            i.Controls(0).Columns(0).Width = i.Controls(0).Width - 99 - 65
        Next
        Me.Refresh()
    End Sub

    Private Sub frmMain_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Sarasas.Loading is True only while LoadUserLists runs and is reset before the saved
        ' selection is restored.
        Me.UseWaitCursor = True
        Sarasas.Loading = True
        LoadUserLists()
        Sarasas.Loading = False
        TabControl1.SelectTab(My.Settings.ActiveTab)
        ' If restoring the saved scroll row or node fails, for example because no node has the
        ' saved ID, the error is ignored and the form still opens.
        Try
            With Sarasas.GetSelectedList()
                .Select()
                .TopVisibleNodeIndex = My.Settings.TopVisibleRow
                .FindNodeByID(My.Settings.ActiveListRow).Selected = True
            End With
        Catch ex As Exception
        End Try
        For Each Page In TabControl1.TabPages
            ' Each page has its own Try, so a page whose first control lacks columns does not stop
            ' the other pages from being sized.
            Try
                Page.Controls(0).Columns(0).Width = Page.Controls(0).Width - 99 - 65
            Catch ex As Exception
            End Try
        Next
        Me.UseWaitCursor = False
    End Sub
#End Region

#Region "Sąrašo lapų paaruiniams veiksmams"
    Private Sub mnuKompleksas_redaguoti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_redaguoti.Click
        Dim list As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        ' The node's first column text is split at its first space: the part before it goes to
        ' TextBox1 and the rest to TextBox2.
        Dim objname As String = list.Selection(0).GetValue(0)
        Dim MsgString As String = ""
        ' Any file matching *.1.xls anywhere below the complex folder blocks the edit; only the
        ' folder part of the Tag, before the first "|", is searched.
        If TikrintiBusena Then 'Patikrinti ar suskleidimas negaudojamas kakoje nors sąmatoje. Jei taip uždrausti.
            Dim Path As String = list.Selection(0).Tag
            If InStr(Path, "|") > 0 Then Path = Split(Path, "|")(0)
            Dim Result As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(Path, FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If Result.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If
        With My.Forms.frmKompleksas
            .TextBox1.Text = Split(objname, " ")(0)
            ' If the name has no space, InStr returns 0, Mid starts at 1 and TextBox2 gets the
            ' whole text.
            .TextBox2.Text = Mid(objname, InStr(objname, " ") + 1, 999)
            ' The Tags keep the original code and name so the dialog can compare them with the
            ' edited values.
            .TextBox2.Tag = .TextBox2.Text
            .Label1.Tag = list.Tag
            .TextBox1.Tag = .TextBox1.Text
            Sarasas.LoadComboList(.ComboUzsakovas, "uzsakovai.dat")
            Sarasas.LoadComboList(.ComboRangovas, "rangovai.dat")
            Sarasas.LoadComboList(.ComboSutartis, "sutartys.dat")
            Sarasas.LoadComboList(.ComboVadovas, "vadovai.dat")
            ' properties.dat holds, one per line, the customer, contractor, contract, manager and
            ' notes, plus an optional sixth line with the full name.
            If Dir(Split(list.Selection(0).Tag, "|")(0) & "\properties.dat") <> "" Then
                Dim Reader As System.IO.StreamReader = FileIO.FileSystem.OpenTextFileReader(Split(list.Selection(0).Tag, "|")(0) & "\properties.dat")
                .ComboUzsakovas.Text = Reader.ReadLine
                .ComboRangovas.Text = Reader.ReadLine
                .ComboSutartis.Text = Reader.ReadLine
                .ComboVadovas.Text = Reader.ReadLine
                .TextBoxPastabos.Text = Reader.ReadLine
                If Not Reader.EndOfStream Then
                    MsgString = Reader.ReadLine
                End If
                Reader.Close()
            End If
            ' A stored sixth line is the untruncated name and replaces the shortened text shown in
            ' the tree.
            If MsgString <> "" Then .TextBox2.Text = MsgString
            If .ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                ' A name longer than MaxNameLen is saved whole as the sixth line, and the node
                ' shows it cut off plus "...". If MaxNameLen were 20, a 30-character name would be
                ' written to the file in full and displayed as 20 characters and "...".
                If Len(.TextBox2.Text) > Sarasas.MaxNameLen Then
                    MsgString = .TextBox2.Text
                    .TextBox2.Text = Microsoft.VisualBasic.Left(.TextBox2.Text, Sarasas.MaxNameLen) & "..."
                Else
                    MsgString = ""
                End If
                ' The file is overwritten, not appended, so a name that is no longer too long
                ' loses its sixth line.
                Dim Writer As System.IO.StreamWriter = FileIO.FileSystem.OpenTextFileWriter(Split(list.Selection(0).Tag, "|")(0) & "\properties.dat", False)
                Writer.WriteLine(.ComboUzsakovas.Text)
                Writer.WriteLine(.ComboRangovas.Text)
                Writer.WriteLine(.ComboSutartis.Text)
                Writer.WriteLine(.ComboVadovas.Text)
                Writer.WriteLine(.TextBoxPastabos.Text)
                If MsgString <> "" Then Writer.WriteLine(MsgString)
                Writer.Close()
                Sarasas.RenameNode(list.Selection(0), .TextBox1.Text, .TextBox2.Text)
            End If
            .Close()
        End With
    End Sub

    Private Sub mnuKompleksas_naujas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_naujas.Click
        Dim List As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Sarasas.Kompleksas_New(List)
    End Sub

    Private Sub mnuKompleksas_NaujasObjektas_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_NaujasObjektas.Click
        Dim List As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Sarasas.Objektas_New(List.Selection(0))
    End Sub

    Private Sub mnuKompleksas_suvestine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_suvestine.Click
        Dim ListView As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Dim NewItem As Boolean = True

        ' If the complex already has a summary child, the external module is started on that
        ' child's suvestine.xls, minimized; otherwise a new summary node is created.
        If ListView.Selection(0).HasChildren Then
            For Each Node As TreeListNode In ListView.Selection(0).Nodes
                If Node.GetDisplayText(0) = "Kompleksinė suvestinė sąmata" Then
                    Try
                        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "complexestimate.exe " & Split(Node.Tag, "|")(0) & IO.Path.DirectorySeparatorChar & "suvestine.xls", AppWinStyle.MinimizedFocus)
                        Exit Sub
                    Catch ex As Exception
                        MsgBox("Klaida paleidžiant suvestinės modulį: " & ex.Message, vbOKOnly, "Dėmesio!")
                        Exit Sub
                    End Try
                End If
            Next
        End If
        Sarasas.Suvestine_New(ListView.Selection(0))
    End Sub

    Private Sub mnuKompleksas_variantai_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_variantai.Click
        Dim List As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        ' Same folder check as in editing: any *.1.xls below the complex folder blocks the change.
        If TikrintiBusena Then 'Patikrinti ar suskleidimas negaudojamas kakoje nors sąmatoje. Jei taip uždrausti.
            Dim Path As String = List.Selection(0).Tag
            If InStr(Path, "|") > 0 Then Path = Split(Path, "|")(0)
            Dim Result As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetFiles(Path, FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If Result.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical)
                Exit Sub
            End If
        End If
        Sarasas.VariantNode(List.Selection(0))
    End Sub

    Private Sub mnuKompleksas_isiminti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_isiminti.Click
        Dim List As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
        Sarasas.KCopy = List.Selection(0).Clone
        ' Clearing Cutted makes the next paste copy the folders instead of moving them.
        Cutted = False
    End Sub

    Private Sub mnuKompleksas_iterpti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_iterpti.Click
        ' With no complex remembered, the paste is passed on to the object paste command if an
        ' object was remembered.
        If IsNothing(Sarasas.KCopy) Then
            If IsNothing(Sarasas.OCopy) Then
                MsgBox("Niekas neįsiminta!", vbOKOnly, "Dėmesio!")
            Else
                mnuObjektas_iterpti.PerformClick()
            End If
            Exit Sub
        End If
        Dim NewFolder As String
        Dim Path As String
        Dim Directories As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim NewFolderIndex As Integer
        Dim NewFolderName As String
        ' OldNodeName is the code, the copied node's text before its first space.
        Dim OldNodeName As String = Split(CStr(Sarasas.KCopy.GetValue(0)), " ")(0)
        Dim List As DevExpress.XtraTreeList.TreeList
        Dim DirName As String = ""
        Dim ObjectName As String = CStr(Sarasas.KCopy.GetValue(0))
        ' ComplexName is built from the last path segment of the copied Tag: the part after its
        ' first space and before " -=", trimmed.
        Dim ComplexName As String = Split(CStr(Sarasas.KCopy.Tag), IO.Path.DirectorySeparatorChar)(UBound(Split(CStr(Sarasas.KCopy.Tag), IO.Path.DirectorySeparatorChar)))
        ComplexName = Mid(ComplexName, InStr(ComplexName, " ") + 1, 999)
        ComplexName = Trim(Split(ComplexName, " -=")(0))
        ' Path is the copied folder's parent, where every variant folder of the same code and name
        ' is looked for.
        Path = Microsoft.VisualBasic.Left(Sarasas.KCopy.Tag, InStrRev(Sarasas.KCopy.Tag, IO.Path.DirectorySeparatorChar) - 1)

        List = Sarasas.GetSelectedList()
        ' The target list's Tag is joined directly with folder names, so it must end with a
        ' separator.
        NewFolder = List.Tag
        'Jei jau yra identiškas aplankas, pridedamas numeris
        Directories = My.Computer.FileSystem.GetDirectories(NewFolder, FileIO.SearchOption.SearchTopLevelOnly, OldNodeName & "-* " & ComplexName & " -=*")
        ' The highest numeric suffix among existing "code-N name" folders is found, and the next
        ' number is used. With "A12-1" and "A12-3" present the trailer is "-4"; with none, the
        ' index becomes 0 and the trailer stays "-1".
        NewFolderIndex = -1
        For Each CodeDir In Directories
            DirName = Mid(CodeDir, InStrRev(CodeDir, IO.Path.DirectorySeparatorChar) + 1, 999)
            NewFolderName = Split(DirName, " ")(0)
            NewFolderName = Split(NewFolderName, "-")(UBound(Split(NewFolderName, "-")))
            If Val(NewFolderName) > NewFolderIndex Then NewFolderIndex = Val(NewFolderName)
        Next
        NewFolderIndex = NewFolderIndex + 1

        'Gaunamas naujas objekto pavadinimas
        Dim Trailer = "-1"
        If NewFolderIndex > 0 Then Trailer = "-" & NewFolderIndex.ToString
        'Kopijuojami SĄMATŲ aplankai
        Directories = My.Computer.FileSystem.GetDirectories(Path, FileIO.SearchOption.SearchTopLevelOnly, OldNodeName & " " & ComplexName & " -=*")
        DirName = NewFolder
        ' Cutted is captured first because it is reset after the first deletion, and later variant
        ' folders must still be deleted.
        Dim WasCut As Boolean = Cutted
        For Each CodeDir In Directories
            ComplexName = Mid(CodeDir, InStrRev(CodeDir, IO.Path.DirectorySeparatorChar) + 1, 999) 'Objekto katalogas sąmatoje
            ComplexName = Mid(ComplexName, InStr(ComplexName, " ") + 1, 999)
            Try
                Dim SourceDirectory As String = CodeDir
                ' Each variant folder is copied as "code-trailer name -=suffix" into the target
                ' folder.
                FileIO.FileSystem.CopyDirectory(SourceDirectory, DirName & OldNodeName & Trailer & " " & ComplexName)
                If WasCut Then
                    FileIO.FileSystem.DeleteDirectory(CodeDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Cutted = False
                End If
            Catch ex As Exception
                ' If the copy throws, the name is shortened once and the copy retried; a second
                ' failure propagates out of the handler.
                ComplexName = ShortenName(ComplexName)
                Dim SourceDirectory As String = CodeDir
                FileIO.FileSystem.CopyDirectory(SourceDirectory, DirName & OldNodeName & Trailer & " " & ComplexName)
                If WasCut Then
                    FileIO.FileSystem.DeleteDirectory(CodeDir, FileIO.DeleteDirectoryOption.DeleteAllContents)
                    Cutted = False
                End If
            Finally
            End Try
        Next
        Try
            ' The " -=" suffix is stripped; if there is none, Left gets a negative length and
            ' throws, and the name is kept as is.
            ComplexName = Microsoft.VisualBasic.Left(ComplexName, InStr(ComplexName, " -=") - 1)
        Catch ex As Exception
        End Try
        Sarasas.Loading = True
        ' Only the pasted folder whose suffix matches ?a? is loaded as a node.
        Directories = My.Computer.FileSystem.GetDirectories(DirName, FileIO.SearchOption.SearchTopLevelOnly, OldNodeName & Trailer & " " & ComplexName & " -=?a?")
        For Each CodeDir In Directories
            Sarasas.LoadKompleksas_DEVX(List, CodeDir)
        Next
        Sarasas.Loading = False
    End Sub

    ''' <summary>
    ''' Halves the text before "... -=" and keeps the part after its first occurrence, so "Long
    ''' object name... -=xay" becomes "Long obj... -=xay". Text without "... -=" comes back
    ''' unchanged.
    ''' </summary>
    Public Function ShortenName(ByVal s As String)
        If InStr(s, "... -=") > 0 Then
            Dim SplitStr() As String = Split(s, "... -=")
            Return Microsoft.VisualBasic.Left(SplitStr(0), Int(Len(SplitStr(0)) / 2)) & "... -=" & SplitStr(1)
        Else
            Return s
        End If
    End Function

    Private Sub mnuKompleksas_pasalint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKompleksas_Pasalint.Click
        frmMessageBox.Label1.Text = "Ar tikrai norite pašalinti kompleksą?"
        frmMessageBox.Label2.Text = "Pašalintas kompleksas bus perkeltas į šiukšliadėžę"
        frmMessageBox.OK_Button.Text = "Šalinti"
        ' Abort is the default, so when the dialog is skipped only Pasalinti_DontAsk lets the
        ' removal go ahead.
        Dim response As Windows.Forms.DialogResult = DialogResult.Abort
        If Not Me.Pasalinti_DontAsk Then
            response = frmMessageBox.ShowDialog()
        End If
        If response = Windows.Forms.DialogResult.OK Or Me.Pasalinti_DontAsk Then
            Dim list As DevExpress.XtraTreeList.TreeList = Sarasas.GetSelectedList()
            Dim FolderName As String = Microsoft.VisualBasic.Left(list.Selection(0).Tag, InStrRev(list.Selection(0).Tag, IO.Path.DirectorySeparatorChar))
            Dim DirName As String = Mid(list.Selection(0).Tag, InStrRev(list.Selection(0).Tag, IO.Path.DirectorySeparatorChar) + 1, 999)
            ' The folder name must contain " -="; the name before it is used to match every
            ' variant folder of the complex.
            Dim NodeName As String = Microsoft.VisualBasic.Left(DirName, InStr(DirName, " -=") - 1)
            Dim NodesDirectories As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
            Dim SearchDirectory As String = FolderName
            Dim NewName As String = ""
            Dim Failed As Boolean = False
            NodesDirectories = My.Computer.FileSystem.GetDirectories(SearchDirectory, FileIO.SearchOption.SearchTopLevelOnly, NodeName & " -=*")
            For Each NodeDir In NodesDirectories
                NodeName = Mid(NodeDir, InStrRev(NodeDir, IO.Path.DirectorySeparatorChar) + 1, 999)
                ' If the name is already in TrashFolder, "-N" is inserted after the first word,
                ' with N counting up from 1 until the name is free. For example "K7 Name -=xay"
                ' becomes "K7-1 Name -=xay".
                If My.Computer.FileSystem.DirectoryExists(TrashFolder & NodeName) Then
                    Dim OnlyNode As String = Split(NodeName, " ")(0)
                    Dim NodeRest As String = Mid(NodeName, Len(OnlyNode) + 2, 9999)
                    Dim Number As Long = 1
                    NodeName = OnlyNode & "-" & Number & " " & NodeRest
                    While My.Computer.FileSystem.DirectoryExists(TrashFolder & NodeName)
                        Number = Number + 1
                        NodeName = OnlyNode & "-" & Number & " " & NodeRest
                    End While
                    Try
                        FileIO.FileSystem.MoveDirectory(NodeDir, TrashFolder & NodeName)
                    Catch ex As Exception
                        ' A folder that fails to move is reported and skipped, and the remaining
                        ' variants are still moved.
                        MsgBox("Nepavyksta pašalinti komplekso: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                        Failed = True
                        Continue For
                    End Try
                Else
                    Try
                        FileIO.FileSystem.MoveDirectory(NodeDir, TrashFolder & NodeName)
                    Catch ex As Exception
                        MsgBox("Nepavyksta pašalinti komplekso: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                        Failed = True
                        Continue For
                    End Try
                End If
                If NodeName Like "* -=?a?" Then NewName = NodeName
            Next
            ' The node leaves the list when every move succeeded or when the ?a? folder reached
            ' the trash, and that folder is loaded into the trash tree.
            If Not Failed OrElse NewName <> "" Then
                Sarasas.LoadKompleksas_DEVX(TreeList_Trash, TrashFolder & NewName)
                list.Nodes.Remove(list.Selection(0))
            End If
        End If
    End Sub
#End Region

End Class
