' Lets the user combine coefficient sets from a checked list and pushes the results into the
' active worksheet of frmIkainis's workbook. Each list item's text ends in a parenthesised list
' such as "(K1=1.2, S9=0.9)". ResetCoefs multiplies the checked factors per index into eleven text
' boxes, then ResetCoefs_inIkainis writes those boxes into worksheet rows chosen by the value in
' column K. The form's size and its offset from frmMain are kept in frmMain fields, and closing it
' by hand clears frmMain.cbKoeficientai.
Imports DevExpress.XtraEditors
Public Class Koeficientai

    Private Sub Koeficientai_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Only a close started by the user clears the toggle on frmMain; other close reasons leave
        ' it checked.
        If e.CloseReason = CloseReason.UserClosing Then
            frmMain.cbKoeficientai.Checked = False
        End If
    End Sub


    Private Sub Koeficientai_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Dim mg As MARGINS
            mg.LeftWidth = 2
            mg.RightWidth = 2
            mg.TopHeight = 2
            mg.Buttomheight = 2
            ' The returned code is not checked, so only an exception reaches the Catch, which ends
            ' the whole application.
            Dim res As Integer = DwmExtendFrameIntoClientArea(Me.Handle, mg)
        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try

        Me.Width = frmMain.Koef_width
        Me.Height = frmMain.Koef_height

    End Sub

  
    Private Sub Koeficientai_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        ' While frmMain.Koef_RelativeLock is set, moves are not saved as the offset from frmMain.
        If Not frmMain.Koef_RelativeLock Then
            frmMain.Koef_RelativeLeft = Me.Left - frmMain.Left
            frmMain.Koef_RelativeTop = Me.Top - frmMain.Top
        End If
    End Sub


    Private Sub CheckedListBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CheckedListBox1.MouseUp
        ResetCoefs()
    End Sub

    ''' <summary>
    ''' Every slot starts at 1 and checked factors multiply into it. Two checked items each carrying
    ''' K1=1.2 give 1.44. An index above 11 throws, and a non-numeric index goes to slot 0, which is
    ''' never shown.
    ''' </summary>
    Public Sub ResetCoefs()
        Dim cont As String, refr As String, pos As Integer
        Dim Kok(11) As Double, ct As String
        Dim a() As String, c As String

        Kok(0) = 1
        Kok(1) = 1
        Kok(2) = 1
        Kok(3) = 1
        Kok(4) = 1
        Kok(5) = 1
        Kok(6) = 1
        Kok(7) = 1
        Kok(8) = 1
        Kok(9) = 1
        Kok(10) = 1
        Kok(11) = 1
        cont = ""
        refr = ""

        For pos = 0 To CheckedListBox1.Items.Count() - 1
            If CheckedListBox1.GetItemChecked(pos) Then
                ct = CheckedListBox1.Items(pos).ToString

                ' Keeps the text after the last "(" and then drops its last character. "Name
                ' (K1=1.2, S9=0.9)" becomes "K1=1.2, S9=0.9".
                cont = Mid(ct, InStrRev(ct, "(") + 1, 999)
                cont = Mid(cont, 1, Len(cont) - 1)

                a = Split(cont, ", ")
                For Each c In a
                    ' Mid from position 2 drops the one-letter prefix, so "K1" and "S1" share slot
                    ' 1.
                    refr = Mid(Split(c, "=")(0), 2, 999)
                    Kok(Val(refr)) = Kok(Val(refr)) * Split(c, "=")(1)
                Next c

            End If
        Next


        ' Each assignment raises TextChanged on that box, which can itself rewrite the worksheet
        ' before the explicit call below.
        tbK1.Text = Kok(1)
        tbK2.Text = Kok(2)
        tbK3.Text = Kok(3)
        tbK4.Text = Kok(4)
        tbK5.Text = Kok(5)
        tbK6.Text = Kok(6)
        tbK7.Text = Kok(7)
        tbK8.Text = Kok(8)
        tbS9.Text = Kok(9)
        tbS10.Text = Kok(10)
        tbS11.Text = Kok(11)

        ResetCoefs_inIkainis()

    End Sub

    Private Sub ResetCoefs_inIkainis()
        Dim N As Integer
        Dim ws As SpreadsheetGear.IWorksheet
        ' frmIkainis.Tag holds the last row to process. Nothing is written unless it is above 0.
        If Not frmIkainis.Tag > 0 Then Return

        frmIkainis.wbFragmentas.GetLock()
        Try
        ws = frmIkainis.wbFragmentas.ActiveWorkbook.ActiveWorksheet
        ' Row 2 is changed only for K4 and K8, and only when the value differs from 1.
        If KoefValue(tbK4.Text) <> 1 Then ws.Cells("N2").FormulaR1C1 = tbK4.Text
        If KoefValue(tbK8.Text) <> 1 Then ws.Cells("O2").FormulaR1C1 = tbK8.Text
        For q = 3 To frmIkainis.Tag
            If ws.Cells("K" & q).Text <> "" Then
                N = ws.Cells("K" & q).Value
            Else
                N = 0
            End If

            ' N from 1 to 19 takes K1, K5 and S9–S11. N of 0 or less (a blank K cell gives 0) and
            ' 20–69 take K3 and K7. N from 70 to 89 takes K2 and K6, and N of 90 or more is left
            ' alone.
            If N > 0 And N < 20 Then

                ws.Cells("N" & q).FormulaR1C1 = tbK1.Text
                ws.Cells("O" & q).FormulaR1C1 = tbK5.Text

                ws.Cells("P" & q).FormulaR1C1 = tbS9.Text
                ws.Cells("Q" & q).FormulaR1C1 = tbS10.Text
                ws.Cells("R" & q).FormulaR1C1 = tbS11.Text

            ElseIf N < 70 Then
                ws.Cells("N" & q).FormulaR1C1 = tbK3.Text
                ws.Cells("O" & q).FormulaR1C1 = tbK7.Text
            ElseIf N < 90 Then
                ws.Cells("N" & q).FormulaR1C1 = tbK2.Text
                ws.Cells("O" & q).FormulaR1C1 = tbK6.Text
            ElseIf N < 100 Then
            End If
        Next
        frmIkainis.AddCoefsToCode()
        ws = Nothing
        Finally
        ' Runs even when a cell write throws, so the workbook lock is always released.
        frmIkainis.wbFragmentas.ReleaseLock()
        End Try
    End Sub

    Private Function KoefValue(ByVal t As String) As Double
        Dim d As Double
        ' TryParse follows the current culture. Val reads a leading number with "." as the decimal
        ' sign and gives 0 for text that is not a number.
        If Double.TryParse(t, d) Then Return d
        Return Val(t)
    End Function

    Private Sub tbK1_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tbK1.TextChanged, tbK2.TextChanged, tbK3.TextChanged, tbK4.TextChanged, tbK5.TextChanged, tbK6.TextChanged, tbK7.TextChanged, tbK8.TextChanged, tbS9.TextChanged, tbS10.TextChanged, tbS11.TextChanged
        ' A blank box is reset to "1", which raises this handler again. SelectAll lets the next
        ' keystroke replace it.
        If Trim(sender.text) = "" Then
            sender.text = 1
            sender.SelectAll()
        End If

        If Trim(sender.text) = "1" Then
            sender.forecolor = Color.Gray
        Else
            sender.forecolor = Color.Black

        End If

        If Not frmMain.Koef_RelativeLock Then ResetCoefs_inIkainis()
    End Sub

    Private Sub Koeficientai_ResizeEnd(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.ResizeEnd
        frmMain.Koef_width = Me.Width
        frmMain.Koef_height = Me.Height
    End Sub
    <Runtime.InteropServices.DllImport("dwmapi.dll")> _
Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

    End Function
    ''' <summary>
    ''' The field order and Integer types must match the native left, right, top, bottom margins
    ''' layout.
    ''' </summary>
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    Private Sub CheckedListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckedListBox1.SelectedIndexChanged
        Dim rr, rm As String, s As Object, ws As SpreadsheetGear.IWorksheet
        ' Cell A2 (zero-based row 1, column 0) keeps its text before the first " *". The name of
        ' each checked item, cut before "(K", is then appended, skipping names containing S9 or
        ' S10.
        If CheckEdit1.Checked Then
            frmIkainis.wbFragmentas.GetLock()
            ws = frmIkainis.wbFragmentas.ActiveWorksheet
            rr = ws.Cells(1, 0).Text
            If InStr(rr, " *") > 0 Then rr = Split(rr, " *")(0)
            For Each s In CheckedListBox1.CheckedIndices
                rm = CheckedListBox1.Items(s)
                rm = Split(rm, "(K")(0)
                If InStr(rm, "S9") = 0 And InStr(rm, "S10") = 0 Then rr = rr & " *" & rm
            Next
            ws.Cells(1, 0).FormulaR1C1 = Replace(rr, "  ", " ")
            ws = Nothing
            frmIkainis.wbFragmentas.ReleaseLock()
        End If

    End Sub
End Class
