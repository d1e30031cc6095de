' Feeds fragment data into the active workbook in two ways. The first replays a text file line by
' line through frmMain.DataReceivedFromAllPlan while holding the workbook view lock. The second
' launches InsertFromDB.exe with the currency code and rate plus the parameters as arguments, then
' appends each line of its standard output to a ".packet" file beside the workbook. PacketPath and
' InsertProcess are module state that AutoInsertFragment sets and that the output handler and
' later calls read.
Imports System.IO

Module AutoInsert
    Public WaitForResults As Boolean
    Private InsertProcess As Process
    Private PacketPath As String

    Public Sub AutoInsertFragments(ByVal ParamFile As String)
        Dim DataFromInsert As String
        Dim r_stream As StreamReader = Nothing
        With frmMain.WorkbookView1
            ' GetLock is paired with ReleaseLock in Finally, so the lock is freed even if opening
            ' or reading the file throws.
            .GetLock()
            Try
            Dim wks As SpreadsheetGear.IWorksheet = .ActiveWorksheet
            r_stream = FileIO.FileSystem.OpenTextFileReader(ParamFile)
            While r_stream.EndOfStream = False
                DataFromInsert = r_stream.ReadLine
                frmMain.DataReceivedFromAllPlan(DataFromInsert)
            End While
            wks = Nothing
            Finally
            If r_stream IsNot Nothing Then r_stream.Close()
            .ReleaseLock()
            End Try
        End With
    End Sub

    Public Sub AutoInsertFragment(ByVal Parameters As String, ByVal eil As Long)
        Dim Valiutos_PavadinimoKodas As String
        ' Nothing happens unless the parameters contain "PavadinimoKodas"; eil is never read.
        If InStr(Parameters, "PavadinimoKodas") > 0 Then
            Valiutos_PavadinimoKodas = ""
            Try
                With frmMain
                    .WorkbookView1.GetLock()
                    PacketPath = .WorkbookView1.ActiveWorkbook.FullName & ".packet"
                    With .WorkbookView1.ActiveWorksheet
                        ' Any failure here is swallowed by the empty Catch, leaving the prefix
                        ' empty and PacketPath possibly unchanged from an earlier call.
                        Valiutos_PavadinimoKodas = CStr(.Cells("Valiuta_Kodas").Value & "|" & .Cells("Valiuta_Kursas").Value)
                    End With
                End With
            Catch ex As Exception
            Finally
                frmMain.WorkbookView1.ReleaseLock()
            End Try
            Dim p() As Process = Process.GetProcessesByName("Iterpti")
            ' UBound above zero means at least two "Iterpti" processes exist; only then, with the
            ' tracked process still running, is a line written to it instead of starting a new
            ' one.
            If UBound(p) > 0 AndAlso InsertProcess IsNot Nothing AndAlso Not InsertProcess.HasExited Then
                InsertProcess.StandardInput.WriteLine("Hoho")
            Else
                Dim psi As New ProcessStartInfo(Application.StartupPath & "\InsertFromDB.exe")
                psi.WindowStyle = ProcessWindowStyle.Normal
                ' No space separates the prefix from "/AUTO": cells "X" and "1" with parameters
                ' "a" & vbLf & "b" give "X|1/AUTO a|b".
                psi.Arguments = Valiutos_PavadinimoKodas & "/AUTO " & Replace(Parameters, vbLf, "|")
                ' Shell execute must be off for stream redirection to work.
                psi.UseShellExecute = False
                psi.RedirectStandardOutput = True
                psi.RedirectStandardInput = True
                WaitForResults = True
                Dim p_p As Process = Process.Start(psi)
                InsertProcess = p_p
                p_p.EnableRaisingEvents = True
                AddHandler p_p.OutputDataReceived, AddressOf DataReceivedFromInsert_forAuto
                p_p.BeginOutputReadLine()

            End If
        End If
    End Sub

    Public Sub DataReceivedFromInsert_forAuto(ByVal sender As Object, ByVal e As System.Diagnostics.DataReceivedEventArgs)
        Dim w_stream As StreamWriter

        ' Appends, so lines accumulate across runs; a Nothing e.Data at end of output writes an
        ' empty line.
        w_stream = FileIO.FileSystem.OpenTextFileWriter(PacketPath, True)
        w_stream.WriteLine(e.Data)
        w_stream.Close()

    End Sub

End Module
