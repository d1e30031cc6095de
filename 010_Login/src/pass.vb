''' <summary>
''' Shows the user selected in frmLogin.UsersList and asks for a password. On a match it starts
''' lists.exe with the user name as its argument and closes both this form and frmLogin.
''' </summary>
Public Class pass

    Private Sub pass_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        ' frmLogin.UsersList must have a selected item whenever this form is shown or OK is
        ' clicked.
        lVartotojas.Text = frmLogin.UsersList.SelectedItems(0).Text
        tbSlaptazodis.Text = ""
        lKlaida.Text = ""
        tbSlaptazodis.Focus()
    End Sub

    ''' <summary>The password is checked against the selected user's, kept in the list item's Tag.</summary>
    Private Sub bOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOK.Click
        If tbSlaptazodis.Text = CStr(frmLogin.UsersList.SelectedItems(0).Tag) Then
            Try
                Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "lists.exe " & frmLogin.UsersList.SelectedItems(0).Text, AppWinStyle.NormalFocus)
                Me.Close()
                frmLogin.Close()
            Catch ex As Exception
                MsgBox(My.Resources.KlaidaPaleidziantVartotojoSarasus2 & ex.Message, MsgBoxStyle.OkOnly, My.Resources.Demesio)
            End Try
        Else
            lKlaida.Text = "Neteisingas slaptažodis."
            ' Selecting the wrong text lets the next typing replace it.
            tbSlaptazodis.SelectAll()
        End If
    End Sub
End Class
