' Runs a tool form whose window frame is extended into its client area through the desktop window
' manager, and the application exits if that call throws. The form's size and its offset from
' frmMain are copied into fields on frmMain. A button prints each selected list item to the
' console as a 'C|' line.
Imports System.Runtime.InteropServices
Public Class frmDarbuSudetis
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    ''' <summary>
    ''' The margins structure passed to this native import keeps sequential layout so its fields
    ''' line up with the native order.
    ''' </summary>
    <DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function

    Private Sub frmDarbuSudetis_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only a close by the user unchecks the toggle on frmMain; closes started by the program
        ' leave it as it is.
        If e.CloseReason = CloseReason.UserClosing Then
            frmMain.cbDarbuSudetis.Checked = False
        End If
    End Sub
    Private Sub frmDarbuSudetis_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim m As New MARGINS
            m.LeftWidth = 2
            m.RightWidth = 2
            m.TopHeight = 2
            m.Buttomheight = 2
            ' The returned result is not checked. Only an exception, such as one raised when
            ' dwmapi.dll is missing, reaches the Catch.
            Dim hr As Integer = DwmExtendFrameIntoClientArea(Me.Handle, m)
        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try

        Me.Width = frmMain.DarbuSudetis_width
        Me.Height = frmMain.DarbuSudetis_height
    End Sub

    Private Sub frmDarbuSudetis_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.LocationChanged
        ' While the lock flag is False, the offset from frmMain is stored; for example, Left 350
        ' with frmMain.Left 100 gives 250.
        If frmMain.DarbuSudetis_RelativeLock = False Then
            frmMain.DarbuSudetis_RelativeLeft = Me.Left - frmMain.Left
            frmMain.DarbuSudetis_RelativeTop = Me.Top - frmMain.Top
        End If
    End Sub

    Private Sub frmDarbuSudetis_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        frmMain.DarbuSudetis_width = Me.Width
        frmMain.DarbuSudetis_height = Me.Height
    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        For Each i As Integer In Me.lDarbuSudetis.SelectedIndices
            Console.WriteLine("C|" & Me.lDarbuSudetis.Items(i))
        Next
    End Sub
End Class
