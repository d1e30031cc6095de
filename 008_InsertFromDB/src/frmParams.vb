' Settings dialog that restores search and display options from My.Settings on load and writes
' each one back as its control changes, in some cases also pushing the change straight into
' frmMain's trees. On load it extends the window frame through the DWM API and fills dbGrid and
' cGrid through dbProcs. Up and down buttons move rows inside those two grids. A separate button
' times repeated LoadFragmentas calls and reports the elapsed seconds.
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Runtime.InteropServices

Public Class frmParams


    Private Sub frmParams_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        Me.Hide()
    End Sub

    Private Sub frmParams_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load


        ' Registers the bonus skin set before any control settings below are applied.
        DevExpress.UserSkins.BonusSkins.Register()


        ' Extends the glass frame 2 px on the left and right, 28 px at the top and 44 px at the
        ' bottom. If dwmapi.dll or the function cannot be loaded, the P/Invoke throws. The dialog
        ' then shows an error and exits the whole application. The HRESULT in result is not
        ' inspected.
        Try
            Dim m As New MARGINS
            m.LeftWidth = 2
            m.RightWidth = 2
            m.TopHeight = 28
            m.Buttomheight = 44
            Dim result As Integer : result = DwmExtendFrameIntoClientArea(Handle, m)
        Catch ex As System.Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical + MsgBoxStyle.OkOnly, "Kritinė klaida")
            Application.Exit()
        End Try


        ' Grid contents come from dbProcs before the option controls are restored.
        dbProcs.LoadDatabases_Parametrai(dbGrid)
        dbProcs.LoadCosts_Parametrai(cGrid)

        ' Setting these controls raises their CheckedChanged handlers, so each value is written
        ' back to the same setting. CheckEdit9 also updates the column visibility in
        ' frmMain._RTree during load.
        RadioGroup2.SelectedIndex = My.Settings.Pagrindiniai_resursai_state
        CheckEdit10.Checked = My.Settings.Paieska_VisiZodziai
        CheckEdit11.Checked = My.Settings.Paieska_BetKuris
        CheckEdit13.Checked = My.Settings.Paieska_VisiZodziai_RES
        CheckEdit12.Checked = My.Settings.Paieska_BetKuris_RES
        CheckEdit7.Checked = My.Settings.AutoS9S10
        CheckEdit9.Checked = My.Settings.Resursai_KainaSarase

    End Sub
    ''' <summary>
    ''' Sequential layout keeps the four Integers in the order the native MARGINS structure expects:
    ''' left, right, top, bottom.
    ''' </summary>
    <StructLayout(LayoutKind.Sequential)> _
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure
    Public Declare Function DwmExtendFrameIntoClientArea Lib "dwmapi.dll" (ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer

#Region "Viršutinės lentelės redagavimo mygtukai"
    ''' <summary>
    ''' Moves the current row one place up by removing it and reinserting it at Index - 1, then
    ''' re-selects it in the same column so focus follows the row. For example, a row at index 3
    ''' ends up at 2. The top row (index 0) is left alone.
    ''' </summary>
    Private Sub dbUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbUp.Click
        With dbGrid
            If .CurrentCell.RowIndex > 0 Then
                Dim Index As Integer = .CurrentCell.RowIndex
                Dim Row As DataGridViewRow = .CurrentRow

                .Rows.Remove(Row)
                .Rows.Insert(Index - 1, Row)
                .CurrentCell = .Rows(Index - 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Mirror of dbUp. The guard against Rows.Count - 1 keeps the last row from being inserted past
    ''' the end.
    ''' </summary>
    Private Sub dbDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dbDown.Click
        With dbGrid
            If .CurrentCell.RowIndex < .Rows.Count - 1 Then
                Dim Index As Integer = .CurrentCell.RowIndex
                Dim Row As DataGridViewRow = .CurrentRow

                .Rows.Remove(Row)
                .Rows.Insert(Index + 1, Row)
                .CurrentCell = .Rows(Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub
#End Region
#Region "Apačios lentelės redagavimo mygalukai"
    ''' <summary>
    ''' Same move-up logic as dbUp, applied to cGrid.
    ''' </summary>
    Private Sub cUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cUp.Click
        With cGrid
            If .CurrentCell.RowIndex > 0 Then
                Dim Index As Integer = .CurrentCell.RowIndex
                Dim Row As DataGridViewRow = .CurrentRow

                .Rows.Remove(Row)
                .Rows.Insert(Index - 1, Row)
                .CurrentCell = .Rows(Index - 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same move-down logic as dbDown, applied to cGrid.
    ''' </summary>
    Private Sub cDown_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cDown.Click
        With cGrid
            If .CurrentCell.RowIndex < .Rows.Count - 1 Then
                Dim Index As Integer = .CurrentCell.RowIndex
                Dim Row As DataGridViewRow = .CurrentRow

                .Rows.Remove(Row)
                .Rows.Insert(Index + 1, Row)
                .CurrentCell = .Rows(Index + 1).Cells(.CurrentCell.ColumnIndex)
            End If
        End With
    End Sub
#End Region

    ''' <summary>
    ''' Runs a fixed set of 21 LoadFragmentas calls three times and shows the total wall-clock time
    ''' in Label1, rounded to 3 decimals.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Me.Cursor = Cursors.WaitCursor
        ProgressBarControl1.EditValue = 0
        ProgressBarControl1.Visible = True
        ' The loop runs on the UI thread without pumping messages, so Refresh is needed for the
        ' progress bar and cursor to repaint.
        Me.Refresh()
        Dim t1, t2 As Date
        t1 = Now()
        For i As Integer = 1 To 3
            dbProcs.LoadFragmentas("N1-1", "")
            dbProcs.LoadFragmentas("N4-184", "")
            dbProcs.LoadFragmentas("N4-28", "")
            dbProcs.LoadFragmentas("N5-115-2", "")
            dbProcs.LoadFragmentas("N6-227", "")
            dbProcs.LoadFragmentas("N6-48", "")
            dbProcs.LoadFragmentas("N7-43", "")
            dbProcs.LoadFragmentas("N7-101", "")
            dbProcs.LoadFragmentas("N8-17", "")
            dbProcs.LoadFragmentas("N8-228", "")
            ProgressBarControl1.EditValue = i * 33 - 15
            Me.Refresh()
            dbProcs.LoadFragmentas("N9-146-1", "")
            dbProcs.LoadFragmentas("N10-1-1", "")
            dbProcs.LoadFragmentas("N10-104", "")
            dbProcs.LoadFragmentas("N11-65", "")
            dbProcs.LoadFragmentas("N11-74", "")
            dbProcs.LoadFragmentas("N12-22", "")
            dbProcs.LoadFragmentas("N12-149", "")
            dbProcs.LoadFragmentas("N13-150", "")
            dbProcs.LoadFragmentas("N13-196", "")
            dbProcs.LoadFragmentas("N15-164-2", "")
            dbProcs.LoadFragmentas("N16-138-2", "")
            ProgressBarControl1.EditValue = i * 33
            Me.Refresh()
        Next
        t2 = Now()
        ProgressBarControl1.EditValue = 100
        Label1.Text = "Trukmė: " & Math.Round((t2 - t1).TotalSeconds, 3) & " sek."
        ProgressBarControl1.Visible = False
        Me.Cursor = Cursors.Default


    End Sub

    ''' <summary>
    ''' Stores the radio selection and the price-in-list flag. CheckEdit9 also writes this flag in
    ''' its own handler.
    ''' </summary>
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        My.Settings.Pagrindiniai_resursai_state = RadioGroup2.SelectedIndex
        My.Settings.Resursai_KainaSarase = CheckEdit9.Checked
    End Sub

    Private Sub CheckEdit10_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit10.CheckedChanged
        My.Settings.Paieska_VisiZodziai = CheckEdit10.Checked
    End Sub

    Private Sub CheckEdit11_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit11.CheckedChanged
        My.Settings.Paieska_BetKuris = CheckEdit11.Checked
    End Sub

    Private Sub CheckEdit13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit13.CheckedChanged
        My.Settings.Paieska_VisiZodziai_RES = CheckEdit13.Checked
    End Sub

    Private Sub CheckEdit12_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit12.CheckedChanged
        My.Settings.Paieska_BetKuris_RES = CheckEdit12.Checked
    End Sub

    Private Sub CheckEdit7_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit7.CheckedChanged
        My.Settings.AutoS9S10 = CheckEdit7.Checked
    End Sub


    ''' <summary>
    ''' Updates both the stored setting and frmMain's field, so the main form sees the change
    ''' without re-reading settings.
    ''' </summary>
    Private Sub CheckEdit15_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit15.CheckedChanged
        My.Settings.GreitasisIvedimas_RodytiSarase = CheckEdit15.Checked
        frmMain.GreituojuBuduRodytiSarase = CheckEdit15.Checked
    End Sub

    ''' <summary>
    ''' Applies the chosen colour only to the focused cell of frmMain._DBTree. Nothing here saves it
    ''' to settings.
    ''' </summary>
    Private Sub ColorEdit1_ColorChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ColorEdit1.ColorChanged
        Dim c As Color = CType(ColorEdit1.EditValue, Color)
        frmMain._DBTree.Appearance.FocusedCell.BackColor = c
    End Sub

    ''' <summary>
    ''' Builds a new Font from the current one and sets or clears only the Bold bit, keeping the
    ''' other styles. For example, Bold|Italic unchecked becomes Italic. UseFont must be True for
    ''' the appearance font to take effect.
    ''' </summary>
    Private Sub CheckEdit14_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit14.CheckedChanged

        Dim tempFont As Font = frmMain._DBTree.Appearance.FocusedCell.Font
        frmMain._DBTree.Appearance.FocusedCell.Options.UseFont = True
        frmMain._DBTree.Appearance.FocusedCell.Font = New Font(tempFont, If(CheckEdit14.Checked, tempFont.Style Or FontStyle.Bold, tempFont.Style And Not FontStyle.Bold))

    End Sub

    ''' <summary>
    ''' Column 1 of frmMain._RTree is shown or hidden to match the saved flag.
    ''' </summary>
    Private Sub CheckEdit9_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckEdit9.CheckedChanged
        My.Settings.Resursai_KainaSarase = CheckEdit9.Checked
        frmMain._RTree.Columns(1).Visible = My.Settings.Resursai_KainaSarase
    End Sub
End Class
