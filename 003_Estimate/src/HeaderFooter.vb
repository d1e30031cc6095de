' Extends the window's glass frame into the form through the Desktop Window Manager on load, and
' exits the application if that native call throws. One button swaps its image on hover and hides
' the form.
Imports System.Runtime.InteropServices
Public Class HeaderFooter

    ''' <summary>
    ''' Sequential layout keeps the native field order of left, right, top, bottom.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)>
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    <DllImport("dwmapi.dll")> Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

    End Function
    Private Sub HeaderFooter_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            Dim m As MARGINS
            ' Glass reaches 2 pixels in from the left, right and top edges and 32 pixels up from
            ' the bottom.
            m.LeftWidth = 2
            m.RightWidth = 2
            m.TopHeight = 2
            m.Buttomheight = 32
            Dim hr As Integer = DwmExtendFrameIntoClientArea(Me.Handle, m)
        Catch ex As Exception
            ' Reached when dwmapi.dll or its entry point cannot be loaded.
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try
       
    End Sub


    Private Sub SimpleButton1_MouseEnter(sender As Object, e As EventArgs) Handles SimpleButton1.MouseEnter
        SimpleButton1.Image = ImageCollection1.Images(1)
    End Sub

    Private Sub SimpleButton1_MouseLeave(sender As Object, e As EventArgs) Handles SimpleButton1.MouseLeave
        SimpleButton1.Image = ImageCollection1.Images(0)
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' Hiding keeps the form instance, so it can be shown again.
        Me.Hide()
    End Sub
End Class
