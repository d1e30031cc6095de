''' <summary>
''' A dialog that renders its window as glass on load, lets the user browse for a folder into
''' TextBox2, and on Button1 requires both text fields to be non-blank, creates the folder if
''' missing and appends a trailing separator before hiding. Blank fields or a failed folder creation
''' set DialogResult to Retry and move focus to the field to correct.
''' </summary>
Public Class frmSarasas
    Declare Function DwmExtendFrameIntoClientArea Lib "dwmapi.dll" (ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

    Public Structure MARGINS
        Dim LeftWidth As Integer
        Dim RightWidth As Integer
        Dim TopHeight As Integer
        Dim Buttomheight As Integer
    End Structure

    Private Sub frmSarasas_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            Me.BackColor = System.Drawing.Color.DarkGray
            Dim PanelMargins As New MARGINS()
            PanelMargins.LeftWidth = -1
            PanelMargins.RightWidth = -1
            PanelMargins.TopHeight = -1
            PanelMargins.Buttomheight = -1

            ' Same full-glass setup as frmSamata: every margin is -1, and a failure to load
            ' dwmapi.dll ends the application.
            Dim result As Integer = DwmExtendFrameIntoClientArea(Me.Handle, PanelMargins)
            If result <> 0 Then Me.TransparencyKey = System.Drawing.Color.Empty

        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", vbCritical + vbOKOnly, "Kritinė klaida")
            Application.Exit()
        End Try

    End Sub
    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click

        If FolderBrowserDialog1.ShowDialog() = Windows.Forms.DialogResult.OK Then
            TextBox2.Text = FolderBrowserDialog1.SelectedPath
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click

        ' Trim makes a field that holds only spaces count as blank.
        If Trim(TextBox1.Text) <> "" And Trim(TextBox2.Text) <> "" Then
            If FileIO.FileSystem.DirectoryExists(TextBox2.Text) = False Then
                Try
                    FileIO.FileSystem.CreateDirectory(TextBox2.Text)
                Catch ex As Exception
                    MsgBox(ex.Message, vbCritical + vbOKOnly, "Klaida")
                    TextBox2.Select()
                    ' Retry marks that no folder was produced, and the entered path is left
                    ' unchanged.
                    Me.DialogResult = Windows.Forms.DialogResult.Retry
                    Exit Sub
                End Try
            End If
            ' The path is always returned ending in a path separator, so a file name can be appended
            ' directly.
            If Microsoft.VisualBasic.Right(TextBox2.Text, 1) <> IO.Path.DirectorySeparatorChar Then
                TextBox2.Text = TextBox2.Text & IO.Path.DirectorySeparatorChar
            End If
            Me.Hide()
        Else
            Beep()
            ' Focus goes to the first blank field, with TextBox1 taking priority.
            If Trim(TextBox1.Text) = "" Then
                TextBox1.Select()
            Else
                TextBox2.Select()
            End If
            Me.DialogResult = Windows.Forms.DialogResult.Retry
            Me.Hide()
        End If

    End Sub
End Class
