''' <summary>
''' Lets the user pick the variant letters to export. OK leaves them in Export.VariantsToExport as
''' a comma list ending in a comma, e.g. "A,B,".
''' </summary>
Public Class frmSelectVariants

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        VariantsToExport = ""
        For Each v As Object In ListBoxControl1.SelectedItems
            VariantsToExport &= v & ","
        Next
    End Sub
End Class
