' Rescales an estimate worksheet's cost columns by labour, materials and machinery factors and by
' separate pvm multipliers, then previews the sheet for printing in a wide or narrow layout.
' RecalcCostsSums walks the rows under the title row once and picks the rule for each row from the
' number in its marker column. It carries two running totals of column AA from ordinary rows to
' later dash-marked rows in the 1000 and 2000 ranges. Both print routines hold the WorkbookView
' lock for the whole preview and release it in Finally, even when an error is shown.
Imports System.Data.SQLite
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing.Printing
Imports SpreadsheetGear.Windows.Forms
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports SautinSoft

Partial Module PrintForms

    ''' <summary>
    ''' Each result is written back into its cell as a plain value over whatever was there, so the
    ''' sheet must hold unscaled amounts before each call; a second call would apply the factors
    ''' again.
    ''' </summary>
    Sub RecalcCostsSums(ByRef WS As IWorksheet, ByVal LastRow As Long, ByVal k1 As Double, ByVal k2 As Double, ByVal k3 As Double, ByVal pvm1 As Double, _
                        ByVal pvm2 As Double, ByVal pvm3 As Double, ByVal IncludingIrengimai As Boolean)
        'perskaiciuoja kainas ir bendras sumas su mazinamaisiais ir didinamaisiais koeficientais.
        If Math.Round(k1, 6) = 1 And Math.Round(k2, 6) = 1 And Math.Round(k3, 6) = 1 And Math.Round(pvm1, 6) = 1 And Math.Round(pvm2, 6) = 1 And Math.Round(pvm3, 6) = 1 Then Exit Sub
        ' e and h add up column AA over marker-0 rows. h is cleared by a 1000-range row without a
        ' dash and e by a 2000-range row without one, so each dash row sees only the AA total
        ' since its own range's last reset.
        Dim e As Double = 0
        Dim h As Double = 0
        For t As Long = t_cPavadinimas.Row + 1 To LastRow

            ' Val reads the leading number of the marker text and stops at the first character it
            ' can't parse, so a marker such as "1000-2" still lands in the 1000 case while the
            ' dash is tested separately; empty or non-numeric markers give 0.
            Select Case Val(WS.Cells(t, t_cPozymis.Column).Text)
                Case 0
                    ' Errors in the writes up to On Error GoTo 0 are ignored, so a cell whose
                    ' value can't be multiplied keeps its old content and the row goes on.
                    On Error Resume Next
                    WS.Cells(t, t_cDarbas.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value * k1 * pvm1
                    Dim VisoDarbai As Double = WS.Cells("AA" & t).Value
                    ' The AA part of materials gets only pvm2, not k2: materials 100, AA 30, k2
                    ' 0.9 and pvm2 1.21 give 70×0.9×1.21 + 30×1.21 = 76.23 + 36.3 = 112.53.
                    WS.Cells(t, t_cMedziagos.Column).FormulaR1C1 = ((WS.Cells(t, t_cMedziagos.Column).Value - WS.Cells("AA" & t).Value) * k2 * pvm2) + (WS.Cells("AA" & t).Value * pvm2)
                    WS.Cells(t, t_cMechanizmai.Column).FormulaR1C1 = WS.Cells(t, t_cMechanizmai.Column).Value * k3 * pvm3
                    ' The sum must come after the three writes above so that it adds the scaled
                    ' amounts.
                    WS.Cells(t, t_cSuma.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value + WS.Cells(t, t_cMedziagos.Column).Value + WS.Cells(t, t_cMechanizmai.Column).Value
                    On Error GoTo 0
                    ' Unit price is the unrounded sum divided by quantity; with quantity 0 the old
                    ' price is kept and only rounded on the next line.
                    If WS.Cells(t, t_cKiekis.Column).Value <> 0 Then WS.Cells(t, t_cKaina.Column).FormulaR1C1 = WS.Cells(t, t_cSuma.Column).Value / WS.Cells(t, t_cKiekis.Column).Value
                    WS.Cells(t, t_cKaina.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cKaina.Column).Value, Convert.ToInt32(PrintForms_parameters.CostDigits.Value))
                    WS.Cells(t, t_cSuma.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cSuma.Column).Value, Convert.ToInt32(PrintForms_parameters.SumDigits.Value))
                    e = e + WS.Cells("AA" & t).Value
                    h = h + WS.Cells("AA" & t).Value
                Case 1 To 89
                    'LSC paskaiciavimas 1-89
                    On Error Resume Next
                    ' Rows 1–89 scale all three columns in full, with no AA split, and add nothing
                    ' to e or h.
                    WS.Cells(t, t_cDarbas.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value * k1 * pvm1
                    WS.Cells(t, t_cMedziagos.Column).FormulaR1C1 = WS.Cells(t, t_cMedziagos.Column).Value * k2 * pvm2
                    WS.Cells(t, t_cMechanizmai.Column).FormulaR1C1 = WS.Cells(t, t_cMechanizmai.Column).Value * k3 * pvm3
                    WS.Cells(t, t_cSuma.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value + WS.Cells(t, t_cMedziagos.Column).Value + WS.Cells(t, t_cMechanizmai.Column).Value
                    On Error GoTo 0
                    If WS.Cells(t, t_cKiekis.Column).Value <> 0 Then WS.Cells(t, t_cKaina.Column).FormulaR1C1 = WS.Cells(t, t_cSuma.Column).Value / WS.Cells(t, t_cKiekis.Column).Value
                    WS.Cells(t, t_cKaina.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cKaina.Column).Value, Convert.ToInt32(PrintForms_parameters.CostDigits.Value))
                    WS.Cells(t, t_cSuma.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cSuma.Column).Value, Convert.ToInt32(PrintForms_parameters.SumDigits.Value))
                Case 90 To 99
                    'irengiamas paskaiciavimas
                    If IncludingIrengimai = True Then
                        On Error Resume Next
                        WS.Cells(t, t_cDarbas.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value * pvm1
                        WS.Cells(t, t_cMedziagos.Column).FormulaR1C1 = WS.Cells(t, t_cMedziagos.Column).Value * pvm2
                        WS.Cells(t, t_cMechanizmai.Column).FormulaR1C1 = WS.Cells(t, t_cMechanizmai.Column).Value * pvm3
                        WS.Cells(t, t_cSuma.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value + WS.Cells(t, t_cMedziagos.Column).Value + WS.Cells(t, t_cMechanizmai.Column).Value
                        On Error GoTo 0
                        If WS.Cells(t, t_cKiekis.Column).Value <> 0 Then WS.Cells(t, t_cKaina.Column).FormulaR1C1 = WS.Cells(t, t_cSuma.Column).Value / WS.Cells(t, t_cKiekis.Column).Value
                        WS.Cells(t, t_cKaina.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cKaina.Column).Value, Convert.ToInt32(PrintForms_parameters.CostDigits.Value))
                        WS.Cells(t, t_cSuma.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cSuma.Column).Value, Convert.ToInt32(PrintForms_parameters.SumDigits.Value))
                    End If
                Case 1000 To 1999
                    If InStr(WS.Cells(t, t_cPozymis.Column).Text, "-") > 0 Then
                        On Error Resume Next
                        'LSC paskaiciavimas 1000-1999
                        WS.Cells(t, t_cDarbas.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value * k1 * pvm1
                        ' Same split as for marker-0 rows, with h standing for the AA total of
                        ' those rows; the unit price is not recalculated here, only the sum is
                        ' rounded.
                        WS.Cells(t, t_cMedziagos.Column).FormulaR1C1 = ((WS.Cells(t, t_cMedziagos.Column).Value - h) * k2 * pvm2) + (h * pvm2)
                        WS.Cells(t, t_cMechanizmai.Column).FormulaR1C1 = WS.Cells(t, t_cMechanizmai.Column).Value * k3 * pvm3
                        WS.Cells(t, t_cSuma.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value + WS.Cells(t, t_cMedziagos.Column).Value + WS.Cells(t, t_cMechanizmai.Column).Value
                        On Error GoTo 0
                        WS.Cells(t, t_cSuma.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cSuma.Column).Value, Convert.ToInt32(PrintForms_parameters.SumDigits.Value))
                    Else
                        ' A 1000-range marker without a dash restarts the h total for the rows
                        ' that follow it.
                        h = 0
                    End If
                Case 2000 To 2999
                    If InStr(WS.Cells(t, t_cPozymis.Column).Text, "-") > 0 Then
                        On Error Resume Next
                        'LSC paskaiciavimas 2000-2999
                        WS.Cells(t, t_cDarbas.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value * k1 * pvm1
                        ' Uses e in place of h; otherwise the same as the 1000 range.
                        WS.Cells(t, t_cMedziagos.Column).FormulaR1C1 = ((WS.Cells(t, t_cMedziagos.Column).Value - e) * k2 * pvm2) + (e * pvm2)
                        WS.Cells(t, t_cMechanizmai.Column).FormulaR1C1 = WS.Cells(t, t_cMechanizmai.Column).Value * k3 * pvm3
                        WS.Cells(t, t_cSuma.Column).FormulaR1C1 = WS.Cells(t, t_cDarbas.Column).Value + WS.Cells(t, t_cMedziagos.Column).Value + WS.Cells(t, t_cMechanizmai.Column).Value
                        On Error GoTo 0
                        WS.Cells(t, t_cSuma.Column).FormulaR1C1 = Math.Round(WS.Cells(t, t_cSuma.Column).Value, Convert.ToInt32(PrintForms_parameters.SumDigits.Value))
                    Else
                        e = 0
                    End If
            End Select
        Next
    End Sub

    Sub PrintForm_PilnaPlati()
        frmMain.WorkbookView1.GetLock()
        Try
            With PrintPreview
                .Workbook_Document = frmMain.WorkbookView1

                ' The print area covers columns A–K down to the used range's row count.
                .Workbook_Document.ActiveWorksheet.PageSetup.PrintArea = "$A$1:$K$" & .Workbook_Document.ActiveWorksheet.UsedRange.RowCount
                .Workbook_Document.ActiveWorksheet.PageSetup.FitToPagesWide = 1
                ' One page wide with up to 999 pages tall scales the width to fit while the height
                ' breaks across pages.
                .Workbook_Document.ActiveWorksheet.PageSetup.FitToPagesTall = 999
                ' The print document is disposed once the modal preview closes.
                Using d As WorkbookPrintDocument = CreatePrintDocument(.Workbook_Document.ActiveWorkbook)
                    .Document = d
                    .ShowDialog(frmMain)
                End Using
            End With
        Catch ex As System.Exception
            ' Any error is shown to the user rather than raised to the caller.
            MessageBox.Show(frmMain, ex.Message, "SpreadsheetGear Explorer", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Releasing in Finally keeps the view usable after an error.
            Call frmMain.WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Sub PrintForm_PilnaSiaura()
        frmMain.WorkbookView1.GetLock()
        Try
            With PrintPreview
                .Workbook_Document = frmMain.WorkbookView1

                ' Only columns A–H are printed. The fit-to-page settings are not set here, so any
                ' the sheet already has, such as those left by PrintForm_PilnaPlati, stay in
                ' force.
                .Workbook_Document.ActiveWorksheet.PageSetup.PrintArea = "$A$1:$H$" & .Workbook_Document.ActiveWorksheet.UsedRange.RowCount

                Using d As WorkbookPrintDocument = CreatePrintDocument(.Workbook_Document.ActiveWorkbook)
                    .Document = d
                    .ShowDialog(frmMain)
                End Using
            End With
        Catch ex As System.Exception
            MessageBox.Show(frmMain, ex.Message, "SpreadsheetGear Explorer", _
                MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            Call frmMain.WorkbookView1.ReleaseLock()
        End Try
    End Sub

End Module
