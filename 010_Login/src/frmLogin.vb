Imports System.IO
Imports System.Net.Sockets
Imports System.Security.Cryptography
Imports System.Runtime.InteropServices

''' <summary>
''' Login window that checks the licence and service terms, runs the automatic updater, and lists
''' users, either starting the user-list program for a chosen user or waiting for an update before
''' doing so. The state is kept in the fields below and shared between the Load handler and the
''' updater events.
''' </summary>
Public Class frmLogin
    ''' <summary>
    ''' Collects notice lines shown in the info dialog when no licence is found; each line is
    ''' prefixed with a line feed, and the first one is stripped before display.
    ''' </summary>
    Public InfoMessage As String = ""
    ''' <summary>
    ''' While True, double-click and Enter on the user list do nothing, so a login cannot start
    ''' during an update check; the no-update branches of Load clear it, as do the updater's 100%
    ''' progress and failure events.
    ''' </summary>
    Public WaitForUpdate As Boolean = True
    Public CanBeUpdated_PROG As Boolean = False
    Public CanBeUpdated_DB As Boolean = False
    ''' <summary>
    ''' True only while the form is hidden during an auto-start update; the updater's success,
    ''' up-to-date and failure handlers then launch lists.exe for the selected user and close the
    ''' form.
    ''' </summary>
    Public HiddenUpdate As Boolean = False
    Public Shared LastSysTime As DateTime

    ''' <summary>
    ''' Saves the selected user index and the window size so that Load can restore them next time.
    ''' </summary>
    Private Sub frmLogin_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        With My.Settings
            If UsersList.SelectedIndices.Count > 0 Then
                .SelectedUser = UsersList.SelectedIndices(0)
            End If
            .Width = Width
            .Height = Height
        End With
    End Sub


    ''' <summary>
    ''' Shows the update progress first, then fills the user list, and only then decides on
    ''' auto-start, because that decision needs both WaitForUpdate and the restored selection.
    ''' </summary>
    Private Sub frmLogin_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        pbSupport.Image = ImageList3.Images(0)
        Dim toolTip2 As New ToolTip()
        toolTip2.SetToolTip(pbSupport, My.Resources.PagalbaInternetu)

        pbAddUser.Image = ImageList3.Images(1)
        toolTip2.SetToolTip(pbAddUser, My.Resources.VartotojuSarasas)

        pbInfo.Image = ImageList3.Images(2)
        toolTip2.SetToolTip(pbInfo, My.Resources.Licencija)

        Me.Width = My.Settings.Width
        Me.Height = My.Settings.Height
        CheckBox1.Checked = My.Settings.DontShowAnymore
        Me.Cursor = Cursors.WaitCursor()

        ' Without a licence, only the info dialog is shown and the form closes (else branch).
        If LicencePresent() Then

            Progress.Show()
            Progress.Label1.Text = "Tikrinama ar galimi atnaujinimai..."
            Progress.ProgressBar1.Value = 50
            Progress.Refresh()

            WaitForUpdate = True
            Try
                ' Label3 holds the program's service end date as "year.month.day"; updates are
                ' only attempted before that day.
                If InUpdatePeriod(Label3.Text) Then
                    Progress.Hide()
                    ' With no updater executable present, WaitForUpdate is cleared so users can
                    ' log in right away.
                    If FileIO.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\wyUpdate.exe") Then
                        AutomaticUpdater1.UpdateType = wyDay.Controls.UpdateType.Automatic
                        AutomaticUpdater1.ForceCheckForUpdate()
                        Label7.Text = "."
                    Else
                        Label7.Text = "Nerasta atnaujinimo programa."
                        WaitForUpdate = False
                    End If
                Else
                    AutomaticUpdater1.UpdateType = wyDay.Controls.UpdateType.DoNothing
                    AutomaticUpdater1.Enabled = False
                    WaitForUpdate = False
                    Label3.ForeColor = Color.Red
                    Progress.Close()
                    Label7.Text = "Programos aptarnavimo terminas pasibaigė."
                End If
            Catch ex As Exception
                AutomaticUpdater1.UpdateType = wyDay.Controls.UpdateType.DoNothing
                AutomaticUpdater1.Enabled = False
                WaitForUpdate = False
                Progress.Close()
                Label7.Text = ex.Message
            End Try
            Me.Cursor = Cursors.Default()

            ' The list is refilled from QUASATORUsers; pbAddUser_Click repeats these steps, so
            ' changes to the item layout must be made in both places.
            LoadUsersNEW()
            UsersList.Items.Clear()
            Dim listViewItem As ListViewItem
            For Each usr As QUASATORUser In QUASATORUsers
                listViewItem = New ListViewItem()
                listViewItem.Text = usr.Vardas
                listViewItem.ImageIndex = usr.PictureIndex
                listViewItem.Tag = usr.Slaptazodis
                UsersList.Items.Add(listViewItem)
            Next
            ' If the saved index points past the current list, auto-start is turned off so the
            ' branch below cannot run without a selection.
            If My.Settings.SelectedUser <= UsersList.Items.Count - 1 Then
                UsersList.SelectedIndices.Add(My.Settings.SelectedUser)
            Else
                CheckBox1.Checked = False
            End If

            ' alertmessage1.txt is a marker file created by copying the licence file, so this
            ' notice and GenerateLicenceData run only while the marker is missing, normally once.
            If Not FileIO.FileSystem.FileExists(Application.StartupPath & "\alertmessage1.txt") Then
                FileIO.FileSystem.CopyFile(Application.StartupPath & "\quasator3.lic", Application.StartupPath & "\alertmessage1.txt")
                MsgBox("Gerbiami vartotojai!" & vbLf & "Darbalaukyje (desktop) Jums suformuota licence.dat byla. BŪTINAI persiųskite ją adresu licencijos@pagalba.example. Jums bus išsiųsta atnaujinta licencija.", MsgBoxStyle.Exclamation, "Dėmesio!")
                info.GenerateLicenceData()
            End If

            ' Auto-start: with "don't show" checked and a user selected, login is skipped.
            If (CheckBox1.Checked And UsersList.SelectedItems.Count > 0) Then



                Try
                    ' When an update is pending, the form is only hidden so that the updater
                    ' events stay alive and launch lists.exe later; otherwise lists.exe starts now
                    ' with the user's name as its argument.
                    If WaitForUpdate Then
                        HiddenUpdate = True
                        Progress.Label1.Text = "Luktelėkite, vykdomas atnaujinimas"
                        Progress.Show()
                    Else
                        Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "lists.exe " & UsersList.SelectedItems(0).Text, AppWinStyle.NormalFocus)
                    End If

                Catch ex As Exception
                    MsgBox(My.Resources.KlaidaPaleidziantVartotojoSarasus2 & ex.Message, MsgBoxStyle.OkOnly, My.Resources.Demesio)
                Finally
                    If HiddenUpdate Then
                        Me.Hide()
                    Else
                        Me.Close()
                    End If
                End Try


            End If
        Else 'check for license file
            Me.Cursor = Cursors.Default()
            InfoMessage = InfoMessage & vbLf & "> " & My.Resources.NerastasLicencijosFailas
            InfoMessage = InfoMessage & vbLf & "Neturint licencijos, programos, paleistos DEMO režimu galimybės bus apribotos"
            ' Removes the leading line feed added before the first notice line; Mid with length
            ' 9999 takes the rest of any message up to that size.
            If Strings.Left(InfoMessage, 1) = vbLf Then
                InfoMessage = Mid(InfoMessage, 2, 9999)
            End If
            info.Label1.Text = Trim(InfoMessage)
            info.ShowDialog()
            Me.Close()
        End If 'check for license file
    End Sub ' form load

    ''' <summary>
    ''' Switches the info dialog from message mode (Label1) to list mode (ListBox1) before showing
    ''' it.
    ''' </summary>
    Private Sub PictureBox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbInfo.Click
        info.Label1.Visible = False
        info.ListBox1.Visible = True
        info.ShowDialog()
    End Sub

    Private Sub pbSupport_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSupport.Click
        Try
            Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "TeamViewerQS.exe", AppWinStyle.NormalFocus)
        Catch ex As Exception
            MsgBox(My.Resources.KlaidaPaleidžiantPagalbosInternetuModulį & ex.Message, MsgBoxStyle.OkOnly, My.Resources.Demesio)
        End Try
    End Sub

    Private Sub pbAddUser_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAddUser.Click
        ' The typed text must equal the AdminPassword setting exactly; the list is rebuilt after
        ' the user dialog without calling LoadUsersNEW again, so it shows whatever frmUsers left
        ' in QUASATORUsers.
        If InputBox("Slaptažodis:", "Dėmesio!") = My.Settings.AdminPassword Then
            frmUsers.ShowDialog()
            UsersList.Items.Clear()
            Dim listViewItem As ListViewItem
            For Each usr As QUASATORUser In QUASATORUsers
                listViewItem = New ListViewItem()
                listViewItem.Text = usr.Vardas
                listViewItem.ImageIndex = usr.PictureIndex
                listViewItem.Tag = usr.Slaptazodis
                UsersList.Items.Add(listViewItem)
            Next
        Else
            MsgBox("Priėjimas negalimas.", MsgBoxStyle.Critical, "Dėmesio!")
        End If
    End Sub

    ''' <summary>
    ''' The hover handlers swap each icon between a normal and a highlighted image: indexes 0/3 for
    ''' support, 1/4 for users, and 2/5 for info.
    ''' </summary>
    Private Sub pbSupport_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSupport.MouseEnter
        pbSupport.Image = ImageList3.Images(3)
    End Sub

    Private Sub pbSupport_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbSupport.MouseLeave
        pbSupport.Image = ImageList3.Images(0)
    End Sub

    Private Sub pbAddUser_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAddUser.MouseEnter
        pbAddUser.Image = ImageList3.Images(4)
    End Sub

    Private Sub pbAddUser_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbAddUser.MouseLeave
        pbAddUser.Image = ImageList3.Images(1)
    End Sub

    Private Sub pbInfo_MouseEnter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbInfo.MouseEnter
        pbInfo.Image = ImageList3.Images(5)
    End Sub

    Private Sub pbInfo_MouseLeave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pbInfo.MouseLeave
        pbInfo.Image = ImageList3.Images(2)
    End Sub

    ''' <summary>
    ''' Opens the password dialog only when no update is pending.
    ''' </summary>
    Private Sub UsersList_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UsersList.DoubleClick
        If Not WaitForUpdate Then
            pass.ShowDialog()
        End If
    End Sub

    Private Sub UsersList_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles UsersList.KeyUp
        If Not WaitForUpdate Then
            If e.KeyCode = Keys.Enter Then
                pass.ShowDialog()
            End If
        End If
    End Sub

    Private Sub CheckBox1_CheckedChanged1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CheckBox1.CheckedChanged
        My.Settings.DontShowAnymore = CheckBox1.Checked
    End Sub

    ''' <summary>
    ''' A download starting re-blocks login until progress reaches 100 or the download fails.
    ''' </summary>
    Private Sub AutomaticUpdater1_BeforeDownloading(ByVal sender As System.Object, ByVal e As wyDay.Controls.BeforeArgs) Handles AutomaticUpdater1.BeforeDownloading
        WaitForUpdate = True
        If (HiddenUpdate) Then
            Progress.Label1.Text = "Atsisiunčiamas atnaujinimas..."
            frmWait.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' On a failed download during a hidden update, the program falls back to launching lists.exe
    ''' as if no update existed. SelectedItems(0) is valid here because HiddenUpdate is only set
    ''' when an item was selected.
    ''' </summary>
    Private Sub AutomaticUpdater1_DownloadingOrExtractingFailed(ByVal sender As System.Object, ByVal e As wyDay.Controls.FailArgs) Handles AutomaticUpdater1.DownloadingOrExtractingFailed
        WaitForUpdate = False
        If (HiddenUpdate) Then
            HiddenUpdate = False
            Progress.Close()
            Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "lists.exe " & UsersList.SelectedItems(0).Text, AppWinStyle.NormalFocus)
            Me.Close()
            Exit Sub
        End If
    End Sub


    Private Sub AutomaticUpdater1_ProgressChanged(ByVal sender As System.Object, ByVal _progress As Integer) Handles AutomaticUpdater1.ProgressChanged
        If HiddenUpdate Then
            Progress.ProgressBar1.Value = _progress
        End If
        ' Reaching 100% unblocks login even before installation finishes.
        If _progress = 100 Then
            WaitForUpdate = False
        End If
        Exit Sub
    End Sub

    ''' <summary>
    ''' Installs as soon as the update is ready, with no confirmation step.
    ''' </summary>
    Private Sub AutomaticUpdater1_ReadyToBeInstalled(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AutomaticUpdater1.ReadyToBeInstalled
        AutomaticUpdater1.InstallNow()
    End Sub

    ''' <summary>
    ''' Returns True only when today, from GetDateTime with the time removed, is strictly before the
    ''' date in d1, given as "year.month.day". On the end date itself Compare returns 0, so the
    ''' result is False. A malformed d1 throws from CInt or the Date constructor, and callers catch
    ''' this.
    ''' </summary>
    Public Function InUpdatePeriod(ByVal d1 As String) As Boolean
        Dim _today As Date = GetOnlyDate(GetDateTime)
        Dim d2 As Date = _today
        Dim d3 As New Date(CInt(Split(d1, ".")(0)), CInt(Split(d1, ".")(1)), CInt(Split(d1, ".")(2)))

        Return (Date.Compare(d2, d3) < 0)
    End Function

    ''' <summary>
    ''' Reads a time string from a Daytime-protocol server on TCP port 13 and retries with a new
    ''' connection while the reply is empty, up to 100 tries. On a socket error it shows the message
    ''' and returns the fixed date 2100-01-01 01:01:01.
    ''' </summary>
    Public Function GetNISTTime(ByVal host As String) As DateTime
        Dim tcpClient As TcpClient
        Dim stream As StreamReader
        Dim timeToday As Date
        Dim temp = ""
        Try
            Dim k As Integer = 1
            Do
                tcpClient = New TcpClient(host, 13)
                stream = New StreamReader(tcpClient.GetStream)
                If Not stream.EndOfStream Then temp = stream.ReadToEnd()
                stream.Close()
                If temp <> "" Then
                    Exit Do
                Else
                    ' Moves the progress bar from 50 toward 100 by half a point per retry; with
                    ' CInt's banker's rounding, k=1 gives 50, k=2 gives 51, and k=100 gives 100.
                    Progress.ProgressBar1.Value = 50 + CInt(50 * k / 100)
                    Progress.Refresh()
                    k = k + 1
                End If
            Loop Until k > 100
        Catch socketEx As SocketException
            MsgBox(socketEx.Message)
            timeToday = New Date(2100, 1, 1, 1, 1, 1)
            Return timeToday
        Catch ex As Exception
            MsgBox(ex.Message)
        End Try
        ' The fields are taken from fixed column positions of the reply, so a reply in any other
        ' layout throws here.
        Dim jd As Integer = Integer.Parse(temp.Substring(1, 5))
        Dim yr As Integer = Integer.Parse(temp.Substring(7, 2))
        Dim mo As Integer = Integer.Parse(temp.Substring(10, 2))
        Dim dy As Integer = Integer.Parse(temp.Substring(13, 2))
        Dim hr As Integer = Integer.Parse(temp.Substring(16, 2))
        Dim mm As Integer = Integer.Parse(temp.Substring(19, 2))
        Dim sec As Integer = Integer.Parse(temp.Substring(22, 2))
        Dim utcFlag As Integer = AscW(temp(7))


        ' The reply carries a two-digit year, which is placed in the 2000s.
        timeToday = New Date(yr + 2000, mo, dy, hr, mm, sec)
        Return timeToday
    End Function 'NIST

    Private Sub AutomaticUpdater1_UpdateSuccessful(ByVal sender As System.Object, ByVal e As wyDay.Controls.SuccessArgs) Handles AutomaticUpdater1.UpdateSuccessful
        If HiddenUpdate Then
            HiddenUpdate = False
            Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "lists.exe " & UsersList.SelectedItems(0).Text, AppWinStyle.NormalFocus)
            Me.Close()
        End If
    End Sub


    ''' <summary>
    ''' Runs only once the program is up to date, which is the only point where a database update is
    ''' started; its own service end date is kept in Label6.
    ''' </summary>
    Private Sub AutomaticUpdater1_UpToDate(ByVal sender As System.Object, ByVal e As wyDay.Controls.SuccessArgs) Handles AutomaticUpdater1.UpToDate

        'Databazes atnaujinimas
        Try
            If InUpdatePeriod(Label6.Text) Then
                If FileIO.FileSystem.FileExists(My.Application.Info.DirectoryPath & "\UpdateDatabases.exe") Then
                    ' The 3DES key is the current year, month, day and hour concatenated without
                    ' padding, so the encrypted argument changes every hour.
                    Dim enc2 As New Simple3DES(CStr(Now.Year) & CStr(DateAndTime.Now.Month) & CStr(Now.Day) & CStr(Now.Hour))
                    Dim par1 = enc2.EncryptData(My.Computer.Info.OSFullName)
                    Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "UpdateDatabases.exe " & par1, AppWinStyle.NormalFocus)
                End If
            Else
                Label6.ForeColor = Color.Red
                Label7.Text = "Bazės aptarnavimo terminas pasibaigė."
            End If
        Catch ex As Exception
            Label7.Text = ex.Message
        End Try

        ' A hidden auto-start update ends here when nothing needed installing, so lists.exe is
        ' launched the same way as after a successful update.
        If HiddenUpdate Then
            HiddenUpdate = False
            Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "lists.exe " & UsersList.SelectedItems(0).Text, AppWinStyle.NormalFocus)
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Passed ByRef to native code, so the field order (left, right, top, bottom) must stay as is
    ''' to match the native MARGINS layout.
    ''' </summary>
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    ''' <summary>
    ''' Declares the Desktop Window Manager call that extends the window frame into the client area
    ''' by the given margins; it returns an HRESULT, where 0 means success.
    ''' </summary>
    <DllImport("dwmapi.dll")> _
    Public Shared Function DwmExtendFrameIntoClientArea(ByVal hWnd As IntPtr, ByRef pMarinset As MARGINS) As Integer
    End Function

End Class
