' Settings window for print forms. On load it extends the glass frame into the client area, fills
' PrintForms_list through LoadForms and preselects the entry held in Tag. Each button handler
' passes the list's current selection to a helper (save, add, edit, delete, template launch), and
' changing the selection calls LoadForm_Attributes.
Imports System.Windows.Forms
Imports System
Public Class PrintForms_parameters

    ' Declare the MARGINS struct
    Structure MARGINS
        ''' <summary>
        ''' Field order must stay left, right, top, bottom to match the native MARGINS layout that
        ''' dwmapi reads.
        ''' </summary>
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    ' Import the DwmExtendFrameIntoClientArea method.
    Public Declare Function DwmExtendFrameIntoClientArea Lib "dwmapi.dll" (ByVal hWnd As IntPtr, _
        ByRef pMarinset As MARGINS) As Integer

    Private Sub PrintForms_parameters_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Extend the Glass effect 
        Try

            Dim DwmMargins As MARGINS = New MARGINS()

            ' Glass spans 2 pixels on each side, 28 down from the top and 44 up from the bottom.
            DwmMargins.LeftWidth = 2
            DwmMargins.RightWidth = 2
            DwmMargins.TopHeight = 28
            DwmMargins.Buttomheight = 44

            ' Call the method
            Dim result As Integer = DwmExtendFrameIntoClientArea(Me.Handle, DwmMargins)


        Catch ex As Exception
            ' If not TRUE, display your appropiate error message  
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
        End Try

        ' Loading continues after the Catch, so the list is filled even when the glass call fails.
        PrintForms_list.Items.Clear()
        LoadForms(PrintForms_list)

        ' Assigning SelectedItem raises SelectedIndexChanged, so the preselected form's attributes
        ' load at once.
        If Me.Tag <> "" Then PrintForms_list.SelectedItem = Me.Tag
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        SaveForms()
    End Sub

    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        ' The list is emptied first so each refresh starts from no entries.
        PrintForms_list.Items.Clear()
        LoadForms(PrintForms_list)
    End Sub

    Private Sub PrintForms_list_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintForms_list.SelectedIndexChanged
        LoadForm_Attributes(PrintForms_list.SelectedItem)
    End Sub

    Private Sub SimpleButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton3.Click
        _FirstSave()

    End Sub

    Private Sub AddForm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AddForm.Click
        PrintForms.AddForm(PrintForms_list.SelectedItem)
    End Sub

    Private Sub Calculations_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Calculations.SelectedIndexChanged
        ' Index 0, or no selection (-1), disables both digit fields, and any later entry enables
        ' them.
        CostDigits.Enabled = Calculations.SelectedIndex > 0
        SumDigits.Enabled = Calculations.SelectedIndex > 0
    End Sub

    Private Sub bOpenTemplate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bOpenTemplate.Click
        ' For item "Act" and template "Act.XLS" the argument becomes "Act}}act", because the file
        ' name is lowercased and every ".xls" is removed.
        Shell(System.Windows.Forms.Application.StartupPath & IO.Path.DirectorySeparatorChar & "Templates.exe " & PrintForms_list.SelectedItem & "}}" & Replace(LCase(TemplateFile.Text), ".xls", ""), AppWinStyle.NormalFocus)
    End Sub

    Private Sub SimpleButton4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton4.Click
        EditForm(PrintForms_list.SelectedItem)
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        DeleteForm(PrintForms_list.SelectedItem)
    End Sub
End Class
