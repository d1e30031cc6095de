' Fills a spreadsheet estimate export from a template. It copies the astera.xls template to the
' target file and opens it in frmDOC's workbook view. It then walks the source sheet in frmSPG row
' by row from just below the named cell "cPavadinimas", and each row's cPozymis code decides
' whether it becomes a section row, a subsection row, an item with its resource rows, or a summary
' value. Both workbook views stay locked from their GetLock calls until the Finally block. At the
' end, template placeholders are replaced, the "val" cell is set and the workbook is saved over
' the same file.
Imports System
Imports System.Drawing
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports System.Data.OleDb
Imports SpreadsheetGear
Imports SpreadsheetGear.Data
Imports SpreadsheetGear.Windows.Forms
Imports SpreadsheetGear.Shapes
Imports DevExpress.XtraScheduler
Imports DevExpress.XtraEditors
Imports SautinSoft
Imports Aspose
Imports Aspose.Tasks

Partial Module Export
    ''' <summary>
    ''' The target file is overwritten twice: first by the template copy, then by the filled
    ''' workbook at the end. Rows are written at zero-based row indexes starting at 10, and every
    ''' insert shifts the template's lower rows further down.
    ''' </summary>
    Public Sub Export_Astera(ByVal FileName As String)
        Dim iEil As Long
        ' The template folder is looked up beside the parent of the startup folder, not inside the
        ' startup folder itself.
        Dim TemplatePath As String = GetParentPath(Application.StartupPath) & "\Templates\"
        ' This lock is released here only on the failure path. On success it stays held through
        ' the whole fill and is released in the Finally block.
        frmDOC.WorkbookView1.GetLock()
        Try
            CopyFile(TemplatePath & "astera.xls", FileName, True)
            ' All workbooks open in frmDOC's set are closed first, so the freshly copied file
            ' becomes the active workbook that every later frmDOC.WorkbookView1.ActiveWorksheet
            ' call writes to.
            frmDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
            frmDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(FileName)
        Catch ex As Exception

            ' A failed copy or open is reported to the user and ends the export. frmSPG has not
            ' been locked yet, so only the frmDOC lock is released.
            MsgBox(ex.Message)
            frmDOC.WorkbookView1.ReleaseLock()
            Exit Sub
        End Try
        ' iEil always holds the last row written. Each branch increments it before inserting, so
        ' the first inserted row is index 10.
        iEil = 9

        ' The source worksheet is taken from frmSPG. Its columns are found through named cells
        ' such as cPozymis and cKodas, so the column layout can move as long as those names stay.
        Dim wks As IWorksheet = frmSPG.WorkbookView1.ActiveWorksheet
        frmSPG.WorkbookView1.GetLock()
        Try
        ' Data starts on the row right after the "cPavadinimas" cell, which is treated as the
        ' header row.
        Dim From As Long = wks.Cells("cPavadinimas").Row + 1
        Dim sPoz As String = wks.Cells(From, wks.Cells("cPozymis").Column).Text
        Dim iEndPP As Long = 0
        Dim iEndUP As Long = 0
        Dim iStart As Long = 0
        ' Val reads only the leading number of a code, so "1000-01" counts as 1000 and an empty
        ' code counts as 0. The loop ends only at the first row whose code reads as 4000 or more,
        ' and that row is handed on to the summary loop below.
        While Val(sPoz) < 4000
            ' Codes containing a dash close a section or subsection. Codes without a dash open
            ' one. Codes from 1 to 999, and non-empty codes below 1000 that read as 0, produce no
            ' output here and are simply skipped.
            If Val(sPoz) >= 1000 And Val(sPoz) < 2000 Then 'IŠLAIDOS
                If InStr(sPoz, "-") = 0 Then
                    iEil = iEil + 1
                    ' Two rows are inserted for a section: a blank spacer row, then the header row
                    ' that gets the "Skyrius" label.
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                    iEil = iEil + 1
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).FormulaR1C1 = "Skyrius"
                    ' The leading "Skyrius " is removed from the source name because the label is
                    ' already in column 1.
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 2).FormulaR1C1 = Replace(wks.Cells(From, wks.Cells("cPavadinimas").Column).Text, "Skyrius ", "")
                    ' The markers in column 16 ("SP", "US", "PP", "UP") tag each row's role in the
                    ' exported sheet.
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 16).FormulaR1C1 = "SP"
                    ' The opening row of the section is remembered so the closing row can sum from
                    ' it.
                    iEndPP = iEil
                    ' The border colour and weight are set first, then every edge and inside line
                    ' is switched off, so these rows end up with no drawn borders.
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil - 1, 0, iEil, 12) 'nustatymo masyvas
                        .Borders.Color = Color.Gray
                        .Borders.Weight = SpreadsheetGear.BorderWeight.Thin
                        .Borders(SpreadsheetGear.BordersIndex.InsideHorizontal).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.InsideVertical).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeTop).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeBottom).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeRight).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeLeft).LineStyle = SpreadsheetGear.LineStyle.None
                        .WrapText = False
                    End With
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil - 1, 0, iEil, 3)
                        .HorizontalAlignment = SpreadsheetGear.HAlign.Left
                    End With
                Else
                    ' The closing row of a section is a single inserted row labelled as the
                    ' section total.
                    iEil = iEil + 1
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).FormulaR1C1 = "Iš viso už skyrių"
                    ' The relative reference points back at column 2 of the opening row, which
                    ' holds the section name. For example, with iEndPP = 11 and iEil = 20 the
                    ' formula is "=R[-9]C".
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 2).FormulaR1C1 = "=R[" & iEndPP - iEil & "]C"
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 16).FormulaR1C1 = "US"
                    ' Totals are written only while a section is open. SUM covers the rows from
                    ' the opening row down to the row just above this one. The item rows and
                    ' subtotals in that range hold TEXT results, and SUM ignores text in a range,
                    ' so only the numeric resource amounts are counted once.
                    If iEndPP > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 8).FormulaR1C1 = "=TEXT(SUM(R[" & iEndPP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 9).FormulaR1C1 = "=TEXT(SUM(R[" & iEndPP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 10).FormulaR1C1 = "=TEXT(SUM(R[" & iEndPP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 11).FormulaR1C1 = "=TEXT(SUM(R[" & iEndPP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 12).FormulaR1C1 = "=TEXT(SUM(R[" & iEndPP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                    End If
                    ' Resetting to 0 marks that no section is open, so a second closing code
                    ' without a new opener gets no sum formulas.
                    iEndPP = 0
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil, 0, iEil, 12) 'nustatymo masyvas
                        .Borders.Color = Color.Gray
                        .Borders.Weight = SpreadsheetGear.BorderWeight.Thin
                        .Borders(SpreadsheetGear.BordersIndex.InsideHorizontal).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.InsideVertical).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeTop).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeBottom).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeRight).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeLeft).LineStyle = SpreadsheetGear.LineStyle.None
                        .WrapText = False
                    End With
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil, 0, iEil, 3)
                        .HorizontalAlignment = SpreadsheetGear.HAlign.Left
                    End With

                End If

            ElseIf Val(sPoz) >= 2000 And Val(sPoz) < 3000 Then
                If InStr(sPoz, "-") = 0 Then
                    iEil = iEil + 1
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                    ' Unlike section headers, the subsection name is written in full, with no
                    ' separate label and no spacer row.
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).FormulaR1C1 = wks.Cells(From, wks.Cells("cPavadinimas").Column).Text
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 16).FormulaR1C1 = "PP"
                    ' The subsection opening row is tracked separately from the section row, so a
                    ' subsection can close inside a section without disturbing the section total.
                    iEndUP = iEil
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil, 0, iEil, 12) 'nustatymo masyvas
                        .Borders.Color = Color.Gray
                        .Borders.Weight = SpreadsheetGear.BorderWeight.Thin
                        .Borders(SpreadsheetGear.BordersIndex.InsideHorizontal).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.InsideVertical).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeTop).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeBottom).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeRight).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeLeft).LineStyle = SpreadsheetGear.LineStyle.None
                        .WrapText = False
                    End With
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil, 0, iEil, 3)
                        .HorizontalAlignment = SpreadsheetGear.HAlign.Left
                    End With

                Else
                    iEil = iEil + 1
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).FormulaR1C1 = "Iš viso už poskyrių"
                    ' This points at column 1 of the subsection's opening row, where its name
                    ' sits. For example, with iEndUP = 14 and iEil = 18 the formula is
                    ' "=R[-4]C[-1]".
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 2).FormulaR1C1 = "=R[" & iEndUP - iEil & "]C[-1]"
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 16).FormulaR1C1 = "UP"
                    ' The same text-skipping SUM runs here as for sections, but over the range
                    ' starting at the subsection's opening row.
                    If iEndUP > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 8).FormulaR1C1 = "=TEXT(SUM(R[" & iEndUP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 9).FormulaR1C1 = "=TEXT(SUM(R[" & iEndUP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 10).FormulaR1C1 = "=TEXT(SUM(R[" & iEndUP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 11).FormulaR1C1 = "=TEXT(SUM(R[" & iEndUP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 12).FormulaR1C1 = "=TEXT(SUM(R[" & iEndUP - iEil & "]C:OFFSET(RC;-1;0));""0,00"")"
                    End If
                    iEndUP = 0
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil, 0, iEil, 12) 'nustatymo masyvas
                        .Borders.Color = Color.Gray
                        .Borders.Weight = SpreadsheetGear.BorderWeight.Thin
                        .Borders(SpreadsheetGear.BordersIndex.InsideHorizontal).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.InsideVertical).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeTop).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeBottom).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeRight).LineStyle = SpreadsheetGear.LineStyle.None
                        .Borders(SpreadsheetGear.BordersIndex.EdgeLeft).LineStyle = SpreadsheetGear.LineStyle.None
                        .WrapText = False
                    End With
                    With frmDOC.WorkbookView1.ActiveWorksheet.Range(iEil, 0, iEil, 3)
                        .HorizontalAlignment = SpreadsheetGear.HAlign.Left
                    End With

                End If

            ElseIf sPoz = "" Then 'shifruota ėilue
                ' A row with an empty code is an item. Its own row gets the number, name, code,
                ' unit and quantity, and the rows below it with codes from 1 to 99 become its
                ' resource rows.
                iEil = iEil + 1
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 0).FormulaR1C1 = wks.Cells(From, wks.Cells("cEilNr").Column).Value
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).FormulaR1C1 = wks.Cells(From, wks.Cells("cPavadinimas").Column).Text
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 2).Value = wks.Cells(From, wks.Cells("cKodas").Column).Text
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 3).FormulaR1C1 = wks.Cells(From, wks.Cells("cMatoVnt").Column).Text
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 7).Value = wks.Cells(From, wks.Cells("cKiekis").Column).Value
                ' iStart keeps the item's row so the resource formulas and the item's totals can
                ' refer back to it.
                iStart = iEil
                From = From + 1
                sPoz = wks.Cells(From, wks.Cells("cPozymis").Column).Text
                ' The inner loop consumes source rows for as long as their code reads strictly
                ' between 0 and 99. The first row outside that range stops it.
                While Val(sPoz) > 0 And Val(sPoz) < 100 'poziuriu kada postatymoju
                    iEil = iEil + 1
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).EntireRow.Insert(SpreadsheetGear.InsertShiftDirection.Down)

                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 1).FormulaR1C1 = wks.Cells(From, wks.Cells("cPavadinimas").Column).Text
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 2).Value = wks.Cells(From, wks.Cells("cKodas").Column).Text
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 3).FormulaR1C1 = wks.Cells(From, wks.Cells("cMatoVnt").Column).Text
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 4).FormulaR1C1 = wks.Cells(From, wks.Cells("cNorma").Column).Value

                    ' The resource code chooses which of columns 9 to 12 receives the row's amount
                    ' from column 8: below 20 goes to 9, 20–69 to 10, 70–89 to 11, and 90–99 to
                    ' 12.
                    If Val(sPoz) < 20 Then
                        ' For codes below 20, the unit price is column 5 times the source price,
                        ' which is embedded as a literal number in the formula.
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 6).FormulaR1C1 = "=RC[-1]*" & wks.Cells(From, wks.Cells("cKaina").Column).Value
                        ' "=R1C9" is an absolute reference to row 1, column 9 in R1C1 terms, so
                        ' every such row multiplies by that same cell.
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 5).FormulaR1C1 = "=R1C9"
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 9).FormulaR1C1 = "=RC[-1]" 'prevedu kaina eilutej
                    ElseIf Val(sPoz) < 70 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 6).FormulaR1C1 = wks.Cells(From, wks.Cells("cKaina").Column).Value

                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 10).FormulaR1C1 = "=RC[-2]" 'prevedu kaina eilutej
                    ElseIf Val(sPoz) < 90 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 6).FormulaR1C1 = wks.Cells(From, wks.Cells("cKaina").Column).Value

                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 11).FormulaR1C1 = "=RC[-3]" 'prevedu kaina eilutej
                    ElseIf Val(sPoz) >= 90 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 6).FormulaR1C1 = wks.Cells(From, wks.Cells("cKaina").Column).Value

                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 12).FormulaR1C1 = "=RC[-4]" 'prevedu kaina eilutej
                    End If
                    ' The resource quantity is the norm in column 4 times the item's quantity in
                    ' column 7 of the item row. For example, with iStart = 12 and iEil = 14 the
                    ' formula is "=RC[-3]*R[-2]C".
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 7).FormulaR1C1 = "=RC[-3]*R[" & iStart - iEil & "]C"

                    ' The amount is the unit price times the quantity, rounded to 2 decimals. The
                    ' semicolons are the argument separators these formulas use throughout.
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 8).FormulaR1C1 = "=ROUND(RC[-2]*RC[-1];2)"

                    ' Columns 13 to 15 carry the price coefficient, the raw code and the price
                    ' code. Column 15 is also the column the summary loop searches for its
                    ' markers.
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 13).Value = wks.Cells(From, wks.Cells("cKainosKoef").Column).Value
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 14).Value = wks.Cells(From, wks.Cells("cPozymis").Column).Value
                    frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEil, 15).Value = wks.Cells(From, wks.Cells("cKainosKodas").Column).Text
                    From = From + 1
                    sPoz = wks.Cells(From, wks.Cells("cPozymis").Column).Text
                End While
                ' This steps back one row because the outer loop's own From + 1 will land on the
                ' row that stopped the inner loop, so that row is not skipped.
                From = From - 1
                ' Item totals are written only when the item has at least one resource row.
                If iEil > iStart Then
                ' The item's unit price in column 6 is the sum of norm times unit price over its
                ' resource rows. For example, with iStart = 12 and iEil = 15 the range is R[1] to
                ' R[3].
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iStart, 6).FormulaR1C1 = "=SUMPRODUCT(R[1]C[-2]:R[" & iEil - iStart & "]C[-2];R[1]C:R[" & iEil - iStart & "]C)"
                ' The item total is the sum of its four category columns, formatted as text. Being
                ' text, it is then skipped by the section and subsection sums above.
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iStart, 8).FormulaR1C1 = "=TEXT(RC[1]+RC[2]+RC[3]+RC[4];""0,00"")"
                ' Each category column of the item sums only its own resource rows, from the row
                ' below the item down to iEil.
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iStart, 9).FormulaR1C1 = "=TEXT(SUM(OFFSET(RC;1;0):R[" & iEil - iStart & "]C);""0,00"")"
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iStart, 10).FormulaR1C1 = "=TEXT(SUM(OFFSET(RC;1;0):R[" & iEil - iStart & "]C);""0,00"")"
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iStart, 11).FormulaR1C1 = "=TEXT(SUM(OFFSET(RC;1;0):R[" & iEil - iStart & "]C);""0,00"")"
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iStart, 12).FormulaR1C1 = "=TEXT(SUM(OFFSET(RC;1;0):R[" & iEil - iStart & "]C);""0,00"")"
                End If
                ' The number of resource rows is stored in column 13 of the item row. It is
                ' written even when that number is 0.
                frmDOC.WorkbookView1.ActiveWorksheet.Cells(iStart, 13).FormulaR1C1 = iEil - iStart
                ' The whole item block, its own row plus its resource rows, gets light grey double
                ' borders and wrapped text.
                With frmDOC.WorkbookView1.ActiveWorksheet.Range(iStart, 0, iEil, 12) 'nustatymo masyvas
                    .Borders.Color = Color.LightGray
                    .Borders.Weight = SpreadsheetGear.BorderWeight.Thin
                    .Borders(SpreadsheetGear.BordersIndex.InsideHorizontal).LineStyle = SpreadsheetGear.LineStyle.Double
                    .Borders(SpreadsheetGear.BordersIndex.InsideVertical).LineStyle = SpreadsheetGear.LineStyle.Double
                    .Borders(SpreadsheetGear.BordersIndex.EdgeTop).LineStyle = SpreadsheetGear.LineStyle.Double
                    .Borders(SpreadsheetGear.BordersIndex.EdgeBottom).LineStyle = SpreadsheetGear.LineStyle.Double
                    .Borders(SpreadsheetGear.BordersIndex.EdgeRight).LineStyle = SpreadsheetGear.LineStyle.Double
                    .Borders(SpreadsheetGear.BordersIndex.EdgeLeft).LineStyle = SpreadsheetGear.LineStyle.Double
                    .WrapText = True
                End With
                ' Only the item row is bold. The resource rows are explicitly set to not bold, so
                ' they don't carry formatting from neighbouring rows.
                With frmDOC.WorkbookView1.ActiveWorksheet.Range(iStart, 0, iStart, 12) 'nustatymo masyvas
                    .Font.Bold = True
                End With
                With frmDOC.WorkbookView1.ActiveWorksheet.Range(iStart + 1, 0, iEil, 12) 'nustatymo masyvas
                    .Font.Bold = False
                End With
                With frmDOC.WorkbookView1.ActiveWorksheet.Range(iStart, 0, iEil, 3)
                    .HorizontalAlignment = SpreadsheetGear.HAlign.Left
                End With
                With frmDOC.WorkbookView1.ActiveWorksheet.Range(iStart, 4, iEil, 12)
                    .HorizontalAlignment = SpreadsheetGear.HAlign.Right
                End With

            End If

            ' This moves on to the next source row. After an item, From was stepped back, so this
            ' lands on the row that stopped the resource loop.
            From = From + 1
            sPoz = wks.Cells(From, wks.Cells("cPozymis").Column).Text
        End While

        ' Row heights are refit from the first written row to the last, so wrapped item text is
        ' fully shown.
        frmDOC.WorkbookView1.ActiveWorksheet.Range(10, 0, iEil, 12).EntireRow.AutoFit()

        ' The cell at row 0, column 2 gets the count of written rows. For example, iEil = 30 gives
        ' 30 + 1 - 10 = 21, which is rows 10 through 30.
        frmDOC.WorkbookView1.ActiveWorksheet.Cells(0, 2).FormulaR1C1 = iEil + 1 - 10

        Dim iEilute As Long = 0

        ' The remaining rows, with codes of 4000 or more, are summary values. Each one is written
        ' into a template row found by a marker text, not into a new row.
        While Val(sPoz) >= 4000


            ' The match is on the exact code string. Any other code from 4000 up is read past
            ' without writing anything.
            Select Case sPoz

                Case "4000-02"
                    ' The marker is searched in column 15 from row 9 to 100 rows past the last
                    ' written row, because the template's marker rows were pushed down by every
                    ' insert. The search is a case-sensitive part match by rows, starting after
                    ' cell (9,15), and the value is written only when the found row is above 0.
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("PMD", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        ' The summary columns line up with the resource routing: column 9 gets the
                        ' cDarbas value, column 10 the cMedziagos value and column 11 the
                        ' cMechanizmai value.
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 10).Value = wks.Cells(From, wks.Cells("cMedziagos").Column).Value
                    End If
                Case "4000-03"
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("PMZ", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 11).Value = wks.Cells(From, wks.Cells("cMechanizmai").Column).Value
                    End If
                Case "4000-04"
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("KDU", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 9).Value = wks.Cells(From, wks.Cells("cDarbas").Column).Value
                    End If
                Case "4000-09"
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("SOD", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 9).Value = wks.Cells(From, wks.Cells("cDarbas").Column).Value

                    End If
                ' Some markers take all three summary values at once, filling columns 9, 10 and 11
                ' of the found row.
                Case "4000-22"
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("STI", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 9).Value = wks.Cells(From, wks.Cells("cDarbas").Column).Value
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 10).Value = wks.Cells(From, wks.Cells("cMedziagos").Column).Value
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 11).Value = wks.Cells(From, wks.Cells("cMechanizmai").Column).Value
                    End If
                Case "4000-08"
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("PRI", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 9).Value = wks.Cells(From, wks.Cells("cDarbas").Column).Value

                    End If
                Case "4000-12"
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("PLN", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 9).Value = wks.Cells(From, wks.Cells("cDarbas").Column).Value
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 10).Value = wks.Cells(From, wks.Cells("cMedziagos").Column).Value
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 11).Value = wks.Cells(From, wks.Cells("cMechanizmai").Column).Value
                    End If
                Case "4000-16"
                    iEilute = frmDOC.WorkbookView1.ActiveWorksheet.Range(9, 15, iEil + 100, 15).Find("PVM", frmDOC.WorkbookView1.ActiveWorksheet.Cells(9, 15), SpreadsheetGear.FindLookIn.Values, SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row
                    If iEilute > 0 Then
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 9).Value = wks.Cells(From, wks.Cells("cDarbas").Column).Value
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 10).Value = wks.Cells(From, wks.Cells("cMedziagos").Column).Value
                        frmDOC.WorkbookView1.ActiveWorksheet.Cells(iEilute, 11).Value = wks.Cells(From, wks.Cells("cMechanizmai").Column).Value
                    End If
            End Select
            ' The loop stops at the first row whose code reads below 4000, including an empty
            ' code.
            From = From + 1
            sPoz = wks.Cells(From, wks.Cells("cPozymis").Column).Text
        End While

        ' Each placeholder is replaced only where it fills a whole cell, ignoring case. The text
        ' comes from the top-left cell of the source sheet's matching named range.
        frmDOC.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", wks.Cells("Kompleksas").Cells(0, 0).Text, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
        frmDOC.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", wks.Cells("Objektas").Cells(0, 0).Text, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
        frmDOC.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", wks.Cells("Samata").Cells(0, 0).Text, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
        frmDOC.WorkbookView1.ActiveWorksheet.UsedRange.Replace("@KainuLygis", wks.Cells("KainuLygis").Cells(0, 0).Text, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, False)
        ' The named cell "val" receives the source's SumaAntrasteje value as a value, not as a
        ' formula.
        frmDOC.WorkbookView1.ActiveWorksheet.Cells("val").Value = wks.Cells("SumaAntrasteje").Value

        ' The filled workbook is saved in the Excel 97–2003 format over the same path the template
        ' was copied to.
        frmDOC.WorkbookView1.ActiveWorkbook.SaveAs(FileName, SpreadsheetGear.FileFormat.Excel8)
        Finally
        ' Both locks are released here whether filling succeeded or threw. Exceptions from the
        ' fill are not caught, so they reach the caller after the locks are freed.
        frmDOC.WorkbookView1.ReleaseLock()
        frmSPG.WorkbookView1.ReleaseLock()
        End Try
        wks = Nothing

    End Sub

End Module
