' Help window that opens a web page from each of its two buttons. On load it extends the window
' frame over the whole window, starts a helper executable from the application folder and moves
' itself to the left.
Imports System.Runtime.InteropServices
Public Class frmHelp

    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click
        Dim sURL = "https://www.youtube.com/channel/EXAMPLE_CHANNEL_ID/videos"
        System.Diagnostics.Process.Start(sURL)
    End Sub


    Private Sub frmHelp_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Dim margins As MARGINS
            ' Setting every margin to -1 asks the desktop window manager to extend the frame
            ' across the entire client area, and any failure of the call is ignored.
            margins = New MARGINS() With {
                .LeftWidth = -1,
                .RightWidth = -1,
                .TopHeight = -1,
                .Buttomheight = -1
            }
            Dim res As Integer = DwmExtendFrameIntoClientArea(Me.Handle, margins)
        Catch ex As Exception

        End Try
        Try
            ' If the launch fails, a message box shows the exception text and loading continues.
            Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "TeamViewerQS.exe", AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox("Klaida paleidžiant Pagalbos Internetu modulį: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        End Try
        ' Shifts the form left by 146 plus half its width, so Left 500 with Width 400 gives
        ' 500-146-200=154.
        Me.Left = Me.Left - 146 - Me.Width / 2
    End Sub
    <DllImport("dwmapi.dll")>
    Public Shared Function DwmExtendFrameIntoClientArea(hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

    End Function

    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    Private Sub SimpleButton2_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton2.Click
        Dim sURL = "http://www.vendor.example/"
        System.Diagnostics.Process.Start(sURL)
    End Sub
End Class
