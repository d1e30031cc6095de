''' <summary>
''' A reusable modal dialog that either asks for one line of text or shows a message with up to
''' three caption-defined buttons. Load extends the window frame 2 pixels into the client area on
''' every side, and ends the whole application if that call throws. Each public function fills the
''' labels, hides or rearranges controls, blocks in ShowDialog, reads the result and then disposes
''' the form, so each instance serves only one call. Pressing Enter on the form or in the text box
''' clicks SimpleButton1, which hides the form and ends the modal loop.
''' </summary>
Public Class myInputMessageBox
  <System.Runtime.InteropServices.DllImportAttribute("dwmapi.dll")> _
      Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

  End Function

  ''' <summary>
  ''' The fields are declared in left, right, top, bottom order, which is the order the native call
  ''' reads them.
  ''' </summary>
  Public Structure MARGINS 'New Structure for the interop call
    Public LeftWidth As Integer
    Public RightWidth As Integer
    Public TopHeight As Integer
    Public Buttomheight As Integer
  End Structure

  Private Sub myInputMessageBox_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
    ' Keys.Enter is 13, so this matches the carriage-return character.
    If e.KeyChar = Convert.ToChar(Windows.Forms.Keys.Enter) Then
      SimpleButton1.PerformClick()
    End If
  End Sub

  Private Sub myInputMessageBox_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Try
      Dim frameMargins As New MARGINS 'It needs to be set as a structure
      frameMargins.LeftWidth = 2 'border of two pixels; It could greater
      frameMargins.RightWidth = 2 'border of two pixels; It could greater
      frameMargins.TopHeight = 2 'border of two pixels; It could greater
      frameMargins.Buttomheight = 2 'border of two pixels; It could greater
      ' The returned status is discarded, so only an exception, such as dwmapi.dll being absent,
      ' reaches the Catch.
      Dim resClientArea As Integer = DwmExtendFrameIntoClientArea(Me.Handle, frameMargins)
      'If everything is ok it will return 0
    Catch ex As Exception
        MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
      Application.Exit()
    End Try
  End Sub

  Public Function MyInputBox(ByVal Title As String, ByVal Prompt As String, Optional ByVal Comment As String = "", Optional ByVal DefaultValue As String = "", Optional ByVal CheckBox As String = "") As String
    Label1.Text = Prompt
    Me.Text = Title
    Label2.Text = Comment
    ' With no checkbox caption, the note label moves up into the checkbox's place and grows by its
    ' height plus 2 pixels.
    If CheckBox = "" Then
      CheckEdit1.Visible = False
      Label2.Top = CheckEdit1.Top
      Label2.Height = Label2.Height + CheckEdit1.Height + 2
    Else
      CheckEdit1.Text = CheckBox
    End If
    ButtonEdit1.Text = DefaultValue
    ' Any result other than OK, including closing the window, returns an empty string rather than
    ' the default value.
    If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
      MyInputBox = ButtonEdit1.Text
    Else
      MyInputBox = ""
    End If
    Me.Dispose()
  End Function

  ''' <summary>
  ''' Buttons lists the captions, separated by "|" or ",", of up to three buttons answering Yes, No and
  ''' Cancel in that order; empty gives the single OK button.
  ''' </summary>
  Public Function MyMessageBox(ByVal Title As String, ByVal Message As String, Optional ByVal Comment As String = "", Optional ByVal Buttons As String = "") As MsgBoxResult
    Label1.Text = Message
    Label1.AutoSize = False
    Label1.Height = 70
    Label1.Width = Label2.Width
    Me.Text = Title
    Label2.Text = Comment
    Label2.Visible = (Comment <> "")
    ButtonEdit1.Visible = False
    CheckEdit1.Visible = False
    Label2.Top = CheckEdit1.Top
    Label2.Height = Label2.Height + CheckEdit1.Height + 2
    ' Commas become bars first, so "Yes,No|Cancel" splits into three captions and UBound is 2.
    Dim Captions() As String = Split(Replace(Buttons, ",", "|"), "|")
    If Buttons = "" Then
      ' With SimpleButton2 hidden, SimpleButton1 moves right by one button width to take its
      ' place.
      SimpleButton1.Left += SimpleButton2.Width
      SimpleButton2.Visible = False
    Else
      SimpleButton1.Text = Trim(Captions(0)) : SimpleButton1.DialogResult = Windows.Forms.DialogResult.Yes
      SimpleButton1.Width = SimpleButton2.Width : SimpleButton1.Left = SimpleButton2.Left - SimpleButton2.Width - 4
      SimpleButton2.Text = Trim(Captions(1)) : SimpleButton2.DialogResult = Windows.Forms.DialogResult.No
      If UBound(Captions) > 1 Then
        SimpleButton3.Text = Trim(Captions(2))
        SimpleButton3.Visible = True
        ' Making room for the third button, the first two shift left by one width plus the 4-pixel
        ' gap.
        SimpleButton1.Left -= SimpleButton2.Width + 4 : SimpleButton2.Left -= SimpleButton2.Width + 4
      End If
    End If
    ' DialogResult and MsgBoxResult share numeric values, so Yes, No, OK and Cancel convert
    ' directly.
    MyMessageBox = CType(Me.ShowDialog(), MsgBoxResult)
    Me.Dispose()
  End Function

  Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
    Me.Hide()
  End Sub

  Private Sub ButtonEdit1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles ButtonEdit1.Enter
    ' Selecting existing text lets the first keystroke replace the default value.
    If ButtonEdit1.Text <> "" Then
      ButtonEdit1.SelectAll()
    End If
  End Sub

  Private Sub ButtonEdit1_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles ButtonEdit1.KeyPress
    If e.KeyChar = Convert.ToChar(Windows.Forms.Keys.Enter) Then
      SimpleButton1.PerformClick()
    End If
  End Sub
End Class
