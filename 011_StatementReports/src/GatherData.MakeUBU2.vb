' Builds a report in the frmDOC_F3etc view from the sheet shown in frmMain, then shows that form
' as a modal dialog. The target view's workbooks are closed and replaced by a template, and the
' source sheet is walked downward from the row under the cell named cPozymis. The text in each
' row's cPozymis column decides the action, until a row reading "end". Both views stay locked for
' the whole build, a totals row and a unit label are added, and the source header block is pasted
' over the template's header before the locks are released.
Imports SpreadsheetGear
Imports SpreadsheetGear.Advanced.Cells
Imports System.Data.SqlClient
Imports System.IO
Partial Module GatherData
    Public Sub MakeUBU2()
        ' The output view is borrowed from another form, so every later write lands in whatever
        ' that form displays.
        Dim WorkbookViewFunctions2 As SpreadsheetGear.Windows.Forms.WorkbookView = frmDOC_F3etc.WorkbookView1
        ' Both workbook sets are locked before any access and released together near the end,
        ' after all reads and writes.
        WorkbookViewFunctions2.GetLock()
        frmMain.WorkbookView1.GetLock()

        ' Closing every open workbook first makes the template opened next the active workbook
        ' that ActiveWorksheet refers to below.
        WorkbookViewFunctions2.ActiveWorkbookSet.Workbooks.Close()
        Dim FileNameBatch As String = "atld.UBU.xls"
        ' The template is read from Templates under the startup folder's parent, so for a startup
        ' folder X\bin the file is X\Templates\atld.UBU.xls.
        WorkbookViewFunctions2.ActiveWorkbookSet.Workbooks.Open(Directory.GetParent(Application.StartupPath).FullName & "\Templates\" & FileNameBatch)


        ' Output rows are inserted starting just below the template's cPavadinimas row, and this
        ' counter always points at the last row written.
        Dim xlRowOverall As Long = WorkbookViewFunctions2.ActiveWorksheet.Cells("cPavadinimas").Row
        ' Source data starts one row below the cPozymis header, and rows are read one at a time
        ' until the marker text is "end".
        Dim xlRowMain As Long = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
        Dim PositionName As String = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text

        Do Until PositionName = "end"
            ' For an "o" row, a new output row is inserted and filled. A following "to1" row then
            ' either overwrites or removes that same row.
            If PositionName = "o" Then
                xlRowOverall += 1
                ' Inserting shifts every template row beneath it down, so anything below the data
                ' area stays under the growing list.
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, 2).EntireRow.Insert(InsertShiftDirection.Down)


                ' Copying the whole source row brings its formatting and all columns. The lines
                ' below then overwrite the named columns with plain values.
                frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 1).EntireRow.Copy(WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, 0))


                ' Text is the displayed string, so formulas in the source arrive as fixed values.
                ' These four columns are matched by name on both sheets.
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cEilNr").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cEilNr").Column).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cKodas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cPavadinimas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cVykdytojas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cVykdytojas").Column).Text
                ' The amount columns are read from fixed source column indexes (zero-based), while
                ' the destination uses named columns, so the two layouts can differ.
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 21).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 22).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 23).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cSTISL").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 24).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cSMD").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 8).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIrengimai").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 9).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIsViso").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 10).Text
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIsVisoBePVM").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 12).Text
                ' An "o" row leaves this column blank. Only the "to1" branch fills it.
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIrengimaiBePVM").Column).FormulaR1C1 = ""
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cPozymis").Column).FormulaR1C1 = "o"
                ' Only the span from cVykdytojas to cPozymis is recoloured, and the rest keeps the
                ' copied source colour.
                WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cVykdytojas").Column, xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cPozymis").Column).Font.Color = System.Drawing.Color.Black
            ElseIf PositionName = "s" Then
            ElseIf PositionName = "to1" Then
                ' A "to1" row acts on the row already written, not on a new one. For example, the
                ' source rows o, then to1 with cIsViso 0, produce no output row, and o, then to1
                ' with cIsViso 150, produce one row carrying the to1 amounts.
                If (frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsViso").Column).Value = 0) Then
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                    ' The counter moves back so the next insert reuses the freed position.
                    xlRowOverall -= 1
                Else
                    ' These amounts come from the "to1" row and replace the ones written for the
                    ' "o" row, and the marker changes to "to1".
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 21).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 22).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 23).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cSTISL").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, 24).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cSMD").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSMD").Column).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIrengimai").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimai").Column).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIsViso").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsViso").Column).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIsVisoBePVM").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIsVisoBePVM").Column).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cIrengimaiBePVM").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cIrengimaiBePVM").Column).Text
                    WorkbookViewFunctions2.ActiveWorksheet.Cells(xlRowOverall, WorkbookViewFunctions2.ActiveWorksheet.Cells("cPozymis").Column).FormulaR1C1 = "to1"
                End If
            End If
            ' The next source row is read at the bottom of the loop, so the "end" row itself is
            ' never processed.
            xlRowMain += 1
            PositionName = frmMain.WorkbookView1.ActiveWorksheet.Cells(xlRowMain, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
        Loop

        ' The totals row goes directly after the last data row, or directly after cPavadinimas
        ' when nothing was written.
        xlRowOverall += 1
        With WorkbookViewFunctions2.ActiveWorksheet
            .Cells(xlRowOverall, 2).EntireRow.Insert(InsertShiftDirection.Down)

            ' In R1C1 notation, R11 is fixed worksheet row 11 and R[-1] is the row just above.
            ' With the totals at row 25, each sum covers rows 11 to 24 of its own column.
            .Cells(xlRowOverall, .Cells("cDarbas").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cSTISL").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cSMD").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cIrengimai").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cIsViso").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cIrengimaiBePVM").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"
            .Cells(xlRowOverall, .Cells("cIsVisoBePVM").Column).FormulaR1C1 = "=SUM(R" & 11 & "C:R[-1]C)"

            ' The label goes in cVykdytojas, and the bold and colour below cover the same span as
            ' on the data rows.
            .Cells(xlRowOverall, .Cells("cVykdytojas").Column).FormulaR1C1 = "Iš viso:"
            .Cells(xlRowOverall, .Cells("cVykdytojas").Column, xlRowOverall, .Cells("cPozymis").Column).Font.Bold = True
            .Cells(xlRowOverall, .Cells("cVykdytojas").Column, xlRowOverall, .Cells("cPozymis").Column).Font.Color = System.Drawing.Color.Black
            '9. Skaičių formatas
            If frmMain.optionsNumberFormat.EditValue = 3 Then
                ' Only cells whose whole content is the placeholder are replaced. Option 3 gives
                ' "tūkst. Eur", option 2 gives "Eur", and any other value gives "Eur, ct".
                .UsedRange.Replace("@SkaiciuFormatas", "tūkst. Eur", LookAt.Whole, SearchOrder.ByRows, False)
            ElseIf frmMain.optionsNumberFormat.EditValue = 2 Then
                .UsedRange.Replace("@SkaiciuFormatas", "Eur", LookAt.Whole, SearchOrder.ByRows, False)
            Else
                .UsedRange.Replace("@SkaiciuFormatas", "Eur, ct", LookAt.Whole, SearchOrder.ByRows, False)
            End If
        End With


        ' The source block from the top-left cell down to two rows above cPozymis, and across to
        ' the cPozymis column, is pasted over the template's top-left area. Inserts only happened
        ' below that area, so it has not moved.
        frmMain.WorkbookView1.ActiveWorksheet.Cells(0, 0, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row - 2, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Copy(WorkbookViewFunctions2.ActiveWorksheet.Cells(0, 0))

        ' The locks are released before the modal dialog opens, so its view can use the workbook
        ' set.
        frmMain.WorkbookView1.ReleaseLock()
        WorkbookViewFunctions2.ReleaseLock()
        WorkbookViewFunctions2 = Nothing

        ' ShowDialog blocks this method until the user closes the report form.
        frmDOC_F3etc.ShowDialog()
    End Sub
End Module
