' Makes the form's frame cover its whole client area through the desktop window manager on load,
' then fills a combo box from a data file and restores a checkbox and the combo text from saved
' settings. One button writes both values back to settings and hides the form; another launches an
' executable in the startup folder with an argument string.
Imports System.Runtime.InteropServices

Public Class frmObjektine
    '-----------------------------------------Borderless full screen dwmDLL import------------------------------------------------
    Declare Function DwmExtendFrameIntoClientArea Lib "dwmapi.dll" (ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    <StructLayout(LayoutKind.Sequential)>
    Public Structure MARGINS
        Dim LeftWidth As Integer
        Dim RightWidth As Integer
        Dim TopHeight As Integer
        Dim Buttomheight As Integer
    End Structure
    Private Sub frmObjektine_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = System.Drawing.Color.DarkGray
            Dim m As New MARGINS
            Dim i As Integer
            ' Negative margins on every side ask the window manager to extend the frame across the
            ' entire client area.
            m.LeftWidth = -1
            m.RightWidth = -1
            m.TopHeight = -1
            m.Buttomheight = -1
            i = DwmExtendFrameIntoClientArea(Me.Handle, m)
            ' A nonzero return signals failure, so the transparency key is cleared.
            If i <> 0 Then Me.TransparencyKey = System.Drawing.Color.Empty
        Catch ex As Exception
            ' Reached if the call throws, such as when dwmapi.dll cannot be loaded; the whole
            ' application then exits.
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Kritinė klaida")
            Application.Exit()
        End Try

        '--------end of full screen dwm section--------
        CheckIskartAtidaryt.Checked = My.Settings.OpenImmediately_objektine
        Sarasas.LoadComboList(ComboBoxSudarytojas, "sudarytojai.dat")
        ComboBoxSudarytojas.Text = My.Settings.ActiveSudarytojas
    End Sub

    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        My.Settings.ActiveSudarytojas = ComboBoxSudarytojas.Text
        My.Settings.OpenImmediately_objektine = CheckIskartAtidaryt.Checked
        Me.Hide()
    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        Try
            Shell(Application.StartupPath + IO.Path.DirectorySeparatorChar + "Templates.exe Objektinė sąmata}}objektine", vbNormalFocus)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant šablonų modulį: " + ex.Message, vbOKOnly, "Dėmesio!")
        End Try
    End Sub
End Class
