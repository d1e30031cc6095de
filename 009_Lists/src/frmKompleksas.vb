' A dialog gathers two validated codes plus four combo-box values and either accepts them directly
' or hands them to exportimport.exe for import, reporting the outcome through DialogResult and the
' form and button tags. On load it extends the window frame across the whole client area and sets
' its height from the saved expanded or collapsed setting, which Button3 toggles. New combo
' entries are appended to their .dat list files only on the direct accept path, and a shared
' context menu removes entries from whichever combo it was opened on.
Imports System.Runtime.InteropServices
Public Class frmKompleksas
    <DllImport("dwmapi.dll")>
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, _
ByRef pMarinset As MARGINS) As Integer
    End Function
    ''' <summary>
    ''' Mirrors the native DWM margins layout in field order, so the four fields must stay in this
    ''' order.
    ''' </summary>
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure
    Const MinimizedHeight As Integer = 154
    Const MaximizedHeight As Integer = 340
    ''' <summary>
    ''' Set by DataReceivedFromInsert and never reset here, so a "Cancel" seen during one import
    ''' still holds for any later import on this same instance.
    ''' </summary>
    Public CancelImport As Boolean = False

    Private Sub frmKompleksas_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            BackColor = Color.DarkGray
            Dim marg As New MARGINS
            ' Negative margins extend the frame over the entire client area.
            marg.LeftWidth = -1
            marg.RightWidth = -1
            marg.TopHeight = -1
            marg.Buttomheight = -1
            ' A nonzero HRESULT means the extension failed, so the transparency key is cleared,
            ' while a thrown exception shows the critical message and exits.
            Dim a As Integer = DwmExtendFrameIntoClientArea(Handle, marg)
            If a <> 0 Then TransparencyKey = Color.Empty
        Catch Ex As Exception
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try
        If My.Settings.Kompleksas_daugiau = True Then
            ' Height is scaled by AutoScaleDimensions.Height/100, and the Double result is rounded
            ' when assigned to the Integer Height; with 96 this gives 340*0.96 = 326.4, so 326.
            Me.Height = MaximizedHeight * Me.AutoScaleDimensions.Height / 100
            Button3.Text = "Mažiau..."
        Else
            Me.Height = MinimizedHeight * Me.AutoScaleDimensions.Height / 100
        End If
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        ' Rounding matches the collapsed height the form was given, e.g. 154*0.96 = 147.84 stored
        ' as 148, so 148 counts as collapsed and not as larger.
        If Me.Height > Math.Round(MinimizedHeight * Me.AutoScaleDimensions.Height / 100, 0) Then
            Me.Height = MinimizedHeight * Me.AutoScaleDimensions.Height / 100
            Button3.Text = "Daugiau..."
            My.Settings.Kompleksas_daugiau = False
        Else
            Me.Height = MaximizedHeight * Me.AutoScaleDimensions.Height / 100
            Button3.Text = "Mažiau..."
            My.Settings.Kompleksas_daugiau = True
        End If
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        If TextBox2.Text <> "" Then
            ' An empty TextBox2 falls through to the final Else, and an invalid folder name only
            ' marks its label and stops.
            If Sarasas.ValidForFolder(TextBox1.Text) = False Then
                Beep()
                Label1.ForeColor = Color.Red
                TextBox1.Focus()
                Exit Sub
            End If
            If Sarasas.ValidForFolder(TextBox2.Text) = False Then
                Beep()
                Label2.ForeColor = Color.Red
                TextBox2.Focus()
                Exit Sub
            End If
            ' Accepts when TextBox1 still equals its Tag or when CheckCode returns False;
            ' otherwise TextBox1 is flagged.
            If TextBox1.Text = TextBox1.Tag Or Sarasas.CheckCode(Label1.Tag, TextBox1.Text, TextBox2.Text) = False Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
                ' Only text typed in that is not already an item is appended to its list file.
                If ComboUzsakovas.Items.Contains(ComboUzsakovas.Text) = False Then Sarasas.AppendToList(ComboUzsakovas.Text, "uzsakovai.dat")
                If ComboRangovas.Items.Contains(ComboRangovas.Text) = False Then Sarasas.AppendToList(ComboRangovas.Text, "rangovai.dat")
                If ComboSutartis.Items.Contains(ComboSutartis.Text) = False Then Sarasas.AppendToList(ComboSutartis.Text, "sutartys.dat")
                If ComboVadovas.Items.Contains(ComboVadovas.Text) = False Then Sarasas.AppendToList(ComboVadovas.Text, "vadovai.dat")
                Me.Hide()
            Else
                Beep()
                Label1.ForeColor = Color.Red
                TextBox1.Focus()
            End If
        Else
            Beep()
            Label2.ForeColor = Color.Red
            TextBox2.Focus()
        End If

    End Sub

    Private Sub TextBox1_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        ' Rejects any of * ? ! space / \ | and the pair "-="; cancelling keeps focus in the box.
        If TextBox1.Text Like "*[*?! /\|]*" Or InStr(TextBox1.Text, "-=") > 0 Then
            e.Cancel = True
            Label1.ForeColor = Color.Red
            TextBox1.SelectAll()
        Else
            Label1.ForeColor = SystemColors.ControlText
        End If
    End Sub
    Private Sub TextBox2_Validating(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        ' Same check as TextBox1 except that spaces are allowed.
        If TextBox2.Text Like "*[*?!/\|]*" Or InStr(TextBox2.Text, "-=") > 0 Then
            e.Cancel = True
            Label2.ForeColor = Color.Red
            TextBox2.SelectAll()
        Else
            Label2.ForeColor = SystemColors.ControlText
        End If
    End Sub
    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Dim ImportDialog As Process
        Dim sinfo As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        ' Label1.Tag and both codes are joined by "|" and passed after an "IK|" prefix.
        Dim Data As String = Label1.Tag & "|" & TextBox1.Text & "|" & TextBox2.Text
        sinfo.WindowStyle = ProcessWindowStyle.Normal
        sinfo.Arguments = "IK|" & Data
        sinfo.UseShellExecute = False
        sinfo.RedirectStandardOutput = True
        sinfo.RedirectStandardInput = True
        ImportDialog = Process.Start(sinfo)
        ImportDialog.EnableRaisingEvents = True
        AddHandler ImportDialog.OutputDataReceived, AddressOf DataReceivedFromInsert
        ImportDialog.BeginOutputReadLine()
        ' Polls once a second until the external program exits, blocking the form meanwhile; its
        ' output lines arrive separately through DataReceivedFromInsert.
        While ImportDialog.HasExited = False
            System.Threading.Thread.Sleep(1000)
        End While
        ' The extra second gives any output still pending time to reach the handler before
        ' CancelImport is read.
        System.Threading.Thread.Sleep(1000)
        Button4.Tag = "Importing"
        Me.Tag = Data
        If CancelImport = True Then
            Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
        Me.Hide()
    End Sub

    Public Sub DataReceivedFromInsert(sender As Object, e As DataReceivedEventArgs)
        If e.Data = "Cancel" Then CancelImport = True
        ' While the tag still holds "Importing", the next output line replaces it.
        If Button4.Tag = "Importing" Then Button4.Tag = e.Data
    End Sub

    Private Sub mnuDeleteConfirmed_Click(sender As Object, e As EventArgs) Handles mnuDeleteConfirmed.Click
        ' All four combos share one menu, so the combo it was opened on decides which list file is edited.
        Dim Control As String = mnuPasalinti.SourceControl.Name
        Select Case Control
            Case "ComboUzsakovas"
                Sarasas.RemoveFromList(ComboUzsakovas.Text, "uzsakovai.dat", ComboUzsakovas)
            Case "ComboRangovas"
                Sarasas.RemoveFromList(ComboRangovas.Text, "rangovai.dat", ComboRangovas)
            Case "ComboSutartis"
                Sarasas.RemoveFromList(ComboSutartis.Text, "sutartys.dat", ComboSutartis)
            Case "ComboVadovas"
                Sarasas.RemoveFromList(ComboVadovas.Text, "vadovai.dat", ComboVadovas)
        End Select
    End Sub
End Class
