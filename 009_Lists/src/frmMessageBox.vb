Imports System.Runtime.InteropServices
Imports System.ComponentModel.ByteConverter
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

''' <summary>
''' The dialog relies on DarkGray being both BackColor and TransparencyKey. Together with the
''' extended frame, this makes the client area show the glass frame.
''' </summary>
Public Class frmMessageBox
    'extends Aero window into client area
    <DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function
    'type definition
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.OK

        Me.Close()

    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()


    End Sub

    Private Sub frmMessageBox_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            'set the client background color
            Me.BackColor = Drawing.Color.DarkGray
            'set the borders of the window 
            Dim Margin As MARGINS
            Margin = New MARGINS()
            ' All margins at -1 tell DWM to extend the frame over the whole client area.
            Margin.LeftWidth = -1
            Margin.RightWidth = -1
            Margin.TopHeight = -1
            Margin.Buttomheight = -1


            ' A failed HRESULT drops the TransparencyKey. Only an exception, such as a missing
            ' dwmapi.dll, reaches the Catch, and that exits the whole application.
            Dim rtnCode As Integer = DwmExtendFrameIntoClientArea(Me.Handle, Margin)
            If rtnCode <> 0 Then Me.TransparencyKey = Drawing.Color.Empty
        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try

    End Sub

End Class
