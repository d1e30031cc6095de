''' <summary>The program's settings that no ribbon item holds.</summary>
Public Class frmOptions

    ''' <summary>
    ''' Copies both stored settings into the check boxes when the form loads, so the dialog opens
    ''' showing the current values.
    ''' </summary>
    Private Sub frmOptions_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        CheckEdit1.Checked = My.Settings.ChangeCostCodes
        CheckEdit2.Checked = My.Settings.DisplayOutline
    End Sub

    ''' <summary>
    ''' Writes each check box back to the setting it was loaded from, keeping the same pairing used
    ''' on load.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        My.Settings.ChangeCostCodes = CheckEdit1.Checked
        My.Settings.DisplayOutline = CheckEdit2.Checked
    End Sub

End Class
