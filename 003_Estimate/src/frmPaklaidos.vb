''' <summary>
''' Options dialog whose three check boxes each enable one radio group; the button only hides it,
''' keeping settings for later shows.
''' </summary>
Public Class frmPaklaidos

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Hide()
    End Sub

    Private Sub frmPaklaidos_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        AcceptButton = Button1
        ' Applies enabling to the initial check states.
        SetOptionAcessibility()
    End Sub

    Public Sub SetOptionAcessibility() Handles CheckBox1.CheckedChanged, CheckBox2.CheckedChanged, CheckBox3.CheckedChanged
        RadioGroup2.Enabled = CheckBox1.Checked
        RadioGroup1.Enabled = CheckBox2.Checked
        RadioGroup3.Enabled = CheckBox3.Checked
    End Sub
End Class
