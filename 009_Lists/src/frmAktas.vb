' Sets up a dialog whose window frame is extended over the whole client area through DWM. It then
' restores a checkbox and a collapsed or expanded height from My.Settings. Button3 switches
' between the two heights and saves the choice in Aktas_daugiau, so the next Load opens at the
' same size. TextBox1 keeps focus while its text contains forbidden characters.
Imports DevExpress.Utils
Public Class frmAktas
    Private Const MinimizedHeight As Integer = 369
    Private Const MaximizedHeight As Integer = 485
    <Runtime.InteropServices.DllImport("dwmapi.dll")> _
Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function
    Private Sub frmAktas_Load(sender As System.Object, e As System.EventArgs) Handles Me.Load
        Try
            Me.BackColor = Color.DarkGray  ' mandatory
            Dim margin As MARGINS
            margin = New MARGINS
            ' Margins of -1 on every side extend the frame across the entire client area.
            margin.LeftWidth = -1
            margin.RightWidth = -1
            margin.TopHeight = -1
            margin.Buttomheight = -1
            Dim result As Integer = DwmExtendFrameIntoClientArea(MyBase.Handle, margin)
            ' A nonzero result is a failure HRESULT, in which case the transparency key is
            ' cleared.
            If result <> 0 Then Me.TransparencyKey = Color.Empty

        Catch ex As Exception

            ' Reached if the call throws, for example when dwmapi.dll cannot be loaded.
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try

        Me.checkOpenImmediately.Checked = My.Settings.OpenImmediately_samata
        ' Shown later replaces this limit with one twenty years ahead.
        Me.MonthCalendar1.MaxDate = Now.AddMonths(1).AddDays(-1)

        If My.Settings.Aktas_daugiau = True Then
            With Me
                ' The scale factor is AutoScaleDimensions.Height / 100 rounded to one decimal: 120
                ' gives 1.2, so 485 * 1.2 = 582.
                .Height = CInt(Math.Round(MaximizedHeight * Math.Round(AutoScaleDimensions.Height / 100, 1)))
            End With
            Button3.Text = "Mažiau..."
        Else
            With Me
                .Height = CInt(Math.Round(MinimizedHeight * Math.Round(AutoScaleDimensions.Height / 100, 1)))
            End With
        End If

    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Any height above the scaled minimum counts as expanded, so the click collapses the form.
        If Me.Height > MinimizedHeight * Math.Round(AutoScaleDimensions.Height / 100, 1) Then
            With Me
                .Height = CInt(Math.Round(MinimizedHeight * Math.Round(AutoScaleDimensions.Height / 100, 1)))
            End With
            Button3.Text = "Daugiau..."
            My.Settings.Aktas_daugiau = False
        Else

            With Me
                .Height = CInt(Math.Round(MaximizedHeight * Math.Round(AutoScaleDimensions.Height / 100, 1)))
            End With
            Button3.Text = "Mažiau..."
            My.Settings.Aktas_daugiau = True
        End If
    End Sub

    Private Sub RadioButton2_CheckedChanged(sender As Object, e As EventArgs) Handles RadioButton2.CheckedChanged
        Me.TextBox2.Enabled = Me.RadioButton2.Checked
        Me.Label8.Enabled = Me.RadioButton2.Checked
        Me.Panel1.Enabled = Me.RadioButton2.Checked
    End Sub
    Private Sub frmAktas_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        Me.MonthCalendar1.MaxDate = Now.AddYears(20)

    End Sub
    Private Sub TextBox1_Validating(sender As Object, e As ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        ' The bracket list matches any of * ? ! space / \ |; text containing "-=" is also
        ' rejected.
        If TextBox1.Text Like "*[*?! /\|]*" Or InStr(TextBox1.Text, "-=") > 0 Then
            e.Cancel = True
            Label1.ForeColor = Color.Red
            TextBox1.SelectAll()
        Else
            Label1.ForeColor = SystemColors.ControlText
        End If

    End Sub

    ''' <summary>
    ''' The field order follows the native DWM MARGINS structure, which the P/Invoke call depends
    ''' on.
    ''' </summary>
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

End Class
