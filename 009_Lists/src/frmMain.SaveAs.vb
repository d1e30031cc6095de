' Handles the main tree list and its menu commands; node tags hold a folder path before the first
' "|". Expanding a node is refused while files matching "*.1.xls" exist anywhere under its folder.
' The restore command builds a file pattern from the folder names of the list tag and the selected
' node's tag, and opens each matching file in the Backup folder beside the executable to read its
' "Total" cell. It then fills frmPreviousVersions with one row per file. The export commands
' launch exportimport.exe with a two-letter code and the node folder. The iPVS commands read
' iPVS.cfg, copy the workbook into the configured folder, start an "EX" export and may start a
' follow-up program.
Option Explicit On

Imports System.Runtime.InteropServices
Imports System.ComponentModel.ByteConverter
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports System.IO
Imports SpreadsheetGear
Imports System.Text.Encoding
Imports System.Collections.ObjectModel
Imports DevExpress.XtraTreeList


Partial Public Class frmMain
    Inherits System.Windows.Forms.Form

    'type definition
    Public Structure MARGINS
        Public LeftWidth As Integer
        Public RightWidth As Integer
        Public TopHeight As Integer
        Public Buttomheight As Integer
    End Structure

    ''' <summary>
    ''' The check runs only when Loading is False and TikrintiBusena is True; otherwise e.CanExpand
    ''' is left as it came. The search walks every subdirectory of the node's folder, so on a large
    ''' tree each expand can take a while.
    ''' </summary>
    Private Sub TreeList_Main_BeforeExpand(sender As Object, e As DevExpress.XtraTreeList.BeforeExpandEventArgs) Handles TreeList_Main.BeforeExpand
        If Not Loading AndAlso TikrintiBusena Then
            Dim sas As String
            ' Split returns the whole tag when it has no "|", so a tag that is only a path works
            ' too.
            sas = Split(e.Node.Tag, "|")(0)
            Dim files As ObjectModel.ReadOnlyCollection(Of String) = FileIO.FileSystem.GetFiles(sas, FileIO.SearchOption.SearchAllSubDirectories, "*.1.xls")
            If files.Count > 0 Then
                MsgBox("Šiuo metu su sąmatomis (aktais) šiame komplekse (objekte) dirbama. Suskleidimo keisti negalima", MsgBoxStyle.Critical)
                e.CanExpand = False
            Else
                e.CanExpand = True
            End If
        End If
    End Sub

    Private Sub IšvalytiLakinusFailusToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles IšvalytiLakinusFailusToolStripMenuItem.Click
        If MsgBox("Ar easte absoliučiai tikri, kad norite išvalyti visus šiame sąraše esančius laikinus failus?", MsgBoxStyle.Critical + MsgBoxStyle.YesNo, "Dėmesio!") = MsgBoxResult.Yes Then
            ClearList(GetSelectedList())
        End If

    End Sub

    Private Sub mnuAktas_variantai_Click(sender As Object, e As EventArgs) Handles mnuAktas_variantai.Click
        ' Only the first selected node is passed on, even when several are selected.
        VariantNode(GetSelectedList.Selection(0))
    End Sub

    Private Sub mnuSamata_RestorePrevious_Click(sender As Object, e As EventArgs) Handles mnuSamata_RestorePrevious.Click
        Dim samataPattern As String = "samata_"
        Dim selectedList As TreeList = GetSelectedList()
        Dim tag As String = selectedList.Tag
        Dim fileArray As ReadOnlyCollection(Of String)
        Dim pathSave As String
        If InStr(tag, "|") > 0 Then tag = Split(tag, "|")(0)
        ' The list's tag supplies the first word of its second-to-last backslash part, as
        ' estimate.exe's CodeStamp names the backup. With a trailing backslash that is the last
        ' folder: "C:\A\B C\" gives "B".
        samataPattern &= Split(Split(tag, IO.Path.DirectorySeparatorChar)(UBound(Split(tag, IO.Path.DirectorySeparatorChar)) - 1), " ")(0)
        ' The selected node's tag needs at least three backslash parts below its root, or the
        ' UBound - 2 index below throws.
        tag = selectedList.Selection(0).Tag
        If InStr(tag, "|") > 0 Then tag = Split(tag, "|")(0)
        Dim dirs As String() = Split(tag, IO.Path.DirectorySeparatorChar)
        ' The first words of the node folder's last three parts follow the list part. A node tag
        ' "C:\K\O 1\S 2\A 3" adds "_O_S_A_*.xls", giving "samata_B_O_S_A_*.xls" with the list
        ' example above.
        samataPattern &= "_" & Split(dirs(UBound(dirs) - 2), " ")(0) & "_" & Split(dirs(UBound(dirs) - 1), " ")(0) & "_" & Split(dirs(UBound(dirs)), " ")(0) & "_*.xls"
        ' Only files directly in Backup are matched; subfolders of Backup are not searched.
        pathSave = FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\Backup\"
        fileArray = FileIO.FileSystem.GetFiles(pathSave, FileIO.SearchOption.SearchTopLevelOnly, samataPattern)
        If fileArray.Count > 0 Then
            With frmPreviousVersions.ListView1
                .Items.Clear()
                Dim lwItem As ListViewItem
                Dim row As String()
                Dim filePath As String
                Dim total As Double
                For Each filePath In fileArray
                    total = 0
                    With frmDOCtoDOC.wbFrom
                        ' The shared workbook set of frmDOCtoDOC is locked, emptied of open
                        ' workbooks and reused for each backup. The lock is released before the
                        ' form is closed, and the value is read while the lock is held.
                        .GetLock()
                        .ActiveWorkbookSet.Workbooks.Close()
                        .ActiveWorkbookSet.Workbooks.Open(filePath)
                        With .ActiveWorksheet
                            ' "Total" is a named range on whatever sheet is active after opening,
                            ' so a backup saved on another sheet yields that sheet's cell.
                            total = .Cells("Total").Value
                        End With
                        .ReleaseLock()
                    End With
                    frmDOCtoDOC.Close()
                    ' Columns are timestamp, size in bytes, last operation label, Total and the
                    ' full path, in that order.
                    row = {GetDateTime(filePath), FileIO.FileSystem.GetFileInfo(filePath).Length, GetLastOp(filePath), total, filePath}
                    lwItem = New ListViewItem(row)
                    .Items.Add(lwItem)
                Next
            End With
            frmPreviousVersions.Show()
        End If

    End Sub
    ''' <summary>
    ''' The stamp is the second-to-last "_" part of the file name, cut as 4-2-2 digits for the date
    ''' and 2-2-2 for the time. A part "12345678901234" gives "1234-56-78 90:12:34". Mid returns
    ''' shorter pieces rather than throwing when the part is short.
    ''' </summary>
    Function GetDateTime(s As String) As String
        s = Split(s, IO.Path.DirectorySeparatorChar)(UBound(Split(s, IO.Path.DirectorySeparatorChar)))
        Dim s2() As String = Split(s, "_")
        If UBound(s2) > 0 Then
            Dim op As String = s2(UBound(s2) - 1)
            GetDateTime = Microsoft.VisualBasic.Left(op, 4) & "-" & Mid(op, 5, 2) & "-" & Mid(op, 7, 2) & " " & Mid(op, 9, 2) & ":" & Mid(op, 11, 2) & ":" & Mid(op, 13, 2)
        Else
            GetDateTime = ""
        End If

    End Function
    ''' <summary>
    ''' The last "_" part, extension included, picks the label. A name ending "_S.xls" gives the
    ''' first label. A suffix outside S, C and A leaves the result Nothing, and a name without "_"
    ''' gives "".
    ''' </summary>
    Function GetLastOp(s As String) As String
        s = Split(s, IO.Path.DirectorySeparatorChar)(UBound(Split(s, IO.Path.DirectorySeparatorChar)))
        Dim s2() As String = Split(s, "_")
        If UBound(s2) > 0 Then
            Select Case s2(UBound(s2))
                Case "S.xls"
                    GetLastOp = "Išsaugota"
                Case "C.xls"
                    GetLastOp = "Uždaryta"
                Case "A.xls"
                    GetLastOp = "Automatinis išsaugojimas"

            End Select
        Else
            GetLastOp = ""
        End If
    End Function

    Private Sub mnuKompleksas_iskirpti_Click(sender As Object, e As EventArgs) Handles mnuKompleksas_iskirpti.Click

    End Sub


    ''' <summary>
    ''' Nodes without children do nothing. The export tool is started without waiting, so this menu
    ''' returns at once; the EO and ES handlers below differ only in the code prefix.
    ''' </summary>
    Private Sub mnuKompleksas_SaveAs_Click(sender As Object, e As EventArgs) Handles mnuKompleksas_SaveAs.Click
        Dim StartInfo As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        Dim Proc As Process
        Dim list As TreeList = GetSelectedList()
        If list.Selection(0).HasChildren Then
            Dim path As String
            path = Split(list.Selection(0).Tag, "|")(0)
            StartInfo.WindowStyle = ProcessWindowStyle.Normal
            StartInfo.Arguments = "EK|" & path
            StartInfo.UseShellExecute = False
            Proc = Process.Start(StartInfo)

        End If
    End Sub

    Private Sub mnuObjektas_SaveAs_Click(sender As Object, e As EventArgs) Handles mnuObjektas_SaveAs.Click
        Dim StartInfo As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        Dim Proc As Process
        Dim list As TreeList = GetSelectedList()
        If list.Selection(0).HasChildren Then
            Dim path As String
            path = Split(list.Selection(0).Tag, "|")(0)
            StartInfo.WindowStyle = ProcessWindowStyle.Normal
            StartInfo.Arguments = "EO|" & path
            StartInfo.UseShellExecute = False
            Proc = Process.Start(StartInfo)

        End If
    End Sub

    Private Sub mnuSamata_SaveAs_Click(sender As Object, e As EventArgs) Handles mnuSamata_SaveAs.Click
        Dim StartInfo As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        Dim Proc As Process
        Dim list As TreeList = GetSelectedList()
        If list.Selection(0).HasChildren Then
            Dim path As String
            path = Split(list.Selection(0).Tag, "|")(0)
            StartInfo.WindowStyle = ProcessWindowStyle.Normal
            StartInfo.Arguments = "ES|" & path
            StartInfo.UseShellExecute = False
            Proc = Process.Start(StartInfo)

        End If
    End Sub

    ''' <summary>
    ''' Each of iPVS.cfg's first six lines must exist, since indexing them is outside any Try.
    ''' Carriage returns are stripped, so both CRLF and LF files parse. Line two is a folder prefix
    ''' joined without a separator, so it must end with a backslash.
    ''' </summary>
    Private Sub mnuSamata_iPVS_Click(sender As Object, e As EventArgs) Handles mnuSamata_iPVS.Click
        Dim StartInfo As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        Dim ProcPath As Process
        Dim Proc As Process
        Dim list As TreeList = GetSelectedList()
        Dim myconfig As String = My.Computer.FileSystem.ReadAllText(FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\iPVS.cfg", System.Text.Encoding.UTF8)
        Dim dir As String = Replace(Split(myconfig, vbLf)(0), Chr(13), "")
        Dim path As String = Replace(Split(myconfig, vbLf)(1), Chr(13), "")
        Dim up_file As String = Replace(Split(myconfig, vbLf)(2), Chr(13), "")
        Dim app As String = Replace(Split(myconfig, vbLf)(3), Chr(13), "")
        Dim up_smeta As String = Replace(Split(myconfig, vbLf)(4), Chr(13), "")
        Dim up_act As String = Replace(Split(myconfig, vbLf)(5), Chr(13), "")
        Dim exportedfile As String
        Dim next_app As String = ""
        Try
            ' The seventh line, a program to run after the export, is optional; a missing line
            ' leaves next_app empty.
            next_app = Replace(Split(myconfig, vbLf)(6), Chr(13), "")
        Catch ex As Exception

        End Try
        Try
            ' A samata.xls left in the target folder by an earlier send is overwritten.
            FileIO.FileSystem.CopyFile(Split(list.Selection(0).Tag, "|")(0) & "\samata.xls", path & "samata.xls", True)
        Catch ex As Exception

        End Try
        exportedfile = Split(list.Selection(0).Tag, "|")(0) & IO.Path.DirectorySeparatorChar & "samata.xls"
        StartInfo.WindowStyle = ProcessWindowStyle.Normal

        ' The arguments are "EX|<node folder>\samata.xls|USF|" followed by the folder prefix and
        ' the third config line.
        StartInfo.Arguments = "EX|" & exportedfile & "|USF|" & path & up_file
        StartInfo.UseShellExecute = False
        Proc = Process.Start(StartInfo)
        ' The follow-up program is started with the Process.Start(file, arguments) overload,
        ' independent of StartInfo. Neither process is awaited, so it may start before
        ' exportimport.exe has finished.
        If next_app <> "" Then
            StartInfo.WindowStyle = ProcessWindowStyle.Normal
            StartInfo.Arguments = "/samata"
            StartInfo.UseShellExecute = False
            ProcPath = Process.Start(next_app, "/samata")
        End If

    End Sub

    Private Sub mnuAktas_iPVS_Click(sender As Object, e As EventArgs) Handles mnuAktas_iPVS.Click
        Dim StartInfo As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        Dim ProcPath As Process
        Dim Proc As Process
        Dim list As TreeList = GetSelectedList()
        Dim myconfig As String = My.Computer.FileSystem.ReadAllText(FileIO.FileSystem.GetParentPath(Application.ExecutablePath) & "\iPVS.cfg", System.Text.Encoding.UTF8)
        Dim dir As String = Replace(Split(myconfig, vbLf)(0), Chr(13), "")
        Dim path As String = Replace(Split(myconfig, vbLf)(1), Chr(13), "")
        Dim up_file As String = Replace(Split(myconfig, vbLf)(2), Chr(13), "")
        Dim app As String = Replace(Split(myconfig, vbLf)(3), Chr(13), "")
        Dim up_smeta As String = Replace(Split(myconfig, vbLf)(4), Chr(13), "")
        Dim up_act As String = Replace(Split(myconfig, vbLf)(5), Chr(13), "")
        Dim exportedfile As String
        Dim next_app As String = ""
        Try
            next_app = Replace(Split(myconfig, vbLf)(6), Chr(13), "")
        Catch ex As Exception

        End Try
        Try
            ' The node folder path is appended as one line to aktas.dat in the configured folder;
            ' the file is created if absent. Any write failure is silently skipped.
            Dim objectWriter As System.IO.StreamWriter = My.Computer.FileSystem.OpenTextFileWriter(path & "aktas.dat", True)
            objectWriter.WriteLine(Split(list.Selection(0).Tag, "|")(0))
            objectWriter.Close()
        Catch ex As Exception

        End Try

        Try
            FileIO.FileSystem.CopyFile(Split(list.Selection(0).Tag, "|")(0) & "\aktas.xls", path & "aktas.xls", True)
        Catch ex As Exception

        End Try
        exportedfile = Split(list.Selection(0).Tag, "|")(0) & IO.Path.DirectorySeparatorChar & "aktas.xls"
        StartInfo.WindowStyle = ProcessWindowStyle.Normal

        ' Unlike the samata send, the upload name here comes from the fourth config line.
        StartInfo.Arguments = "EX|" & exportedfile & "|USF|" & path & app
        StartInfo.UseShellExecute = False
        Proc = Process.Start(StartInfo)
        If next_app <> "" Then
            StartInfo.WindowStyle = ProcessWindowStyle.Normal
            StartInfo.Arguments = "/aktas"
            StartInfo.UseShellExecute = False
            ProcPath = Process.Start(next_app, "/aktas")
        End If

    End Sub
End Class
