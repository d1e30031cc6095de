''' <summary>
''' Asks for the section quantity and its unit; the caller reads ButtonEdit1 and ButtonEdit2 after
''' ShowDialog, and a cancelled dialog leaves the quantity empty.
''' </summary>
Public Class fSectionParametrize

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ButtonEdit1.Text = ""
    End Sub

End Class
