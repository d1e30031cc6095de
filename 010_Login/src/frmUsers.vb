''' <summary>
''' Shows the users held in SESUsers as rows in the Users list view, opens the EditUser dialog to
''' add or edit one, deletes a user, and saves every user to disk. Row order in the list view always
''' matches SESUsers order, and delete relies on this. All files live under the parent of the
''' startup folder: each user gets a folder Users\&lt;Vardas&gt; and, on first save, a folder
''' DOCS\&lt;Vardas&gt;. Save closes the form only after every user has been written.
''' </summary>
Public Class frmUsers
    Private Sub frmUsers_Load(sender As Object, e As EventArgs) Handles Me.Load
        ' Clearing first keeps reopened forms from duplicating rows.
        Users.Items.Clear()
        Dim lvItem As ListViewItem
        Dim Items(4) As String
        For Each User In SESUsers
            ' Column 0 shows only the image. The picture index also rides in its Tag so that the
            ' double-click handler can pass it to the editor.
            Items(0) = " "
            Items(1) = User.Vardas
            Items(2) = User.Tipas
            Items(3) = User.Slaptazodis
            lvItem = New ListViewItem(Items)
            lvItem.ImageIndex = User.PictureIndex
            lvItem.SubItems(0).Tag = User.PictureIndex
            Users.Items.Add(lvItem)
        Next
    End Sub

    Private Sub bAdd_Click(sender As Object, e As EventArgs) Handles bAdd.Click
        With EditUser
            .ImageSlider1.Images.Clear()
            ' Copies every image in ImageList1 into the slider, so the editor offers the same
            ' pictures as this list.
            For Each imaze In ImageList1.Images
                .ImageSlider1.Images.Add(imaze)
            Next
            ' An empty lOriginalName is what separates this path from the double-click path, which
            ' fills it with the current name.
            .lOriginalName.Text = ""
            .Text = "Naujas vartotojas"
            .ShowDialog()
        End With

    End Sub

    Private Sub Users_DoubleClick(sender As Object, e As EventArgs) Handles Users.DoubleClick
        With EditUser
            .tbVardas.Text = Users.SelectedItems(0).SubItems(1).Text
            .lOriginalName.Text = Users.SelectedItems(0).SubItems(1).Text
            .tbSlaptazodis.Text = Users.SelectedItems(0).SubItems(3).Text
            ' Maps the type letter to a combo index: F→0, A→1, P→2. Any other letter leaves
            ' SelectedIndex unchanged.
            Select Case Users.SelectedItems(0).SubItems(2).Text
                Case "F"
                    .cbTipas.SelectedIndex = 0
                Case "A"
                    .cbTipas.SelectedIndex = 1
                Case "P"
                    .cbTipas.SelectedIndex = 2
            End Select
            .ImageSlider1.Tag = Users.SelectedItems(0).SubItems(0).Tag
            .Text = "Esamas vartotojas"
            .ShowDialog()
        End With
    End Sub

    Private Sub bDelete_Click(sender As Object, e As EventArgs) Handles bDelete.Click
        Dim fn As String = ""
        ' For a startup folder C:\App\bin this gives C:\App, so user folders are
        ' C:\App\Users\<Vardas>.
        fn = System.IO.Directory.GetParent(Application.StartupPath).FullName
        If Users.SelectedItems.Count > 0 Then
            Dim sUser As Integer = MsgBox("Ar tikrai norite pašalinti šį vartotoją?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Dėmesio!")
            If sUser = MsgBoxResult.Yes Then
                ' Dir returns "" when the folder is absent, so a user that was never saved skips
                ' the file removal.
                If Dir(fn + "\Users\" + Users.SelectedItems(0).SubItems(1).Text, FileAttribute.Directory) <> "" Then
                    Kill(fn + "\Users\" + Users.SelectedItems(0).SubItems(1).Text + "\*.*")
                    RmDir(fn + "\Users\" + Users.SelectedItems(0).SubItems(1).Text + "\")
                End If
                Dim bIndex As Integer = Users.SelectedItems(0).Index
                ' Closes the gap by shifting entries down. With 4 users and bIndex 1, it copies
                ' 2→1 and 3→2, then ReDim keeps indexes 0–2. Deleting the only user gives ReDim to
                ' -1, which leaves an empty array.
                For i = bIndex To Users.Items.Count - 2
                    SESUsers(i) = SESUsers(i + 1)
                Next
                ReDim Preserve SESUsers(Users.Items.Count - 2)
                Dim lvItem As ListViewItem
                Dim Items(5) As String
                Users.Items.Clear()
                For Each User In SESUsers
                    Items(0) = " "
                    Items(1) = User.Vardas
                    Items(2) = User.Tipas
                    Items(3) = User.Slaptazodis
                    lvItem = New ListViewItem(Items)
                    lvItem.ImageIndex = User.PictureIndex
                    lvItem.SubItems(0).Tag = User.PictureIndex
                    Users.Items.Add(lvItem)
                Next
            End If
        End If
    End Sub

    Private Sub bSave_Click(sender As Object, e As EventArgs) Handles bSave.Click
        Dim fn As String = ""
        fn = System.IO.Directory.GetParent(Application.StartupPath).FullName
        Dim bIndex As Integer
        For Each User In SESUsers
            If Dir(fn + "\Users\" + User.Vardas, FileAttribute.Directory) = "" Then
                MkDir(fn + "\Users\" + User.Vardas)
            End If
            bIndex = -1
            Dim objWriter As System.IO.StreamWriter
            ' False overwrites, so properties.dat holds exactly three lines: picture index, Tipas,
            ' Slaptazodis.
            objWriter = FileIO.FileSystem.OpenTextFileWriter(fn + "\Users\" + User.Vardas + "\properties.dat", False)
            objWriter.WriteLine(User.PictureIndex)
            objWriter.WriteLine(User.Tipas)
            objWriter.WriteLine(User.Slaptazodis)
            objWriter.Close()
            ' Naujam vartotojui - tušti sąrašai (lists.exe juos tik skaito): DOCS\<vardas>\ su TRASH ir TEMP, .dat sąrašai
            If Not FileIO.FileSystem.FileExists(fn + "\Users\" + User.Vardas + "\lists.xml") Then
                ' docs ends with a separator, so appending "TRASH" gives DOCS\<Vardas>\TRASH.
                Dim docs As String = IO.Path.Combine(fn, "DOCS", User.Vardas) & IO.Path.DirectorySeparatorChar
                FileIO.FileSystem.CreateDirectory(docs & "TRASH") : FileIO.FileSystem.CreateDirectory(docs & "TEMP")
                Call <Lists><MainList Name="Sąrašas" Folder=<%= docs %>/><TrashList Name="Šiukšliadėžė" Folder=<%= docs & "TRASH" & IO.Path.DirectorySeparatorChar %>/></Lists>.Save(fn + "\Users\" + User.Vardas + "\lists.xml")
                For Each sarasas In {"uzsakovai", "rangovai", "sutartys", "vadovai", "sudarytojai"}
                    ' Appending empty text creates each list file without truncating one that
                    ' already exists.
                    FileIO.FileSystem.WriteAllText(fn + "\Users\" + User.Vardas + "\" + sarasas + ".dat", "", True)
                Next
            End If
        Next
        Me.Close()
    End Sub

End Class
