' Edits the estimate sheet shown in WorkbookView1. On that sheet a row with an empty cPozymis cell
' heads a position, and the rows below it whose cPozymis reads as a number above 0 and below 100
' are its lines; a row marked "4000-01" closes the list. ReSetPositions reads a text file and, for
' each position header, either keeps the position or deletes it with SalintiIkaini and inserts new
' lines through mInsertIkainis. The BarButtonItem23 handler rebuilds the SAMATA sheet from a
' template opened in frmDOC, carrying over the body rows and, when the BarButtonItem26 toggle's
' Tag is 1, several "4000-xx" summary amounts. Two unit handlers switch lines coded 1 to 19
' between a norm of 1 and "žm.val.", keeping the old norm in a comment on the cBazineNorma cell so
' the reverse step can restore it.
Imports System.IO
Imports SpreadsheetGear
Imports System.Drawing
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls
Imports System.Data.SQLite

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>Deletes the item at row r with its lines and, right below, its companion header with its lines.</summary>
    Private Sub SalintiIkaini(ByVal ws As IWorksheet, ByVal r As Long)
        With ws
            ' The code is read before the row is deleted, because the companion check further down
            ' compares against it.
            Dim cKodas As String = .Cells(r, .Cells("cKodas").Column).Text
            ' Deleting with an upward shift brings the next row into row r, so every later test
            ' keeps looking at r instead of advancing.
            .Cells(r, 1).EntireRow.Delete(SpreadsheetGear.DeleteShiftDirection.Up)
            ' Val stops at the first non-numeric character, so an empty cell gives 0 and a
            ' "4000-01" marker gives 4000; both end the loop, as does the next position header.
            Do While Val(.Cells(r, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(r, .Cells("cPozymis").Column).Text) < 100
                .Cells(r, 1).EntireRow.Delete(SpreadsheetGear.DeleteShiftDirection.Up)
            Loop
            ' Only a row with an empty cPozymis can be a companion header; if the row now at r is
            ' a line or a marker, nothing more is removed.
            If .Cells(r, .Cells("cPozymis").Column).Text = "" Then
                ' The companion's cKodas is "PR" followed by the removed code.
                If .Cells(r, .Cells("cKodas").Column).Text = "PR" & cKodas Then
                    .Cells(r, 1).EntireRow.Delete(SpreadsheetGear.DeleteShiftDirection.Up)
                    ' The companion's lines go the same way, leaving at r the first row after the
                    ' whole pair.
                    Do While Val(.Cells(r, .Cells("cPozymis").Column).Text) > 0 And Val(.Cells(r, .Cells("cPozymis").Column).Text) < 100
                        .Cells(r, 1).EntireRow.Delete(SpreadsheetGear.DeleteShiftDirection.Up)
                    Loop
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads dFile, which holds one entry per position header in sheet order: either the single
    ''' line "Nothing", which keeps the position, or any number of lines, each passed to
    ''' mInsertIkainis, ended by a line ".". For example, the lines "Nothing", "A", "B", "." keep
    ''' the first position and replace the second by inserting A and then B; a "." alone deletes the
    ''' position and inserts nothing.
    ''' </summary>
    Public Sub ReSetPositions(ByVal dFile As String)
        ' The reader stays open for the whole scan and is closed on both exits below.
        Dim sr As System.IO.StreamReader = My.Computer.FileSystem.OpenTextFileReader(dFile)
        Dim dLine As String = ""

        ' The lock is held until the end of the scan.
        WorkbookView1.GetLock()

        With WorkbookView1.ActiveWorksheet
            ' Scanning starts on the row right after the cPozymis header cell.
            Dim r As Long = .Cells("cPozymis").Row + 1
            Dim s As String
            Dim poz As String
            If r < 1 Then
                ' The cleanup at the end is skipped on this path, so both the lock and the reader
                ' are released here.
                WorkbookView1.ReleaseLock()
                sr.Close()
                Exit Sub
            End If

            Dim ResultCoefficients As String

            ' Every row reached passes this test, so the loop ends only at "4000-01".
            Do While r > .Cells("cPozymis").Row
                s = .Cells(r, .Cells("cPozymis").Column).Text
                ' Rows below the "4000-01" marker are never read or changed.
                If s = "4000-01" Then Exit Do
                If s = "" And Strings.Left(.Cells(r, .Cells("cKodas").Column).Text, 2) <> "PR" Then
                    ' Each position header takes one line of the file; "Nothing" leaves that
                    ' position as it is. A companion (code "PR…", as InsertFromDB tells it) takes
                    ' none: the sender leaves it out, and its item's entry gives it as the
                    ' picker's setting has it.
                    dLine = sr.ReadLine
                    If dLine = "Nothing" Then
                        GoTo NextRow
                    End If
                    ' The coefficients are read from the header before SalintiIkaini removes it;
                    ' in the other order they would come from whatever row had moved up into r.
                    ResultCoefficients = GetCoefficientString(.Workbook.ActiveWorksheet, r)
                    SalintiIkaini(WorkbookView1.ActiveWorksheet, r)
                    ' The new lines go in where the old position stood.
                    .Cells(r, 1).Select()
                    ' Jumping to skip tests the line just read before any insert, so an entry of
                    ' only "." removes the position without replacing it.
                    GoTo skip


' Each pass inserts one file line and then reapplies the saved coefficient string at row r, which
' does not change within the entry.
ATVIRKSCIAI:        mInsertIkainis(dLine)
                    SetCoefficientsFromString(DirectCast(.Workbook.ActiveSheet, IWorksheet), r, ResultCoefficients)
                    ' The line read here decides at skip whether another insert follows; the
                    ' closing "." is consumed here, so the next header reads the line after it.
                    dLine = sr.ReadLine
skip:
                    If dLine <> "." Then GoTo ATVIRKSCIAI
                End If
NextRow:
                ' r advances by one row whatever happened above, so rows inserted at r are scanned
                ' like any others.
                r = r + 1
            Loop

        End With


        WorkbookView1.ReleaseLock()
        sr.Close()
    End Sub

    ''' <summary>
    ''' Looks up the K4 entry in a comma-separated coefficient string such as the one ReSetPositions
    ''' passes in.
    ''' </summary>
    Public Sub SetCoefficientsFromString(ByRef tSheet As IWorksheet, ByVal r As Long, ByVal pk As String)
        ' The trailing comma gives the last entry a terminator, so the value is always element 0
        ' of the split; for "K1=2,K4=1.5", p becomes "1.5," and NormatyvoNr becomes 1.5.
        pk = pk & ","
        Dim p As String = ""
        Dim NormatyvoNr As Double = 0

        ' When no "K4=" appears, NormatyvoNr stays 0.
        If InStr(pk, "K4=") > 0 Then
            p = Mid(pk, InStr(pk, "K4=") + Len("K4="), 999)
            NormatyvoNr = Val(Trim(Split(p, ",")(0)))
        End If
    End Sub

    ''' <summary>
    ''' Replaces the SAMATA sheet of the main workbook with a copy of the chosen template that holds
    ''' this sheet's body rows, with placeholders filled in.
    ''' </summary>
    Private Sub BarButtonItem23_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem23.ItemClick
        ' The template is samata.<BarEditItem5 value>.xls in Templates under the parent of the
        ' startup folder.
        Dim SamataTempl As String = IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\"
        ' V keeps up to eight summary rows at indexes 1 to 8: column 0 holds the cPozymis code, 1
        ' the cDarbas value, 2 cMedziagos and 3 cMechanizmai; index 0 is never filled, and entries
        ' with no code are skipped when writing back.
        Dim V(8, 3) As String, r As Long = 0
        With frmDOC.WorkbookView1
            .GetLock()
            ' Every workbook open in frmDOC's view is closed before the template is opened, and
            ' frmDOC's lock is held until the end of the handler.
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(SamataTempl & "samata." & Me.BarEditItem5.EditValue & ".xls")
        End With
        WorkbookView1.GetLock()
        ' Tag is flipped between 0 and 1 by BarButtonItem26's click handler; 1 means the summary
        ' amounts are carried across the rebuild.
        If BarButtonItem26.Tag = 1 Then
            Dim col As Long = WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
            ' The search covers the cPozymis column from the top to the used row count and starts
            ' after the header cell; a missing code makes Find return Nothing, so r becomes 0 and
            ' that entry stays empty.
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-02", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(1, 0) = "4000-02"
                ' Each code keeps only the columns set for it; 4000-22, 4000-12 and 4000-16 keep
                ' all three.
                V(1, 2) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value
            End If
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-03", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(2, 0) = "4000-03"
                V(2, 3) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value
            End If
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-04", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(3, 0) = "4000-04"
                V(3, 1) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value
            End If
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-09", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(4, 0) = "4000-09"
                V(4, 1) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value
            End If
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-22", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(5, 0) = "4000-22"
                V(5, 1) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value
                V(5, 2) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value
                V(5, 3) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value
            End If
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-08", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(6, 0) = "4000-08"
                V(6, 1) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value
            End If
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-12", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(7, 0) = "4000-12"
                V(7, 1) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value
                V(7, 2) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value
                V(7, 3) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value
            End If
            r = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find("4000-16", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
            If r > 0 Then
                V(8, 0) = "4000-16"
                V(8, 1) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value
                V(8, 2) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value
                V(8, 3) = WorkbookView1.ActiveWorksheet.Cells(r, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value
            End If
        End If
        ' The price level is read from the old sheet now, since that sheet is deleted below and
        ' the "@KainuLygis" placeholders are filled from this value afterwards.
        Dim KainuLygis As String = WorkbookView1.ActiveWorksheet.Cells("KainuLygis").Cells(0, 0).Text
        ' frmMainLoading is raised only while the sheets are swapped and is lowered again before
        ' ReplaceEtas runs.
        frmMainLoading = True
        ' UsedLines is one less than the number of body rows: with cPavadinimas on row 10 and
        ' Netto on row 20, the body is rows 11 to 19, UsedLines is 8, and the insert below adds
        ' Netto's row plus 8 more, nine rows in all.
        Dim UsedLines As Long = WorkbookView1.ActiveWorksheet.Cells("Netto").Row - 1 - (WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Row + 1)
        ' The rows are inserted at the template's Netto row, pushing Netto down so the copied body
        ' fits between the header and totals.
        frmDOC.WorkbookView1.ActiveWorksheet.Cells(frmDOC.WorkbookView1.ActiveWorksheet.Cells("Netto").Row, 1, frmDOC.WorkbookView1.ActiveWorksheet.Cells("Netto").Row + UsedLines, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
        ' The body is pasted in full, starting on the row under the template's cPavadinimas cell.
        WorkbookView1.ActiveWorksheet.Cells(WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Row + 1, 1, WorkbookView1.ActiveWorksheet.Cells("Netto").Row - 1, 1).EntireRow.Copy(frmDOC.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Offset(1, 0).EntireRow, SpreadsheetGear.PasteType.All, SpreadsheetGear.PasteOperation.None, False, False)
        ' The filled template sheet is copied into the main workbook in front of the current
        ' sheet; the code that follows treats the copy as the active sheet.
        DirectCast(frmDOC.WorkbookView1.ActiveWorksheet, Global.SpreadsheetGear.ISheet).CopyBefore(DirectCast(WorkbookView1.ActiveWorksheet, Global.SpreadsheetGear.ISheet))
        ' Zoom and outline display are taken from the old SAMATA sheet while it still exists.
        WorkbookView1.ActiveWorksheet.WindowInfo.Zoom = WorkbookView1.ActiveWorkbook.Worksheets("SAMATA").WindowInfo.Zoom
        WorkbookView1.ActiveWorksheetWindowInfo.DisplayOutline = WorkbookView1.ActiveWorkbook.Worksheets("SAMATA").WindowInfo.DisplayOutline
        DirectCast(WorkbookView1.ActiveWorkbook.Worksheets("SAMATA"), Global.SpreadsheetGear.ISheet).Delete()

        ' With the old sheet deleted, the copy takes its name, so later lookups of "SAMATA" find
        ' it.
        DirectCast(WorkbookView1.ActiveWorkbook.ActiveWorksheet, Global.SpreadsheetGear.ISheet).Name = "SAMATA"
        frmMainLoading = False
        ReplaceEtas(WorkbookView1.ActiveWorkbook.FullName, WorkbookView1.ActiveWorksheet)

        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@KainuLygis", KainuLygis, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, True)

        ' The saved amounts go to the rows of the new sheet whose cPozymis carries the same code;
        ' codes missing there are dropped.
        If BarButtonItem26.Tag = 1 Then
            Dim i As Integer, col As Long = WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
            For i = 1 To 8
                If V(i, 0) <> "" Then
                    Dim cRow As Long = If(WorkbookView1.ActiveWorksheet.Cells(1, col, WorkbookView1.ActiveWorksheet.UsedRange.RowCount, col).Find(V(i, 0), WorkbookView1.ActiveWorksheet.Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True)?.Row, 0)
                    If cRow > 0 Then
                        ' All three columns are written through MyCDbl even where V kept only one,
                        ' so the others receive whatever MyCDbl makes of an empty string.
                        WorkbookView1.ActiveWorksheet.Cells(cRow, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).Value = MyCDbl(V(i, 1))
                        WorkbookView1.ActiveWorksheet.Cells(cRow, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value = MyCDbl(V(i, 2))
                        WorkbookView1.ActiveWorksheet.Cells(cRow, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).Value = MyCDbl(V(i, 3))
                    End If
                End If
            Next
        End If
        WorkbookView1.ReleaseLock()

        ' frmDOC's lock, taken at the start, is released last.
        frmDOC.WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Converts the selected positions' lines so each has a base norm of 1 in the position's own
    ''' unit, rescaling the base price against the sum.
    ''' </summary>
    Private Sub bZmValToVNT_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bZmValToVNT.ItemClick
        SaveForUndo()
        With WorkbookView1
            Try
                .GetLock()
                With .ActiveWorksheet
                    ' FirstRow and LastRow are the inclusive bounds of the selection.
                    Dim FirstRow As Long = .WindowInfo.RangeSelection.Row, LastRow As Long = .WindowInfo.RangeSelection.Row + .WindowInfo.RangeSelection.RowCount - 1
                    ' Rows at or above the cPavadinimas header are never processed.
                    If FirstRow <= .Cells("cPavadinimas").Row Then FirstRow = .Cells("cPavadinimas").Row + 1
                    Dim iRow As Long = FirstRow, s As String
                    s = .Cells(FirstRow, .Cells("cPozymis").Column).Text
                    ' A header row is used as is. A line row moves iRow up to its header; this
                    ' includes non-numeric text, since Val reads it as 0 and it counts as below
                    ' 100. A value of 100 or more leaves iRow at the selected row.
                    If s = "" Then
                        iRow = FirstRow
                    ElseIf Val(s) < 100 Then
                        Do While .Cells(iRow, .Cells("cPozymis").Column).Text <> ""
                            iRow = iRow - 1
                        Loop
                    End If

                    ' The selection is cut off just above the "4000-01" marker; if no marker
                    ' exists, Find returns Nothing, reading .Row throws and the handler ends in
                    ' the message box.
                    Dim NextRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If LastRow >= NextRow Then LastRow = NextRow - 1
                    Dim eRow As Long = LastRow
                    s = .Cells(LastRow, .Cells("cPozymis").Column).Text
                    ' The last row is moved up to its own header the same way, so a selection
                    ' ending inside a position still includes that position.
                    If s = "" Then
                        eRow = LastRow
                    ElseIf Val(s) < 100 Then
                        Do While .Cells(eRow, .Cells("cPozymis").Column).Text <> ""
                            eRow = eRow - 1
                        Loop
                    End If
                    Dim VienetoRow As Double = 0
                    ' Only rows with an empty cPozymis are treated as headers; each header's lines
                    ' are walked from the row below it until a cPozymis value falls outside 0 to
                    ' 100.
                    For r As Long = iRow To eRow
                        s = .Cells(r, .Cells("cPozymis").Column).Text
                        If s = "" Then
                            VienetoRow = r
                            NextRow = r + 1
                            s = .Cells(NextRow, .Cells("cPozymis").Column).Text

                            'Pozicija
                            Do While Val(s) > 0 And Val(s) < 100
                                ' Only lines coded from 1 to below 20 are converted; other lines
                                ' are passed over.
                                If Val(s) >= 1 And Val(s) < 20 Then
                                    Dim nD As Double
                                    Dim n4 As IComment

                                    ' An existing comment marks a line already converted, so
                                    ' running the command again leaves it as it is.
                                    n4 = .Cells(NextRow, .Cells("cBazineNorma").Column).Comment
                                    If n4 Is Nothing Then
                                        ' Assigning the cell text to a Double throws on
                                        ' non-numeric text, which ends the handler in the message
                                        ' box with the earlier rows already changed.
                                        nD = .Cells(NextRow, .Cells("cSuma").Column).Text
                                        If nD <> 0 Then
                                            ' The old norm is stored as the cell's comment before
                                            ' it is overwritten; BarButtonItem24 reads it back
                                            ' from there.
                                            .Cells(NextRow, .Cells("cBazineNorma").Column).AddComment(.Cells(NextRow, .Cells("cBazineNorma").Column).Value)
                                            .Cells(NextRow, .Cells("cBazineNorma").Column).FormulaR1C1 = 1
                                            ' The unit is copied from the position header's
                                            ' cMatoVnt.
                                            .Cells(NextRow, .Cells("cMatoVnt").Column).FormulaR1C1 = .Cells(VienetoRow, .Cells("cMatoVnt").Column).Text
                                            ' The price is multiplied by the old sum over the sum
                                            ' read after the norm became 1: a cSuma of 25 before
                                            ' and 10 after multiplies the base price by 2.5.
                                            .Cells(NextRow, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(NextRow, .Cells("cBazineKaina").Column).Value * (nD / .Cells(NextRow, .Cells("cSuma").Column).Value)
                                        End If
                                    End If
                                End If
                                NextRow = NextRow + 1
                                s = .Cells(NextRow, .Cells("cPozymis").Column).Text
                            Loop
                        End If
                    Next
                End With
            Catch ex As Exception
                MsgBox("Neteisingai pasirinkta vieta mato vienetų pakeitimui: " & vbNewLine & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Dėmesio!")
            Finally
                ' The lock is released whether or not the conversion finished.
                .ReleaseLock()
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Turns converted lines back into "žm.val." lines, restoring the norm saved in the
    ''' cBazineNorma comment.
    ''' </summary>
    Private Sub BarButtonItem24_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem24.ItemClick
        SaveForUndo()
        With WorkbookView1
            Try
                .GetLock()
                With .ActiveWorksheet
                    ' The row range is chosen as in bZmValToVNT_ItemClick: kept below cPavadinimas
                    ' and above "4000-01", and widened upward to the position headers.
                    Dim FirstRow As Long = .WindowInfo.RangeSelection.Row, LastRow As Long = .WindowInfo.RangeSelection.Row + .WindowInfo.RangeSelection.RowCount - 1
                    If FirstRow <= .Cells("cPavadinimas").Row Then FirstRow = .Cells("cPavadinimas").Row + 1
                    Dim iRow As Long = FirstRow, s As String
                    s = .Cells(FirstRow, .Cells("cPozymis").Column).Text
                    If s = "" Then
                        iRow = FirstRow
                    ElseIf Val(s) < 100 Then
                        Do While .Cells(iRow, .Cells("cPozymis").Column).Text <> ""
                            iRow = iRow - 1
                        Loop
                    End If

                    Dim NextRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If LastRow >= NextRow Then LastRow = NextRow - 1
                    Dim eRow As Long = LastRow
                    s = .Cells(LastRow, .Cells("cPozymis").Column).Text
                    If s = "" Then
                        eRow = LastRow
                    ElseIf Val(s) < 100 Then
                        Do While .Cells(eRow, .Cells("cPozymis").Column).Text <> ""
                            eRow = eRow - 1
                        Loop
                    End If
                    Dim VienetoRow As Double = 0
                    For r As Long = iRow To eRow
                        s = .Cells(r, .Cells("cPozymis").Column).Text
                        If s = "" Then
                            VienetoRow = r
                            NextRow = r + 1
                            s = .Cells(NextRow, .Cells("cPozymis").Column).Text
                            'Pozicija
                            Do While Val(s) > 0 And Val(s) < 100
                                If Val(s) >= 1 And Val(s) < 20 Then
                                    Dim nD As Double
                                    Dim n4 As IComment

                                    ' Lines whose sum is zero are left alone, comment included.
                                    nD = .Cells(NextRow, .Cells("cSuma").Column).Text
                                    If nD <> 0 Then
                                        n4 = .Cells(NextRow, .Cells("cBazineNorma").Column).Comment
                                        ' Without a comment the norm stays, but the unit and price
                                        ' below are still changed.
                                        If Not n4 Is Nothing Then
                                            .Cells(NextRow, .Cells("cBazineNorma").Column).FormulaR1C1 = MyCDbl(n4.Text)
                                            ' Clearing the comment lets bZmValToVNT_ItemClick
                                            ' convert the line again later.
                                            .Cells(NextRow, .Cells("cBazineNorma").Column).ClearComments()
                                        End If
                                        .Cells(NextRow, .Cells("cMatoVnt").Column).FormulaR1C1 = "žm.val."
                                        ' The rescaling mirrors the other direction: a sum of 10
                                        ' before and 25 after the norm is restored multiplies the
                                        ' base price by 0.4.
                                        .Cells(NextRow, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(NextRow, .Cells("cBazineKaina").Column).Value * (nD / .Cells(NextRow, .Cells("cSuma").Column).Value)
                                    End If
                                End If
                                NextRow = NextRow + 1
                                s = .Cells(NextRow, .Cells("cPozymis").Column).Text
                            Loop
                        End If
                    Next
                End With
            Catch ex As Exception
                MsgBox("Neteisingai pasirinkta vieta mato vienetų pakeitimui: " & vbNewLine & ex.Message, MsgBoxStyle.Critical Or MsgBoxStyle.OkOnly, "Dėmesio!")
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub bTikrintiKlaidas_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bTikrintiKlaidas.ItemClick
        ' The check dialog is modal, so this handler returns only after it closes.
        frmCheckErrors.ShowDialog()
    End Sub

    Private Sub bNuimtiKlaiduPazymejima_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bNuimtiKlaiduPazymejima.ItemClick
        Try
            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                ' Rows below the cPavadinimas header up to the used row count are scanned, in the
                ' columns left of cPozymis.
                For r As Integer = .Cells("cPavadinimas").Row + 1 To .UsedRange.RowCount
                    For c As Integer = 1 To .Cells("cPozymis").Column - 1
                        ' Colours are compared by ARGB value, so only a fill exactly equal to
                        ' Color.Red is reset to white.
                        If .Cells(r, c).Interior.Color.ToArgb = System.Drawing.Color.Red.ToArgb Then
                            .Cells(r, c).Interior.Color = System.Drawing.Color.White
                        End If
                    Next c
                Next r
            End With
        Catch ex As Exception
        Finally
            ' Any error during the scan is ignored, and the lock is still released.
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Private Sub BarButtonItem26_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem26.ItemClick
        ' The glyph is picked with the old Tag before it flips: Tag 0 shows image 0 and becomes 1,
        ' and Tag 1 shows image 1 and becomes 0.
        e.Item.Glyph = ImageCollectionCheck.Images(e.Item.Tag)
        e.Item.Tag = 1 - e.Item.Tag
    End Sub

    Private Sub cmNewWorksheet_Empty_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNewWorksheet_Empty.Click
        WorkbookView1.GetLock()
        ' Worksheets.Add places a new blank sheet in the active workbook while the view is locked.
        Dim tSheet As Global.SpreadsheetGear.IWorksheet = WorkbookView1.ActiveWorkbook.Worksheets.Add()
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub cmNewWorksheet_Copy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmNewWorksheet_Copy.Click
        WorkbookView1.GetLock()
        ' The copy of the active sheet is placed right after it.
        Dim tSheet As Global.SpreadsheetGear.IWorksheet = DirectCast(WorkbookView1.ActiveWorkbook.ActiveWorksheet, Global.SpreadsheetGear.ISheet).CopyAfter(WorkbookView1.ActiveWorkbook.ActiveWorksheet)
        WorkbookView1.ReleaseLock()
    End Sub
End Class
