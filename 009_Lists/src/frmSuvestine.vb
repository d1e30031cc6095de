''' <summary>
''' Lets the user choose a value in ComboBoxSudarytojas, filled from sudarytojai.dat and remembered
''' in settings when Button1 is clicked. Button1 hides the form rather than closing it. Button4
''' starts Templates.exe beside the application and shows any launch error in a message.
''' </summary>
Public Class frmSuvestine

    Private Sub frmSuvestine_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Sarasas.LoadComboList(ComboBoxSudarytojas, "sudarytojai.dat")
        ComboBoxSudarytojas.Text = My.Settings.ActiveSudarytojas
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        My.Settings.ActiveSudarytojas = ComboBoxSudarytojas.Text
        Me.Hide()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Try
            Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Templates.exe Kompleksinė sąmata}}kompleksine", vbNormalFocus)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant šablonų modulį: " + ex.Message, vbOKOnly, "Dėmesio!")
        End Try
    End Sub
End Class
