''' <summary>
''' Edits one entry of the shared SESUsers array. VisibleChanged resets or restores the fields each
''' time the form becomes visible. bOK checks the name, then finds or appends the user and renames
''' its folder. It then stores the fields and rebuilds frmUsers' list view from the whole array.
''' </summary>
Public Class EditUser

    ''' <summary>frmUsers fills the fields before showing the form; an empty lOriginalName means a new user.</summary>
    Private Sub EditUser_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        ' The images are copied only while the slider is empty, so showing the form again adds no
        ' duplicates.
        If ImageSlider1.Images.Count = 0 Then
            For Each imaze In frmUsers.ImageList1.Images
                ImageSlider1.Images.Add(imaze)
            Next
        End If
        If lOriginalName.Text = "" Then
            tbVardas.Text = ""
            tbSlaptazodis.Text = ""
            cbTipas.SelectedIndex = 0
            ImageSlider1.CurrentImageIndex = 0
        Else
            ' An unset Tag gives picture 0.
            ImageSlider1.CurrentImageIndex = CInt(If(ImageSlider1.Tag, 0))
        End If
    End Sub

    ''' <summary>Adds the user to SESUsers or updates the one named lOriginalName; frmUsers.bSave writes them.
    ''' A renamed user's folder, with his lists, is renamed at once.</summary>
    Private Sub bOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOK.Click
        If Trim(tbVardas.Text) = "" Then
            MsgBox("Įveskite vartotojo vardą.", MsgBoxStyle.Exclamation, My.Resources.Demesio)
            Exit Sub
        End If
        Dim usr As QUASATORUser = Nothing
        ' A name that is not found falls through to adding a new user.
        If lOriginalName.Text <> "" Then usr = SESUsers.FirstOrDefault(Function(u) u.Vardas = lOriginalName.Text)
        If usr Is Nothing Then
            usr = New QUASATORUser
            ' ReDim Preserve grows the array by one and keeps the existing users. An empty array
            ' becomes length 1, with the new user at index 0.
            ReDim Preserve SESUsers(SESUsers.Length)
            SESUsers(SESUsers.Length - 1) = usr
        End If
        Dim fn As String = IO.Path.Combine(System.IO.Directory.GetParent(Application.StartupPath).FullName, "Users")
        Try
            ' The folder is renamed before any field is changed. If Move fails, an existing user
            ' keeps its old values and the form stays open.
            If lOriginalName.Text <> "" AndAlso lOriginalName.Text <> tbVardas.Text AndAlso IO.Directory.Exists(IO.Path.Combine(fn, lOriginalName.Text)) Then
                IO.Directory.Move(IO.Path.Combine(fn, lOriginalName.Text), IO.Path.Combine(fn, tbVardas.Text))
            End If
        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical, My.Resources.Demesio)
            Exit Sub
        End Try
        usr.Vardas = tbVardas.Text
        usr.Slaptazodis = tbSlaptazodis.Text
        usr.Tipas = cbTipas.Text
        ' A negative slider index is stored as 0.
        usr.PictureIndex = Math.Max(0, ImageSlider1.CurrentImageIndex)

        Dim lvItem As ListViewItem
        ' The rows follow SESUsers order, so a new user appears last. The first column shows only
        ' the picture, whose index is also kept in its Tag.
        frmUsers.Users.Items.Clear()
        For Each User In SESUsers
            lvItem = New ListViewItem(New String() {" ", User.Vardas, User.Tipas, User.Slaptazodis})
            lvItem.ImageIndex = User.PictureIndex
            lvItem.SubItems(0).Tag = User.PictureIndex
            frmUsers.Users.Items.Add(lvItem)
        Next
        Me.Close()
    End Sub
End Class
