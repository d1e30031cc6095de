' Stand-in for Windows7.DesktopIntegration (the Windows 7 taskbar helpers): the progress shown on a
' form's taskbar button. The taskbar is a Windows shell service that this desktop lacks, so the calls
' are accepted and change nothing; the form's own progress display is untouched.
Imports System.Runtime.CompilerServices

Namespace Windows7.DesktopIntegration

    Public NotInheritable Class Windows7Taskbar
        Public Enum ThumbnailProgressState
            NoProgress = 0
            Indeterminate = 1
            Normal = 2
            [Error] = 4
            Paused = 8
        End Enum
    End Class

    Namespace WindowsForms
        Public Module WindowsFormsExtensions
            <Extension()>
            Public Sub SetTaskbarProgress(ByVal form As Form, ByVal percent As Single)
            End Sub

            <Extension()>
            Public Sub SetTaskbarProgressState(ByVal form As Form, ByVal state As Windows7Taskbar.ThumbnailProgressState)
            End Sub
        End Module
    End Namespace

End Namespace
