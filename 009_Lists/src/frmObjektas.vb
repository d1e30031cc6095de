' A dialog that collects two text entries and a combo value, checks them, and either accepts them
' or runs an external import program. On load it extends the window frame over the whole form and
' sets the height from a saved setting, and one button toggles between two heights and saves the
' choice. The first action button checks the entries with Sarasas helpers, while the second starts
' exportimport.exe, waits for it and keeps its first output line in Button4.Tag. Both hide the
' form with an OK result, so the caller reads the fields and Tag afterwards.
Imports System.Runtime.InteropServices
Imports System.Threading
Public Class frmObjektas
    ''' <summary>
    ''' Both heights are scaled by AutoScaleDimensions.Height / 100, so with a height of 96, 154
    ''' becomes 147.84, which is stored as 148.
    ''' </summary>
    Private Const MinimizedHeight = 154
    Private Const MaximizedHeight = 275


    '//Declaration required for keeping the nonclientarea 
    '//dark even when the drop shadow is enabled for XP systems
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    '//Used for thr Non-Client Area Darkness On NON-VISTA & NON-Win7 OSes
    <DllImport("dwmapi.dll", EntryPoint:="DwmExtendFrameIntoClientArea")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function

    Private Sub frmObjektas_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.BackColor = Color.DarkGray
            Dim ObjPrimaryNonClientInset As New MARGINS
            ' Margins of -1 extend the frame across the entire client area, and a nonzero result
            ' clears TransparencyKey.
            ObjPrimaryNonClientInset.LeftWidth = -1
            ObjPrimaryNonClientInset.RightWidth = -1
            ObjPrimaryNonClientInset.TopHeight = -1
            ObjPrimaryNonClientInset.Buttomheight = -1
            Dim intError As Integer = DwmExtendFrameIntoClientArea(Me.Handle, ObjPrimaryNonClientInset)
            If intError <> 0 Then Me.TransparencyKey = Color.Empty
        Catch ex As Exception
            ' Reached when the call throws, for example when dwmapi.dll cannot be loaded, and the
            ' application then exits.
            MsgBox("Sistema nepalaiko Aero stiliaus!", MsgBoxStyle.Critical, "Kritinė klaida")
            Application.Exit()
        End Try

        If My.Settings.Objektas_daugiau = True Then
            Me.Height = MaximizedHeight * Me.AutoScaleDimensions.Height / 100
            Button3.Text = "Mažiau..."
        Else
            Me.Height = MinimizedHeight * Me.AutoScaleDimensions.Height / 100
        End If
    End Sub

    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button3.Click
        ' Height is an Integer, so it is compared with the rounded collapsed height, and anything
        ' taller counts as expanded.
        If Me.Height > Math.Round(MinimizedHeight * Me.AutoScaleDimensions.Height / 100, 0) Then
            Me.Height = MinimizedHeight * Me.AutoScaleDimensions.Height / 100
            Button3.Text = "Daugiau..."
            My.Settings.Objektas_daugiau = False
        Else
            Me.Height = MaximizedHeight * Me.AutoScaleDimensions.Height / 100
            Button3.Text = "Mažiau..."
            My.Settings.Objektas_daugiau = True

        End If
    End Sub

    Private Sub TextBox1_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox1.Validating
        ' Rejects text containing *, ?, !, space, /, \ or |, or the pair "-="; cancelling keeps
        ' focus in the box until it is corrected.
        If TextBox1.Text Like "*[*?! /\|]*" Or InStr(TextBox1.Text, "-=") > 0 Then
            e.Cancel = True
            Label1.ForeColor = Color.Red
            TextBox1.SelectAll()
        Else
            Label1.ForeColor = SystemColors.ControlText
        End If
    End Sub

    Private Sub TextBox2_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TextBox2.Validating
        ' Same check as TextBox1, except that spaces are allowed here.
        If TextBox2.Text Like "*[*?!/\|]*" Or InStr(TextBox2.Text, "-=") > 0 Then
            e.Cancel = True
            Label2.ForeColor = Color.Red
            TextBox2.SelectAll()
        Else
            Label2.ForeColor = SystemColors.ControlText
        End If
    End Sub


    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' An empty TextBox2 is refused before either folder check runs.
        If TextBox2.Text <> "" Then
            If Sarasas.ValidForFolder(TextBox1.Text) = False Then
                Beep()
                Label1.ForeColor = Color.Red
                TextBox1.Focus()
                Exit Sub
            ElseIf Sarasas.ValidForFolder(TextBox2.Text) = False Then
                Beep()
                Label2.ForeColor = Color.Red
                TextBox2.Focus()
                Exit Sub
            Else
                ' Accepts when TextBox1 still equals its Tag or when CheckCode returns False;
                ' otherwise TextBox1 is flagged.
                If TextBox1.Text = TextBox1.Tag Or Sarasas.CheckCode(Label1.Tag, TextBox1.Text, TextBox2.Text) = False Then

                    Me.DialogResult = DialogResult.OK
                    ' A combo value not already in the list is appended to vadovai.dat.
                    If comboVadovas.Items.Contains(comboVadovas.Text) = False Then Sarasas.AppendToList(comboVadovas.Text, "vadovai.dat")


                    ' Hide rather than Close leaves the fields readable by the caller.
                    Me.Hide()
                Else
                    Beep()
                    Label1.ForeColor = Color.Red
                    TextBox1.Focus()
                    Exit Sub
                End If
            End If
        Else
            Beep()
            Label2.ForeColor = Color.Red
            TextBox2.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub Button4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button4.Click
        Dim procItem As ProcessStartInfo
        Dim proc As Process
        procItem = New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        ' For Label1.Tag "C:\Data", "A1" and "Name", this builds "C:\Data\|A1|Name", and the
        ' process receives "IO|C:\Data\|A1|Name".
        Dim arg As String = Label1.Tag & IO.Path.DirectorySeparatorChar & "|" & TextBox1.Text & "|" & TextBox2.Text
        procItem.WindowStyle = ProcessWindowStyle.Normal
        procItem.Arguments = "IO|" & arg
        procItem.UseShellExecute = False
        procItem.RedirectStandardOutput = True
        procItem.RedirectStandardInput = True
        ' Sentinel value, so that only the first output line replaces it.
        Button4.Tag = "Importing"
        proc = Process.Start(procItem)
        proc.EnableRaisingEvents = True
        AddHandler proc.OutputDataReceived, AddressOf DataReceivedFromInsertO
        proc.BeginOutputReadLine()

        ' Polls once a second on the UI thread, and the extra sleep gives pending output lines
        ' time to arrive before Dispose.
        Do Until proc.HasExited = True
            Thread.Sleep(1000)
        Loop
        Thread.Sleep(1000)
        proc.Dispose()

        ' Tag holds the arguments without the "IO|" prefix.
        Me.Tag = arg
        Me.DialogResult = DialogResult.OK
        Me.Hide()
    End Sub


    Public Sub DataReceivedFromInsertO(ByVal sender As Object, ByVal e As DataReceivedEventArgs)

        ' Raised for each output line; after the first line replaces the sentinel, later lines and
        ' the end-of-stream call no longer match and are ignored.
        If Button4.Tag = "Importing" Then
            Button4.Tag = e.Data
        End If
    End Sub
End Class
