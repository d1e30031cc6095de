' Restores a backed-up spreadsheet, chosen in the list view, into a copy of the list folder
' selected in the Sarasas tree. Both restore handlers read the selected node's Tag as folder path
' plus two more fields split by "|", then read that folder's properties.dat. They copy the whole
' folder under a new sibling name, rewrite properties.dat there, and overwrite the copy's
' samata.xls with the backup file. The first handler names the copy with an "A" suffix and appends
' the tree node itself; the third names a variant through the " -=<n>u<x>" suffix and hands the
' tree update to Sarasas.ShowVariants_DEVX.
Imports DevExpress.XtraTreeList
Imports DevExpress.XtraTreeList.Nodes

Public Class frmPreviousVersions

    ''' <summary>
    ''' Restores the backup as a new sibling list rather than as a variant; with nothing selected in
    ''' the list view nothing happens and the form stays open.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        If ListView1.SelectedItems.Count > 0 Then

            Dim fd As String
            Dim listName As String
            Dim fullPath As String
            Dim sr As IO.StreamReader
            Dim dataInfoAd As String
            Dim dataInfoBo As String
            Dim dataInfoRa As String
            Dim treeNode As TreeListNode

            ' The fifth column of the chosen row holds the backup file path, copied over
            ' samata.xls later.
            Dim pRaw As String = ListView1.SelectedItems(0).SubItems(4).Text
            Dim ll As TreeList = Sarasas.GetSelectedList()
            Dim ltmp() As String
            Dim newPath As String
            Dim D As Long
            Dim listTag As String

            listTag = CStr(ll.Selection(0).Tag)
            dataInfoAd = Split(listTag, "|")(1)
            dataInfoBo = Split(listTag, "|")(2)
            fullPath = Split(listTag, "|")(0)
            ' fd becomes the last path segment (the folder name), and fullPath keeps the parent
            ' directory with its trailing separator, so later concatenation needs no extra
            ' separator.
            ltmp = Split(fullPath, IO.Path.DirectorySeparatorChar)
            fd = ltmp(UBound(ltmp))
            fullPath = Strings.Left(fullPath, Len(fullPath) - Len(fd))
            dataInfoRa = ""
            listName = ""
            newPath = ""
            Dim customername As String

            ' properties.dat lines are read in order: first line, list name, then an optional
            ' third line; a missing third line leaves newPath empty.
            sr = My.Computer.FileSystem.OpenTextFileReader(fullPath + fd + "\properties.dat")
            dataInfoRa = sr.ReadLine
            listName = sr.ReadLine
            customername = Split(fd, " ")(0)
            If Not sr.EndOfStream Then
                newPath = sr.ReadLine
            End If
            sr.Close()
            ' An empty list name is replaced by a fixed label followed by the text in the row's
            ' first column.
            If listName = "" Then
                listName = "Atstatyta iš atsarginės kopijos " + ListView1.SelectedItems(0).SubItems(0).Text
            End If

            Dim ff As String
            ff = fd
            ' Inserts "A" after the first space-separated word, e.g. "Client1 Roof" becomes
            ' "Client1A Roof"; Mid takes the remainder after that space, up to 999 characters.
            fd = Split(fd, " ")(0) + "A " + Mid(fd, Len(Split(fd, " ")(0)) + 2, 999)
            D = 0

            ' If "Client1A Roof" is taken, D counts up until "Client1A-1 Roof", "Client1A-2 Roof"
            ' and so on is free; D stays 0 when no numbering was needed.
            If My.Computer.FileSystem.DirectoryExists(fullPath + fd) Then
                fd = ff
                Do
                    D = D + 1
                Loop While My.Computer.FileSystem.DirectoryExists(fullPath + Split(fd, " ")(0) + "A-" & D & " " + Mid(fd, Len(Split(fd, " ")(0)) + 2, 999))
                fd = Split(fd, " ")(0) + "A-" & D & " " + Mid(fd, Len(Split(fd, " ")(0)) + 2, 999)
            End If

            ' The copy is taken from the original folder path in the Tag, so the source's files
            ' come along before properties.dat and samata.xls are replaced.
            My.Computer.FileSystem.CopyDirectory(Split(listTag, "|")(0), fullPath + fd)
            fullPath = fullPath + fd

            Dim prop As IO.StreamWriter
            prop = My.Computer.FileSystem.OpenTextFileWriter(fullPath + "\properties.dat", False)
            prop.WriteLine(dataInfoRa)
            prop.WriteLine(listName)
            prop.WriteLine(newPath)
            prop.Close()

            ' When a third properties line exists, the node caption is rebuilt from it with the
            ' same "A" or "A-D" suffix used for the folder.
            If Trim(newPath) <> "" Then
                If D > 0 Then
                    fd = customername + "A-" & D & " " + newPath
                Else
                    fd = customername + "A " + newPath
                End If
            End If

            My.Computer.FileSystem.CopyFile(pRaw, fullPath + "\samata.xls", True)
            ' The new node becomes a sibling of the selected one; its caption drops any " -="
            ' variant suffix, and its Tag keeps the second Tag field with a third field reset to
            ' 0.
            treeNode = ll.Selection(0).ParentNode.TreeList.AppendNode( _
            New Object() {Split(fd, " -=")(0)}, _
            ll.Selection(0).ParentNode, _
            fullPath + "|" + dataInfoAd + "|" + CStr(0))

            ll.Selection(0).ParentNode.ExpandAll()

            Me.Close()
        End If

    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Restores the backup as the next free variant of the selected list folder.
    ''' </summary>
    Private Sub SimpleButton3_Click(ByVal sender As Object, ByVal e As EventArgs) Handles SimpleButton3.Click
        If ListView1.SelectedItems.Count > 0 Then

            Dim fd As String
            Dim listName As String = ""
            Dim fullPath As String
            Dim sr As IO.StreamReader
            Dim dataInfoAd As String
            Dim dataInfoBo As String
            Dim dataInfoRa As String

            Dim pRaw As String = ListView1.SelectedItems(0).SubItems(4).Text
            Dim ll As TreeList = Sarasas.GetSelectedList()

            Dim ltmp() As String
            Dim newPath As String
            Dim version As String
            Dim s As Long
            Dim n As Long
            Dim OutFile As IO.StreamWriter
            Dim listTag As String

            listTag = CStr(ll.Selection(0).Tag)
            dataInfoAd = Split(listTag, "|")(1)
            dataInfoBo = Split(listTag, "|")(2)
            fullPath = Split(listTag, "|")(0)
            ltmp = Split(fullPath, IO.Path.DirectorySeparatorChar)
            fd = ltmp(UBound(ltmp))
            fullPath = Strings.Left(fullPath, Len(fullPath) - Len(fd))
            dataInfoRa = ""
            listName = ""
            newPath = ""
            Dim customername As String
            sr = My.Computer.FileSystem.OpenTextFileReader(fullPath + fd + "\properties.dat")
            dataInfoRa = sr.ReadLine
            listName = sr.ReadLine
            customername = Split(fd, " ")(0)
            If Not sr.EndOfStream Then
                newPath = sr.ReadLine
            End If
            sr.Close()
            If listName = "" Then
                listName = "Atstatyta iš atsarginės kopijos " + ListView1.SelectedItems(0).SubItems(0).Text
            End If


            ' For a name ending in "-=1u2" version is "1u2": n starts at 2 and s at 1; a non-digit
            ' first character gives 0 through Val, so n starts at 1.
            version = Strings.Right(fd, 3)

            n = Val(Mid(version, 1, 1)) + 1
            s = Val(Mid(version, 1, 1))

            Dim tmpFd As String = fd

            ' Tries "-=2u2", "-=3u2" and so on, keeping the last character of the old suffix,
            ' until no folder of that name exists.
            Do While My.Computer.FileSystem.DirectoryExists(fullPath + Split(tmpFd, " -=")(0) + " -=" & n & "u" & Strings.Right(version, 1))
                n = n + 1
            Loop

            ' Only a single-digit n names a free variant folder; with none free, nothing is restored.
            If n < 10 Then
                fd = Split(fd, " -=")(0) + " -=" & n & "u" & Strings.Right(version, 1)
            Else
                Exit Sub

            End If


            ' Copies the whole selected folder, then properties.dat and samata.xls in the copy are
            ' overwritten as in the first handler.
            My.Computer.FileSystem.CopyDirectory(Split(listTag, "|")(0), fullPath + fd)
            fullPath = fullPath + fd

            OutFile = My.Computer.FileSystem.OpenTextFileWriter(fullPath + "\properties.dat", False)
            OutFile.WriteLine(dataInfoRa)
            OutFile.WriteLine(listName)
            OutFile.WriteLine(newPath)
            OutFile.Close()

            My.Computer.FileSystem.CopyFile(pRaw, fullPath + "\samata.xls", True)

            Dim newNode As TreeListNode = ll.Selection(0)
            ' The originally selected node is passed with the copy's parent directory, the base
            ' name without the variant suffix and the old first digit s.
            Sarasas.ShowVariants_DEVX(newNode, My.Computer.FileSystem.GetParentPath(fullPath), Split(fd, " -=")(0), CInt(s))

            Me.Close()
        End If
    End Sub
End Class
