Imports DevExpress.XtraEditors.Controls

''' <summary>
''' As with the input box, each call shows this form modally and disposes it, so use one instance
''' per call.
''' </summary>
Public Class myYesNoBox
  <System.Runtime.InteropServices.DllImportAttribute("dwmapi.dll")> _
      Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

  End Function

  Public Structure MARGINS 'New Structure for the interop call
    Public LeftWidth As Integer
    Public RightWidth As Integer
    Public TopHeight As Integer
    Public Buttomheight As Integer
  End Structure

  Private Sub myYesNoBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    If e.KeyChar = Convert.ToChar(Windows.Forms.Keys.Enter) Then
      SimpleButton1.PerformClick()
    End If
  End Sub

  Private Sub myYesNoBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
    Try
      Dim frameMargins As New MARGINS 'It needs to be set as a structure
      frameMargins.LeftWidth = 2 'border of two pixels; It could greater
      frameMargins.RightWidth = 2 'border of two pixels; It could greater
      frameMargins.TopHeight = 2 'border of two pixels; It could greater
      frameMargins.Buttomheight = 2 'border of two pixels; It could greater
      Dim resClientArea As Integer = DwmExtendFrameIntoClientArea(Me.Handle, frameMargins)
      'If everything is ok it will return 0
    Catch ex As Exception
        MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
      Application.Exit()
    End Try
  End Sub

  Public Function MyYesNoBox(ByVal Title As String, ByVal Message As String, Optional ByVal Comment As String = "") As Boolean
    Label1.Text = Message
    Label1.AutoSize = False
    ' Fixed at 70 high and as wide as the note label (419), so a long message wraps instead of
    ' widening.
    Label1.Height = 70
    Label1.Width = Label2.Width
    Me.Text = Title
    Label2.Text = Comment
    Label2.Visible = (Comment <> "")
    Me.ShowDialog()
    ' Tag is set to 1 only by the Taip click; closing by Ne or the window leaves it unset, giving
    ' False.
    If Me.Tag = 1 Then
      MyYesNoBox = True
    Else
    MyYesNoBox = False
    End If
    Me.Dispose()
  End Function

  Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
    Me.Tag = 1
    Me.Hide()
  End Sub
End Class
