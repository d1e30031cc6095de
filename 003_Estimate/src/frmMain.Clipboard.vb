' Implements the main form's ribbon commands that format, copy, cut and paste spreadsheet cells,
' export the workbook and insert rate blocks. The formatting commands call SaveForUndo first and
' then change the selection's cells between GetLock and ReleaseLock on WorkbookView1. A Biff8
' paste ends in FixFormulasAfterPaste, which widens the pasted rows to whole blocks and rewrites
' their formulas. A block is an item row with a blank marker in the cPozymis column, followed by
' resource rows with markers from 1 to 99. Export and rate insertion start helper programs and
' read their standard output line by line, and DataReceivedFromInsert dispatches each line by its
' first field to the mInsert methods.
Imports System.Globalization

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Formatting"

    ''' <summary>
    ''' Applies the border chosen in eBorderStyle and eBorderColor to the selection. Styles up to 2
    ''' pass straight to SetBorder; style 3 sends a fixed 3 with 7 as the third argument instead of
    ''' 6; any greater style changes nothing.
    ''' </summary>
    Private Sub bBorder_InsideVertical_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideVertical.ItemClick
        SaveForUndo()
        Dim pBorderColor As Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 7, 6, eBorderStyle.EditValue, pBorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 7, 7, 3, pBorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    ''' <summary>
    ''' Works like the vertical command, but each branch calls SetBorder twice, with 6 and with 7 as
    ''' the second argument, where the vertical command passes 7 only.
    ''' </summary>
    Private Sub bBorder_InsideAll_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_InsideAll.ItemClick
        SaveForUndo()
        Dim pBorderColor As Color = eBorderColor.EditValue
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo
            If eBorderStyle.EditValue <= 2 Then
                SetBorder(.RangeSelection, 6, 6, eBorderStyle.EditValue, pBorderColor)
                SetBorder(.RangeSelection, 7, 6, eBorderStyle.EditValue, pBorderColor)
            ElseIf eBorderStyle.EditValue = 3 Then
                SetBorder(.RangeSelection, 7, 7, 3, pBorderColor)
                SetBorder(.RangeSelection, 6, 7, 3, pBorderColor)
            End If
        End With
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub bBorder_None_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBorder_None.ItemClick
        SaveForUndo()
        Dim pBorderColor As Color = eBorderColor.EditValue
        With WorkbookView1
            .GetLock()
            ' Sets line style 0 on the whole Borders collection, so every edge of the selection
            ' gets the same style whatever eBorderStyle and eBorderColor hold.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Borders.LineStyle = 0
            .ReleaseLock()
        End With
    End Sub

    Private Sub bCurrency_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCurrency.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            Dim pDataType As SpreadsheetGear.NumberFormatType = 3
            ' FormatCurrency of zero returns the culture's currency display of 0, and that string
            ' is used as the number format; with en-US and 2 currency digits it is "$0.00".
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatCurrency(CDbl("0"), CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            .ReleaseLock()
        End With
    End Sub

    Private Sub bPercent_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPercent.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            ' FormatPercent(0, 0) returns a string such as "0%" under en-US, so values show as
            ' whole percentages.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatPercent(CDbl("0"), 0)
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Counts the decimal zeros in a format by trying the separator followed by 14 zeros, then 13
    ''' and so on down to 1, and returns the first count that matches, else 0. For "#,##0.000" with
    ''' "." the tries from 14 to 4 fail and ".000" matches, giving 3.
    ''' </summary>
    Private Function GetDecimalPlaces(ByVal tFormat As String) As Integer
        Dim pDecimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        For i As Integer = 14 To 1 Step -1
            ' LSet cuts the 32-zero string to exactly i characters.
            If InStr(tFormat, pDecimalSeparator & LSet("00000000000000000000000000000000", i)) > 0 Then
                Return i
            End If
        Next
        Return 0
    End Function

    ''' <summary>
    ''' Adds one decimal place to the selection's number format, reading and writing the format as
    ''' one string and choosing a rewrite by what it contains.
    ''' </summary>
    Private Sub bIncreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIncreaseDecimal.ItemClick
        SaveForUndo()
        Dim pDecimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim tNumberFormat As String
        With WorkbookView1
            .GetLock()
            tNumberFormat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(tNumberFormat, pDecimalSeparator) > 0 Then
                ' Every separator followed by a zero gains another zero, so "0.00" becomes
                ' "0.000", and each section of a multi-section format such as "0.00;(0.00)" grows
                ' alike.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(tNumberFormat, pDecimalSeparator & "0", pDecimalSeparator & "00")
            ElseIf tNumberFormat = "General" Or tNumberFormat = "0" Then
                ' FormatNumber(0.0, 1) gives the culture's one-decimal pattern, "0.0" under en-US.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, 1)
            ElseIf InStr(tNumberFormat, "0") > 0 Then
                ' With no separator, "0%" becomes "0.0%" and "#,##0" becomes "#,##0.0".
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(tNumberFormat, "0", "0" & pDecimalSeparator & "0")
            ElseIf .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormatType < SpreadsheetGear.NumberFormatType.Date Then
                ' Any other number format without a separator is replaced by a currency format that
                ' uses the culture's currency digits; dates, times and text keep theirs.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatCurrency(0.0, CultureInfo.CurrentCulture.NumberFormat.CurrencyDecimalDigits)
            End If
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Removes one decimal place by dropping one zero after each separator and, when no
    ''' separator-zero pair is left, dropping the separator too. "0.00" becomes "0.0", and "0.0"
    ''' becomes "0." and then "0". Formats without a separator, other than "General", stay as they
    ''' are.
    ''' </summary>
    Private Sub bDecreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDecreaseDecimal.ItemClick
        SaveForUndo()
        Dim pDecimalSeparator = CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim tNumberFormat As String
        With WorkbookView1
            .GetLock()
            tNumberFormat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(tNumberFormat, pDecimalSeparator) > 0 Then
                tNumberFormat = Replace(tNumberFormat, pDecimalSeparator & "0", pDecimalSeparator)
                ' The shortened format is written at once; the check below may overwrite it with
                ' the separator removed.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = tNumberFormat
                If InStr(tNumberFormat, pDecimalSeparator & "0") = 0 Then
                    .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(tNumberFormat, pDecimalSeparator, "")
                End If
            ElseIf tNumberFormat = "General" Then
                ' FormatNumber(0.0, 0) gives "0", which turns General into a whole-number format.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, 0)
            End If
            .ReleaseLock()
        End With
    End Sub

    Private Sub bNumber_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bNumber.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            ' Uses the culture's default number of decimals, for example 2 under en-US, giving
            ' "0.00".
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, CultureInfo.CurrentCulture.NumberFormat.NumberDecimalDigits)
            .ReleaseLock()
        End With
    End Sub

    Private Sub bText_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bText.ItemClick
        SaveForUndo()
        With WorkbookView1
            .GetLock()
            ' "@" is the text format, so values entered later are kept as typed.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = "@"
            .ReleaseLock()
        End With
    End Sub

#End Region

#Region "Clipboard"

    Private Sub bCopy_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCopy.ItemClick
        WorkbookView1.Copy()
    End Sub

    ''' <summary>
    ''' Copies the selection but removes it only when it is made of entire rows, deleting them and
    ''' shifting the rows below up; any other selection is only copied. SaveForUndo runs in both
    ''' cases.
    ''' </summary>
    Private Sub bCut_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCut.ItemClick
        SaveForUndo()
        WorkbookView1.Copy()
        If WorkbookView1.ActiveWorksheet.WindowInfo.RangeSelection.IsEntireRows Then
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorksheet.WindowInfo.RangeSelection.Delete(SpreadsheetGear.DeleteShiftDirection.Up)
            WorkbookView1.ReleaseLock()
        End If
    End Sub

    ''' <summary>
    ''' Pastes from the clipboard. Biff8 cell data is opened as a separate workbook only to read the
    ''' size of its used range, which decides whether rows are inserted and which rows
    ''' FixFormulasAfterPaste repairs.
    ''' </summary>
    Private Sub bPaste_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPaste.ItemClick
        ' Tracks whether the view lock is held, so the Finally block releases it only when an
        ' exception cuts the steps short while it is taken.
        Dim IsLocked As Boolean = False
        Try
            Dim pMemoryStream As IO.MemoryStream = Clipboard.GetData("Biff8")
            If IsNothing(pMemoryStream) = False Then
                SaveForUndo()
                Dim pWorkbook As SpreadsheetGear.IWorkbook = SpreadsheetGear.Factory.GetWorkbookSet().Workbooks.OpenFromStream(pMemoryStream)
                With WorkbookView1
                    .GetLock()
                    IsLocked = True
                    ' Whole-row blocks, and blocks 22 or more columns wide, go in as new rows.
                    ' RowCount rows are inserted at the selected row, moving the rows there down,
                    ' and column 0 of that row is selected so the paste starts in the first
                    ' column. With the selection at zero-based row 9 and 3 used rows, the range
                    ' "10:12" is inserted.
                    If pWorkbook.ActiveWorksheet.UsedRange.IsEntireRows Or pWorkbook.ActiveWorksheet.UsedRange.ColumnCount >= 22 Then
                        Dim pRange As String = CStr(.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + 1) & ":" & CStr(.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + pWorkbook.ActiveWorksheet.UsedRange.RowCount)
                        .ActiveWorkbook.ActiveWorksheet.Range(pRange).EntireRow.Insert()
                        .ActiveWorkbook.ActiveWorksheet.Cells(.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row, 0).Select()
                    End If
                    ' The lock is dropped before Paste and taken again afterwards, and IsLocked is
                    ' kept in step each time.
                    .ReleaseLock()
                    IsLocked = False
                    .Paste()
                    .GetLock()
                    IsLocked = True
                    ' Passes 1-based bounds: with the selection at zero-based row 9 and 3 pasted
                    ' rows, the call is FixFormulasAfterPaste(10, 12).
                    FixFormulasAfterPaste(.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + 1, .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + pWorkbook.ActiveWorksheet.UsedRange.RowCount)
                    .ReleaseLock()
                    IsLocked = False
                End With
            Else
                ' Without Biff8 data, text is pasted only into a cell in edit mode; otherwise the
                ' click does nothing and no undo point is saved.
                If WorkbookView1.IsEditing Then
                    Dim pText As String = Clipboard.GetData("Text")
                    If IsNothing(pText) = False Then
                        WorkbookView1.Paste()
                    End If
                End If
            End If
        Catch ex As Exception
            ' Any failure is shown with its exception text in a critical message box, and the
            ' Finally block still releases a held lock.
            MsgBox("Klaida bandant įterpti iš atmintinės: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
        Finally
            If IsLocked Then
                WorkbookView1.ReleaseLock()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the formulas of the blocks a paste touched. A row's marker is the Val of its
    ''' cPozymis text: blank marks an item row, and 1 to 99 marks a resource row of the item above
    ''' it. The range is first widened to whole blocks. Each item row then gets sums over its
    ''' resources, and each resource row gets formulas pointing at its item.
    ''' </summary>
    Public Sub FixFormulasAfterPaste(ByVal RowFrom As Long, ByVal RowTo As Long)
        Dim cc As Long = RowFrom - 1
        With WorkbookView1.ActiveWorksheet
            ' The start is never at or above the header: the first candidate is the row after the
            ' cPavadinimas cell.
            If cc <= .Cells("cPavadinimas").Row Then cc = .Cells("cPavadinimas").Row + 1
            Dim cText As String = .Cells(cc, .Cells("cPozymis").Column).Text
            ' Walks up over resource rows to the item row that owns them; Val reads the leading
            ' number, so blank or text gives 0. If the first pasted row 9 is marked 15 and row 8
            ' is blank, RowFrom becomes 8.
            Do While Val(cText) > 0 And Val(cText) < 100
                cc = cc - 1
                cText = .Cells(cc, .Cells("cPozymis").Column).Text
            Loop
            RowFrom = cc

            cc = RowTo
            cText = .Cells(cc, .Cells("cPozymis").Column).Text
            ' As a zero-based index RowTo is the row after the block. Walk down past resource
            ' rows so the last item in the block keeps all of its resources, even those below the
            ' pasted rows; the row the walk stops on is not the block's.
            Do While Val(cText) > 0 And Val(cText) < 100
                cc = cc + 1
                cText = .Cells(cc, .Cells("cPozymis").Column).Text
            Loop
            ' Example: with RowTo 12, row 12 marked 25 and row 13 blank, the walk stops on 13 and
            ' RowTo stays 12.
            RowTo = cc - 1

            ' IkainioPoz holds the latest item row seen in the loop and is 0 until one is found;
            ' the resource rows use it to reach their item.
            Dim IkainioPoz As Long = 0
            For c = RowFrom To RowTo
                cText = .Cells(c, .Cells("cPozymis").Column).Text
                If Trim(cText) = "" Then   'FOUND IKAINIO EILE
                    IkainioPoz = c
                    Dim cc2 As Long = c + 1
                    Dim cText2 As String = .Cells(cc2, .Cells("cPozymis").Column).Text
                    ' cc2 stops at the first row whose marker is not from 1 to 99, so cc2 - c - 1
                    ' counts the resource rows under this item.
                    Do While Val(cText2) > 0 And Val(cText2) < 100
                        cc2 = cc2 + 1
                        cText2 = .Cells(cc2, .Cells("cPozymis").Column).Text
                    Loop

                    ' An item at row 8 with resources in rows 9 to 12 gives cc2 = 13 and
                    ' "=SUM(R[1]C:R[4]C)". The cKaina formula spans the same rows with SUMPRODUCT
                    ' of the column to its left and its own column.
                    .Cells(IkainioPoz, .Cells("cDarbas").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & cc2 - c - 1 & "]C)"
                    .Cells(IkainioPoz, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & cc2 - c - 1 & "]C)"
                    .Cells(IkainioPoz, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & cc2 - c - 1 & "]C)"
                    .Cells(IkainioPoz, .Cells("cKaina").Column).FormulaR1C1 = "=SUMPRODUCT(R[1]C[-1]:R[" & cc2 - c - 1 & "]C[-1];R[1]C:R[" & cc2 - c - 1 & "]C)"

                    ' A quantity given by a formula keeps the addresses it was copied with, so the
                    ' user is told to check them; the formulas above are still written.
                    If .Cells(IkainioPoz, .Cells("cKiekis").Column).HasFormula Then
                        MsgBox("Bandoma įkopijuoti įkainį su formule kiekyje! Pasitikrinkite, ar korektiški adresai formulėje.", MsgBoxStyle.Information, "Dėmesio!")
                    End If
                End If

                If Val(cText) > 0 And Val(cText) < 100 Then
                    ' A1 addresses come from zero-based indices plus 1, so resource row 9 under
                    ' item row 8 gets "=E10*G9" in cKiekis and "=F10*G10" in cSuma.
                    .Cells(c, .Cells("cKiekis").Column).Formula = "=E" & c + 1 & "*G" & IkainioPoz + 1
                    .Cells(c, .Cells("cSuma").Column).Formula = "=F" & c + 1 & "*G" & c + 1
                    ' The R1C1 row offset IkainioPoz - c reaches back to the item row, which is
                    ' R[-1] in the example above.
                    .Cells(c, .Cells("cNorma").Column).FormulaR1C1 = "=RC[16]*RC[10]*R[" & IkainioPoz - c & "]C[10]"
                    .Cells(c, .Cells("cKaina").Column).FormulaR1C1 = "=RC[16]*RC[10]*R[" & IkainioPoz - c & "]C[10]*RC[11]*RC[12]*RC[13]/Valiuta_Kursas"
                    ' The marker range picks which total column copies the row's value: below 20
                    ' cDarbas, 20 to 69 cMedziagos, 70 to 89 cMechanizmai and 90 to 99 cMedziagos
                    ' again. The other two columns are cleared, so each resource counts in only
                    ' one of its item's sums. Val can return fractions, so 19.5 still falls below
                    ' 20.
                    If Val(cText) < 20 Then
                        .Cells(c, .Cells("cDarbas").Column).FormulaR1C1 = "=RC[-1]"
                        .Range("F" & c + 1).NumberFormat = "#0,000"
                        .Cells(c, .Cells("cMedziagos").Column).Formula = ""
                        .Cells(c, .Cells("cMechanizmai").Column).Formula = ""
                    ElseIf Val(cText) < 70 Then
                        .Cells(c, .Cells("cMedziagos").Column).FormulaR1C1 = "=RC[-2]"
                        .Range("F" & c + 1).NumberFormat = "#0,00"
                        .Cells(c, .Cells("cDarbas").Column).Formula = ""
                        .Cells(c, .Cells("cMechanizmai").Column).Formula = ""
                    ElseIf Val(cText) < 90 Then
                        .Cells(c, .Cells("cMechanizmai").Column).FormulaR1C1 = "=RC[-3]"
                        .Range("F" & c + 1).NumberFormat = "#0,00"
                        .Cells(c, .Cells("cDarbas").Column).Formula = ""
                        .Cells(c, .Cells("cMedziagos").Column).Formula = ""
                    ElseIf Val(cText) < 100 Then
                        .Cells(c, .Cells("cMedziagos").Column).FormulaR1C1 = "=RC[-2]"
                        .Range("F" & c + 1).NumberFormat = "#0,00"
                        .Cells(c, .Cells("cDarbas").Column).Formula = ""
                        .Cells(c, .Cells("cMechanizmai").Column).Formula = ""
                    End If
                End If
            Next c
        End With

    End Sub

#End Region

#Region "Export & Import"

    ''' <summary>
    ''' Exports by saving a copy of the workbook and handing it to exportimport.exe.
    ''' </summary>
    Private Sub bSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSaveAs.ItemClick

        Dim ofln_orig As String = WorkbookView1.ActiveWorkbook.FullName
        Dim ofln As String = Microsoft.VisualBasic.FileIO.FileSystem.GetParentPath(Application.StartupPath) & IO.Path.DirectorySeparatorChar & "TEMP" & IO.Path.DirectorySeparatorChar & "forexport.xls"
        With WorkbookView1
            .GetLock()
            ' SaveAs writes an Excel8 .xls copy to TEMP\forexport.xls under the parent of the
            ' startup folder and renames the open workbook to it, so the original FullName is
            ' restored right after.
            .ActiveWorkbook.SaveAs(ofln, SpreadsheetGear.FileFormat.Excel8)
            .ActiveWorkbook.FullName = ofln_orig
            .ReleaseLock()
        End With
        Dim pProcessStartInfo As ProcessStartInfo = New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
        pProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
        ' The child gets "E|", the temporary path, "{{{" and the original path joined into one
        ' argument string.
        pProcessStartInfo.Arguments = "E|" & ofln & "{{{" & ofln_orig
        pProcessStartInfo.UseShellExecute = False
        pProcessStartInfo.RedirectStandardOutput = True
        pProcessStartInfo.RedirectStandardInput = True
        ' After BeginOutputReadLine, each line the child writes arrives asynchronously as one call
        ' to DataReceivedFromExtracts; this method does not wait for the process.
        Dim pProcess As Process = Process.Start(pProcessStartInfo)
        pProcess.EnableRaisingEvents = True
        AddHandler pProcess.OutputDataReceived, AddressOf DataReceivedFromExtracts
        pProcess.BeginOutputReadLine()
    End Sub

#End Region

#Region "Insert Ikainis"

    ''' <summary>
    ''' Handles both insert buttons. It moves the selection to a point where a rate may be inserted,
    ''' then signals or starts the program whose output comes back through DataReceivedFromInsert.
    ''' </summary>
    Private Sub bInsert_Ikainis_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsert_Ikainis.ItemClick, bInsert_Ikainis_b.ItemClick
        Dim cs As String = ""
        Try
            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                ' cs joins the currency code and rate cells, for example "EUR|1", and becomes the
                ' start arguments of InsertFromDB.exe.
                cs = .Cells("Valiuta_Kodas").Value & "|" & .Cells("Valiuta_Kursas").Value
                Dim cc As Long = .WindowInfo.RangeSelection.Row
                ' Above the first data row, the row under cPavadinimas is selected; otherwise the
                ' walk up skips resource rows, so the insertion point is an item row and never
                ' inside a block.
                If cc < .Cells("cPavadinimas").Row + 1 Then
                    .Cells("cPavadinimas").Offset(1, 0).Select()
                Else
                    Dim cText As String = .Cells(cc, .Cells("cPozymis").Column).Value
                    Do While Val(cText) < 100 And Val(cText) > 0
                        cc = cc - 1
                        cText = .Cells(cc, .Cells("cPozymis").Column).Value
                    Loop
                    .Cells(cc, 1).Select()
                    ' No insertion point may lie below the row where the search finds "4000-01".
                    ' If the search finds nothing, reading Row throws and the empty Catch keeps
                    ' the selection already made.
                    Dim cEnd As Long = .Cells.Find("4000-01", .Cells("cPozymis"), 1, 1, 1, 0, False).Row
                    If cc > cEnd Then
                        .Cells(cEnd, 1).Select()
                    End If
                End If
            End With
        Catch ex As Exception

        Finally
            ' The lock is released even when positioning fails, and the program below is started
            ' either way.
            WorkbookView1.ReleaseLock()
        End Try

        Dim pProcesses() As Process = System.Diagnostics.Process.GetProcessesByName("Iterpti")
        ' UBound is one less than the count, so this branch needs at least two running processes
        ' named Iterpti; with one or none the else branch runs.
        If UBound(pProcesses) > 0 Then
            pProcesses(0).StandardInput.WriteLine("Hoho")
        Else
            Dim pIP As String = ""
            If Me.DemoMode Then pIP = "|DEMO"
            ' pIterpti is kept across clicks: a live one is reused through Start, and
            ' InsertFromDB.exe is launched anew only otherwise.
            If pIterpti IsNot Nothing AndAlso Not pIterpti.HasExited Then
                pIterpti.Start()
            Else
                Dim pProcessStartInfo As ProcessStartInfo = New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "InsertFromDB.exe")
                pProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
                ' Demo mode appends "|DEMO", giving for example "EUR|1|DEMO".
                pProcessStartInfo.Arguments = cs & pIP
                pProcessStartInfo.UseShellExecute = False
                pProcessStartInfo.RedirectStandardOutput = True
                pProcessStartInfo.RedirectStandardInput = True
                pIterpti = Process.Start(pProcessStartInfo)
                pIterpti.EnableRaisingEvents = True
                AddHandler pIterpti.OutputDataReceived, AddressOf DataReceivedFromInsert
                pIterpti.BeginOutputReadLine()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Inserts a placeholder rate without the external program by passing a fixed record straight
    ''' to mInsertIkainis while the lock is held.
    ''' </summary>
    Private Sub bInsert_FiktyvusIkainis_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsert_FiktyvusIkainis.ItemClick
        Dim cs As String = ""
        Try
            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                cs = .Cells("Valiuta_Kodas").Value & "|" & .Cells("Valiuta_Kursas").Value
            End With
            SaveForUndo()
            ' The record has four parts, each ended by "~" and split into "|"-separated fields: a
            ' header part, then three parts each with its own unit and an A1-style formula.
            mInsertIkainis("Įkainio ruošinys|" & "CALC1-1" & "|vnt|1|1|1" & "~" & "Darbo jėga|110010000|žm.val|=U3*O3*O2*P3*Q3*R3|1|399999000|1|1|1|1|1|1|1|1" & "~" & "Medžiagos|20000|vnt|=U5*O5*O2*P5*Q5*R5|20|199999000|1|1|1|1|1|1|1|1" & "~" & "Mechanizmai|480000|maš.val|=U7*O7*O2*P7*Q7*R7|70|299999000|1|1|1|1|1|1|1|1" & "~")
        Catch ex As Exception

        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Handles one output line from InsertFromDB.exe, and the first "|" field selects the action.
    ''' Mid from position 3 drops a one-letter code and its bar, position 7 drops "CSASB|", and at
    ''' most 9999 characters are passed on. "C" and "CSASF" pass only the second field. SaveForUndo
    ''' runs for every line, "Test" and "End" included. At end of stream Data is Nothing, Split
    ''' yields one empty field, and no branch matches.
    ''' </summary>
    Public Sub DataReceivedFromInsert(ByVal sender As Object, ByVal e As DataReceivedEventArgs)
        SaveForUndo()
        Dim cTemp() As String = Split(e.Data, "|")
        If cTemp(0) = "Test" Then
            MsgBox("Testinis signalas")
        ElseIf cTemp(0) = "I" Then
            mInsertIkainis(Mid(e.Data, 3, 9999))
        ElseIf cTemp(0) = "R" Then
            mInsertResource(Mid(e.Data, 3, 9999))
        ElseIf cTemp(0) = "S" Then
            mInsertSection(Mid(e.Data, 3, 9999))
        ElseIf cTemp(0) = "P" Then
            mInsertSubsection(Mid(e.Data, 3, 9999))
        ElseIf cTemp(0) = "C" Then
            mInsertComment(Split(e.Data, "|")(1), -1)
        ElseIf cTemp(0) = "CSASB" Then
            mInsertFragmentCommentB(Mid(e.Data, 7, 9999), -1)
        ElseIf cTemp(0) = "CSASF" Then
            mInsertFragmentCommentF(Split(e.Data, "|")(1), -1)
        ElseIf cTemp(0) = "End" Then
            ' An "End" line clears AutoInsert.WaitForResults to signal that results have stopped
            ' arriving.
            If AutoInsert.WaitForResults Then
                AutoInsert.WaitForResults = False
            End If
        End If
    End Sub
#End Region


End Class
