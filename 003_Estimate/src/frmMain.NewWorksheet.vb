' Handlers on the main form that work on the active SpreadsheetGear sheet or start helper programs
' from the application folder. Sheet access is wrapped in WorkbookView1.GetLock/ReleaseLock. Each
' helper is started with redirected standard output, and its lines arrive through
' OutputDataReceived at DataReceivedFromInsert or DataReceivedFromExtracts. Only the InsertFromDB
' run waits for the helper to exit before the sheet is touched again.
Imports SpreadsheetGear
Imports System.Math
Imports DevExpress
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.Threading
Imports System.Threading.Thread

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Copies the active sheet after itself, then clears the body rows from the copy. The rows
    ''' deleted run from the row below the cPavadinimas cell to the row above the first "4000-01"
    ''' value. For example, with cPavadinimas on row 5 and the match on row 40, rows 6 to 39 are
    ''' removed.
    ''' </summary>
    Private Sub cmNewWorksheet_EmptyCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNewWorksheet_EmptyCopy.Click
        Dim wsCopy As SpreadsheetGear.IWorksheet
        WorkbookView1.GetLock()
        Try
        wsCopy = WorkbookView1.ActiveWorkbook.ActiveWorksheet.CopyAfter(WorkbookView1.ActiveWorkbook.ActiveWorksheet)    'tuscia kopija
        With wsCopy
            Dim rowLastPi As Long
            ' The search is case-sensitive and matches whole values only. It starts after the
            ' cPozymis cell and proceeds row by row.
            Dim rngPi As SpreadsheetGear.IRange = .UsedRange.Find("4000-01", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True)
            ' If there is no match, the copy keeps all its rows. The Finally block still releases
            ' the lock.
            If rngPi Is Nothing Then Exit Sub
            rowLastPi = rngPi.Row
            .Range(.Cells("cPavadinimas").Offset(1, 0).Row, 1, rowLastPi - 1, 1).EntireRow.Delete(DeleteShiftDirection.Up)
        End With
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Private Sub ToolStripMenuItem3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem3.Click
        Try
            ' The menu lets go of the mouse before the wait below, so the picker's window can be used.
            SheetMenu1.Capture = False
            Dim l_sData As String
            l_sData = ""
            Dim pRow, nEil As Long
            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                Dim rngActive As SpreadsheetGear.IRange
                rngActive = .WindowInfo.RangeSelection
                pRow = rngActive.Row : nEil = .UsedRange.RowCount
                ' Only a selected row below the cPozymis header row whose own cPozymis cell is
                ' empty builds data. Any other selection leaves l_sData empty, so the handler
                ' exits at the check below.
                If pRow > .Cells("cPozymis").Row Then
                    Dim sPoz As String = .Cells(pRow, .Cells("cPozymis").Column).Text
                    If sPoz = "" Then
                        l_sData = .Cells("Valiuta_Kodas").Text & "|" & .Cells("Valiuta_Kursas").Value
                        Dim sCode As String = .Cells(pRow, .Cells("cKodas").Column).Text
                        ' Split without a separator breaks the text at spaces, so only the first
                        ' word of the code is sent. For example, "A12 extra" becomes "|A12".
                        sCode = "|" & Split(sCode)(0)
                        If .Cells(pRow, .Cells("cKainosKodas").Column).Text <> "" Then
                            sCode = sCode & "|" & .Cells(pRow, .Cells("cKainosKodas").Column).Text
                        End If
                        l_sData = l_sData & sCode
                    End If
                End If
            End With
            If l_sData = "" Then
                Exit Sub
            End If

            Dim pid As Process
            Dim psi As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "InsertFromDB.exe")
            psi.WindowStyle = ProcessWindowStyle.Normal
            ' The arguments are the currency pair, then "/AUTOP", then l_sData. Because l_sData
            ' starts with the same pair, the currency pair appears twice.
            psi.Arguments = WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text & "|" & WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value & "/AUTOP" & l_sData
            psi.UseShellExecute = False
            psi.RedirectStandardOutput = True
            psi.RedirectStandardInput = True

            pid = Process.Start(psi)
            pid.EnableRaisingEvents = True
            AddHandler pid.OutputDataReceived, AddressOf DataReceivedFromInsert
            pid.BeginOutputReadLine()
            ' The lock is let go while the tool runs, so the lines reaching DataReceivedFromInsert
            ' on another thread put the re-picked item in above the old one; WaitForExit returns
            ' after the last of them. The old item, moved down by the rows put in, is then
            ' removed as AUTOG removes it.
            WorkbookView1.ReleaseLock()
            pid.WaitForExit()
            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                ' If the row count grew, the old item moved down by the number of added rows. For
                ' example, 100 rows growing to 104 moves pRow 20 to 24 before that row is removed.
                If .UsedRange.RowCount > nEil Then
                    pRow = pRow + .UsedRange.RowCount - nEil
                    SalintiIkaini(WorkbookView1.ActiveWorksheet, pRow)
                End If
            End With
        Catch ex As Exception
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Starts exportimport.exe with "ES|" and the workbook's full path. The handler returns at once
    ''' without waiting, and output lines go to DataReceivedFromExtracts.
    ''' </summary>
    Private Sub BarButtonItem30_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        Dim pid As Process
        Dim m_sPath As String
        m_sPath = WorkbookView1.ActiveWorkbook.FullName
        Dim psi As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        psi.WindowStyle = ProcessWindowStyle.Normal
        psi.Arguments = "ES|" & m_sPath
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.RedirectStandardInput = True
        pid = Process.Start(psi)
        pid.EnableRaisingEvents = True
        AddHandler pid.OutputDataReceived, AddressOf DataReceivedFromExtracts
        pid.BeginOutputReadLine()
    End Sub

End Class
