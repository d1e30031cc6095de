''' <summary>
''' A window that extends its glass frame into the client area, 2 pixels on the left, right and top
''' and 32 at the bottom. Its one button swaps images on hover and hides the window on click.
''' </summary>
Public Class HeaderFooter

    <System.Runtime.InteropServices.DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function
    ''' <summary>
    ''' The field order must match the native MARGINS layout: left, right, top, bottom. Buttomheight
    ''' is the bottom margin.
    ''' </summary>
    Structure MARGINS
        Dim LeftWidth, RightWidth, TopHeight, Buttomheight As Integer
    End Structure

    Private Sub HeaderFooter_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try

            Dim Marginset As New MARGINS
            With Marginset
                .LeftWidth = 2
                .RightWidth = 2
                .TopHeight = 2
                .Buttomheight = 32

            End With

            ' If the call throws, for example when dwmapi.dll cannot be loaded, the whole
            ' application exits after the message. The returned value is not checked.
            Dim wResult = DwmExtendFrameIntoClientArea(Me.Handle, Marginset)

        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try
    End Sub
    Private Sub SimpleButton1_MouseEnter(sender As Object, e As EventArgs) Handles SimpleButton1.MouseEnter
        ' Image 1 is shown on hover and image 0 is restored on leave.
        SimpleButton1.Image = ImageCollection1.Images(1)
    End Sub

    Private Sub SimpleButton1_MouseLeave(sender As Object, e As EventArgs) Handles SimpleButton1.MouseLeave
        SimpleButton1.Image = ImageCollection1.Images(0)
    End Sub

    Private Sub SimpleButton1_Click(sender As Object, e As EventArgs) Handles SimpleButton1.Click
        ' Hiding keeps the instance alive, so it can be shown again without reloading.
        Me.Hide()
    End Sub
End Class
