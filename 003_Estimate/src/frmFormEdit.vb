' Lists the main form's form images by key, each with its own icon, and reports OK to the caller
' when the button is pressed.
Imports DevExpress.Utils
Public Class frmFormEdit

    Private Sub frmFormEdit_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load

        ImageListBoxControl1.ImageList = frmMain.ImageCollection_Forms
        Dim i As Long = 0
        For Each Image In frmMain.ImageCollection_Forms.Images
            ' The counter pairs each key with the image at the same position, so the third entry
            ' gets both the key and the icon at index 2.
            ImageListBoxControl1.Items.Add(frmMain.ImageCollection_Forms.Images.Keys(i), i)
            i = i + 1
        Next
    End Sub

    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub

    Private Sub ImageSlider1_VisibleChanged(sender As System.Object, e As System.EventArgs)

    End Sub
End Class
