' A dialog that renders its whole window as glass on load, restores a compact or expanded height
' and two saved choices from application settings, and rejects characters unfit for folder names
' in two text fields. Button1 rechecks both fields with Sarasas.ValidForFolder, saves the name and
' checkbox to settings and hides the form. Button5 instead runs an external import tool, waits for
' it, and returns the import file path in Tag with DialogResult OK. Button3 toggles and saves the
' height state.
Imports System.ComponentModel

Public Class frmSamata
    Const MinimizedHeight As Integer = 170
    Const MaximizedHeight As Integer = 286

    Declare Function DwmExtendFrameIntoClientArea Lib "dwmapi.dll" (ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

    Public Structure MARGINS
        Dim LeftWidth As Integer
        Dim RightWidth As Integer
        Dim TopHeight As Integer
        Dim Buttomheight As Integer
    End Structure

    Private Sub frmSamata_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.BackColor = System.Drawing.Color.DarkGray
            Dim PanelMargins As New MARGINS()
            ' Margins of -1 ask the Desktop Window Manager to draw the entire client area as
            ' glass, and a nonzero result clears the transparency key. If dwmapi.dll cannot be
            ' loaded, the call throws and the catch shows an error and exits the application.
            PanelMargins.LeftWidth = -1
            PanelMargins.RightWidth = -1
            PanelMargins.TopHeight = -1
            PanelMargins.Buttomheight = -1

            Dim result As Integer = DwmExtendFrameIntoClientArea(Me.Handle, PanelMargins)
            If result <> 0 Then Me.TransparencyKey = System.Drawing.Color.Empty

        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", vbCritical + vbOKOnly, "Kritinė klaida")
            Application.Exit()
        End Try

        checkOpenImmediately.Checked = My.Settings.OpenImmediately_samata

        Me.ComboSudarytojas.Text = My.Settings.ActiveSudarytojas

        ' Heights are scaled by AutoScaleDimensions.Height over 100: with 96, the expanded height
        ' is 286*96/100 = 274.56, stored as 275 in the Integer property.
        If My.Settings.Samata_daugiau Then
            Me.Height = (Me.MaximizedHeight * AutoScaleDimensions.Height / 100)
            Me.Button3.Text = "Mažiau..."
        Else
            Me.Height = (Me.MinimizedHeight * AutoScaleDimensions.Height / 100)
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click

        ' The compact height is rounded here the same way it is when assigned (170*96/100 = 163.2,
        ' so 163), so a form at compact height expands and any taller form collapses.
        If Me.Height > Math.Round(Me.MinimizedHeight * AutoScaleDimensions.Height / 100, 0) Then
            Me.Height = (Me.MinimizedHeight * AutoScaleDimensions.Height / 100)
            Me.Button3.Text = "Daugiau..."
            My.Settings.Samata_daugiau = False
        Else
            Me.Height = (Me.MaximizedHeight * AutoScaleDimensions.Height / 100)
            Me.Button3.Text = "Mažiau..."
            My.Settings.Samata_daugiau = True
        End If
    End Sub

    Private Sub TextBox1_Validating(sender As Object, e As CancelEventArgs) Handles TextBox1.Validating

        ' Inside the brackets * and ? are literal, so any of * ? ! space / \ | or the pair "-="
        ' cancels validation and keeps focus in the box. TextBox2 uses the same rule but allows a
        ' space.
        If TextBox1.Text Like "*[*?! /\|]*" Or InStr(TextBox1.Text, "-=") > 0 Then
            e.Cancel = True
            Label1.ForeColor = Color.Red
            TextBox1.SelectAll()
        Else
            Label1.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub TextBox2_Validating(sender As Object, e As CancelEventArgs) Handles TextBox2.Validating

        If TextBox2.Text Like "*[*?!/\|]*" Or InStr(TextBox2.Text, "-=") > 0 Then
            e.Cancel = True
            Label2.ForeColor = Color.Red
            TextBox2.SelectAll()
        Else
            Label2.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        ' Stops at the first field that fails, marking its label red and focusing it, so settings
        ' are saved only when both fields pass.
        If Not Sarasas.ValidForFolder(TextBox1.Text) Then
            Beep()
            Label1.ForeColor = Color.Red
            TextBox1.Focus()
            Return
        Else
            If Not Sarasas.ValidForFolder(TextBox2.Text) Then
                Beep()
                Label2.ForeColor = Color.Red
                TextBox2.Focus()
                Return
            End If
        End If

        My.Settings.ActiveSudarytojas = Me.ComboSudarytojas.Text
        My.Settings.OpenImmediately_samata = checkOpenImmediately.Checked

        Me.Hide()
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click

        ' Shell returns without waiting, and style 1 opens the program normally with focus.
        Shell(Application.StartupPath & IO.Path.DirectorySeparatorChar & "Templates.exe Lokalinė sąmata}}samata", 1)
    End Sub

    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click

        Dim p As System.Diagnostics.Process

        Dim si As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        Dim ImportFilename As String = Application.StartupPath & IO.Path.DirectorySeparatorChar & ".." & IO.Path.DirectorySeparatorChar & "TEMP" & IO.Path.DirectorySeparatorChar & "tempimport.xls"

        si.WindowStyle = ProcessWindowStyle.Normal
        si.Arguments = "IS|" & ImportFilename

        ' Redirecting standard streams requires UseShellExecute to be False.
        si.UseShellExecute = False
        si.RedirectStandardOutput = True
        si.RedirectStandardInput = True

        p = Process.Start(si)

        ' Polls once a second until the tool exits, so the import file is written before its path
        ' is handed back through Tag.
        While Not p.HasExited
            Threading.Thread.Sleep(1000)
        End While

        Me.Tag = ImportFilename
        My.Settings.OpenImmediately_samata = checkOpenImmediately.Checked
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Hide()
    End Sub


End Class
