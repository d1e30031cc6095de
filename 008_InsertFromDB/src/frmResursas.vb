' Shows a form whose input fields change with the chosen option, and which stays linked to
' frmMain. On load it extends the window glass frame 2 pixels on each side, then applies frmMain's
' default option to RadioGroup1. Picking an option in RadioGroup1, or typing a number in
' TextEdit11, first hides every field through Disable_tbs and then shows only the subset for that
' choice. RadioGroup2 hides or shows row 2 of the worksheet in wbFragmentas. Moving the form
' records its offset from frmMain, and a user close unchecks frmMain.cbResursas.
Imports SpreadsheetGear.Windows
Imports System.Data.SqlClient
Imports SpreadsheetGear
Imports DevExpress.XtraEditors

Public Class frmResursas

    ''' <summary>
    ''' The field order must stay left, right, top, bottom, since the struct is passed to the native
    ''' call as four consecutive Int32 values.
    ''' </summary>
    Public Structure MARGINS
        Public LeftWidth As Int32
        Public RightWidth As Int32
        Public TopHeight As Int32
        Public Buttomheight As Int32
    End Structure

    <System.Runtime.InteropServices.DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function

    Private Sub frmResursas_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Only user-initiated closes clear the checkbox, so closes caused by Application.Exit or
        ' by other code leave it as it was.
        If e.CloseReason = CloseReason.UserClosing Then
            frmMain.cbResursas.Checked = False
        End If
    End Sub

    Private Sub frmResursas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' If dwmapi.dll cannot be loaded, the call throws, the user sees a critical message box
        ' and the application exits.
        Try
            Dim margin As MARGINS = New MARGINS
            margin.LeftWidth = 2
            margin.RightWidth = 2
            margin.TopHeight = 2
            margin.Buttomheight = 2
            Dim result = DwmExtendFrameIntoClientArea(Me.Handle, margin)
        Catch ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try
        ' Setting SelectedIndex raises SelectedIndexChanged when the value differs from the
        ' current one, so the matching field layout is applied at load.
        Me.RadioGroup1.SelectedIndex = frmMain.DefaultResOption
    End Sub

    Private Sub RadioGroup1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioGroup1.SelectedIndexChanged
        ' Everything is reset first so that each case only has to switch on its own fields.
        Disable_tbs()
        ' TextEdit11 stays editable only in case 4, where its number chooses the layout instead of
        ' the option.
        Me.TextEdit11.Enabled = False
        Select Case sender.selectedindex
            Case 0
                tbK1.Visible = True
                tbK5.Visible = True
                tbS9.Visible = True
                tbS10.Visible = True
                tbS11.Visible = True
                Label1.ForeColor = Color.Black
                Label2.ForeColor = Color.Black
                Label3.ForeColor = Color.Black
                Label16.ForeColor = Color.Black
            ' Cases 1, 3 and 4 all show tbK3 and tbK7.
            Case 1, 3
                tbK3.Visible = True
                tbK7.Visible = True
                Label15.ForeColor = Color.Black
            Case 2
                tbK2.Visible = True
                tbK6.Visible = True
                Label14.ForeColor = Color.Black
            Case 4
                Me.TextEdit11.Enabled = True
                tbK3.Visible = True
                tbK7.Visible = True
                Label15.ForeColor = Color.Black
        End Select
    End Sub

    Private Sub Disable_tbs()
        tbK1.Visible = False
        tbK2.Visible = False
        tbK3.Visible = False

        tbK5.Visible = False
        tbK6.Visible = False
        tbK7.Visible = False

        tbS9.Visible = False
        tbS10.Visible = False
        tbS11.Visible = False

        Label16.ForeColor = Color.LightGray
        Label1.ForeColor = Color.LightGray
        Label2.ForeColor = Color.LightGray
        Label3.ForeColor = Color.LightGray
        Label14.ForeColor = Color.LightGray
        Label15.ForeColor = Color.LightGray
    End Sub

    Private Sub TextEdit11_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEdit11.EditValueChanged
        Disable_tbs()
        ' Val reads the leading number and gives 0 for empty or non-numeric text, so such input
        ' leaves every field hidden. For example, "25" shows tbK3 and tbK7, while "19.5" falls
        ' between two ranges and shows nothing.
        Dim k As Double = Val(sender.text)
        If k >= 1 AndAlso k <= 19 Then
            tbK1.Visible = True
            tbK5.Visible = True
            tbS9.Visible = True
            tbS10.Visible = True
            tbS11.Visible = True
            Label1.ForeColor = Color.Black
            Label2.ForeColor = Color.Black
            Label3.ForeColor = Color.Black
            Label16.ForeColor = Color.Black
        ElseIf k >= 20 AndAlso k <= 69 Then
            tbK3.Visible = True
            tbK7.Visible = True
            Label15.ForeColor = Color.Black
        ElseIf k >= 70 AndAlso k <= 89 Then
            tbK2.Visible = True
            tbK6.Visible = True
            Label14.ForeColor = Color.Black
        ElseIf k >= 90 Then
            tbK3.Visible = True
            tbK7.Visible = True
            Label15.ForeColor = Color.Black
        End If
    End Sub

    Private Sub RadioGroup2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RadioGroup2.SelectedIndexChanged
        wbFragmentas.GetLock()
        ' Index 1 hides row 2 and any other index shows it again.
        wbFragmentas.ActiveWorkbook.ActiveWorksheet.Range("A2").EntireRow.Hidden = sender.selectedindex = 1
        wbFragmentas.ReleaseLock()
    End Sub

    Private Sub frmResursas_LocationChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.LocationChanged
        If frmMain.Resursai_RelativeLock = False Then
            ' The offset is stored relative to frmMain. For example, Left 500 with frmMain.Left
            ' 200 stores 300.
            frmMain.Resursai_RelativeLeft = Me.Left - frmMain.Left
            frmMain.Resursai_RelativeTop = Me.Top - frmMain.Top
        End If
    End Sub
End Class
