''' <summary>
''' Fills ListBox1 with the lines of GetFullInfo each time the form appears, and shows bDemo only
''' when Label1 is visible. The buttons either start lists.exe in DEMO mode and close the form, or
''' just close it. GenerateLicenceData writes GetFullInfo_compressed to licence.dat on the Desktop,
''' and GetIP returns the host's first IPv4 address. Errors are shown as a message box or a list
''' line, or are swallowed in GetIP.
''' </summary>
Public Class info

    Private Sub info_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' VisibleChanged also fires when the form hides, so the refresh runs only when it appears.
        If Not Visible Then Exit Sub
        bDemo.Visible = Label1.Visible
        If ListBox1.Visible Then
            ' Clearing first keeps a reopened form from showing the lines twice.
            ListBox1.Items.Clear()
            Try
                ' Splitting on vbLf gives one item per line, and a CR before each LF stays at the
                ' end of its item.
                For Each eilute As String In Split(GetFullInfo(), vbLf)
                    ListBox1.Items.Add(eilute)
                Next
            Catch ex As Exception
                ListBox1.Items.Add(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>Writes licence.dat, the machine's facts for the vendor, to the Desktop.</summary>
    Public Sub GenerateLicenceData()
        Try
            Dim aplankas As String = Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory)
            IO.Directory.CreateDirectory(aplankas)
            ' The False argument overwrites an existing licence.dat instead of appending to it.
            My.Computer.FileSystem.WriteAllText(IO.Path.Combine(aplankas, "licence.dat"), GetFullInfo_compressed(), False)
        Catch ex As Exception
            MsgBox("Nepavyko sukurti licence.dat: " & ex.Message, MsgBoxStyle.Critical, My.Resources.Demesio)
        End Try
    End Sub

    Public Function GetIP() As String
        Try
            For Each adresas As Net.IPAddress In Net.Dns.GetHostAddresses(Net.Dns.GetHostName())
                ' Only InterNetwork (IPv4) addresses count, and the first one in the returned
                ' order wins.
                If adresas.AddressFamily = Net.Sockets.AddressFamily.InterNetwork Then Return adresas.ToString()
            Next
        Catch ex As Exception
        End Try
        ' An empty string means no IPv4 address was found or the lookup threw.
        Return ""
    End Function

    Private Sub bDemo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bDemo.Click
        Try
            ' The form closes only if Shell did not throw.
            Shell(My.Application.Info.DirectoryPath & IO.Path.DirectorySeparatorChar & "lists.exe DEMO", AppWinStyle.NormalFocus)
            Me.Close()
        Catch ex As Exception
            MsgBox(My.Resources.KlaidaPaleidziantVartotojoSarasus2 & ex.Message, MsgBoxStyle.OkOnly, My.Resources.Demesio)
        End Try
    End Sub

    Private Sub bUzdaryti_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bUzdaryti.Click
        Me.Close()
    End Sub
End Class
