' Stand-in for wyDay.Controls.AutomaticUpdater (the control that drives the wyUpdate updater beside the
' program). It hands on to wyUpdate.exe when that file sits beside the program: a silent check
' (/quickcheck /justcheck /noerr: exit code 0 = up to date, 2 = update available), then, for an
' Automatic update, wyUpdate itself with its own window to download and install. Without wyUpdate.exe
' there is nothing to ask: ForceCheckForUpdate returns False and no event is raised. It reports only
' what wyUpdate answered.
Imports System.ComponentModel
Imports System.Threading

Namespace wyDay.Controls

    Public Enum UpdateType
        Automatic
        CheckAndDownload
        OnlyCheck
        DoNothing
    End Enum

    Public Class BeforeArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
    End Class

    Public Class FailArgs
        Inherits EventArgs
    End Class

    Public Class SuccessArgs
        Inherits EventArgs
        Public Property Version As String
    End Class

    Public Delegate Sub BeforeHandler(ByVal sender As Object, ByVal e As BeforeArgs)
    Public Delegate Sub FailHandler(ByVal sender As Object, ByVal e As FailArgs)
    Public Delegate Sub UpdateProgressChanged(ByVal sender As Object, ByVal progress As Integer)
    Public Delegate Sub SuccessHandler(ByVal sender As Object, ByVal e As SuccessArgs)

    Public Class AutomaticUpdater
        Inherits Control
        Implements ISupportInitialize

        Public Property UpdateType As UpdateType = UpdateType.DoNothing
        Public Property GUID As String
        Public Property DaysBetweenChecks As Integer = 12
        Public Property ContainerForm As Form
        Public Property wyUpdateCommandline As String
        Public Property wyUpdateLocation As String = "wyUpdate.exe"

        Public Event BeforeDownloading As BeforeHandler
        Public Event DownloadingOrExtractingFailed As FailHandler
        Public Event ProgressChanged As UpdateProgressChanged
        Public Event ReadyToBeInstalled As EventHandler
        Public Event UpdateSuccessful As SuccessHandler
        Public Event UpToDate As SuccessHandler

        Private ReadOnly Property UpdaterPath As String
            Get
                Return Path.Combine(Application.StartupPath, wyUpdateLocation)
            End Get
        End Property

        ''' <summary>Starts a check at once; False when no check could be started.</summary>
        Public Function ForceCheckForUpdate() As Boolean
            If Not File.Exists(UpdaterPath) Then Return False
            Dim ui As SynchronizationContext = If(SynchronizationContext.Current, New SynchronizationContext())
            Dim worker As New Thread(Sub() CheckAndUpdate(ui))
            worker.IsBackground = True
            worker.Start()
            Return True
        End Function

        Private Sub CheckAndUpdate(ByVal ui As SynchronizationContext)
            Dim code As Integer = RunUpdater("/quickcheck /justcheck /noerr")
            If code = 0 Then
                ui.Send(Sub(state) RaiseEvent UpToDate(Me, New SuccessArgs()), Nothing)
            ElseIf code = 2 AndAlso UpdateType = UpdateType.Automatic Then
                Dim b As New BeforeArgs()
                ui.Send(Sub(state) RaiseEvent BeforeDownloading(Me, b), Nothing)
                If b.Cancel Then Return
                Dim installed As Integer = RunUpdater("/skipinfo")
                If installed = 0 Then
                    ui.Send(Sub(state)
                                RaiseEvent ProgressChanged(Me, 100)
                                RaiseEvent UpdateSuccessful(Me, New SuccessArgs())
                            End Sub, Nothing)
                Else
                    ui.Send(Sub(state) RaiseEvent DownloadingOrExtractingFailed(Me, New FailArgs), Nothing)
                End If
            End If
        End Sub

        Private Function RunUpdater(ByVal args As String) As Integer
            Try
                Using p As Process = Process.Start(New ProcessStartInfo(UpdaterPath, Trim(args & " " & wyUpdateCommandline)) With {.UseShellExecute = False})
                    p.WaitForExit()
                    Return p.ExitCode
                End Using
            Catch ex As Exception
                Return 1
            End Try
        End Function

        ''' <summary>Hands the installation to wyUpdate and closes the program it updates.</summary>
        Public Sub InstallNow()
            If Not File.Exists(UpdaterPath) Then Return
            Process.Start(New ProcessStartInfo(UpdaterPath, wyUpdateCommandline) With {.UseShellExecute = False})
            If ContainerForm IsNot Nothing Then ContainerForm.Close()
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
