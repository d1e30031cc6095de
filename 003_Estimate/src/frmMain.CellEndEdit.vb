' Turns a finished cell edit on the estimate sheet into either a back-calculation or a relinking
' of the row. When a number is typed over a formula cell, the row's cPozymis code and the edited
' column choose the case. A GoalSeekOptions prompt then returns a numbered choice, and the sheet
' is solved in one of three ways: GoalSeek on an input cell, a proportional rescale through
' GoalSeekOptions or _GoalSeekIkainis, or a rewrite of the formula itself. After any of these the
' typed entry is cancelled. A number typed into the cPozymis column instead relinks the row's
' cDarbas, cMedziagos and cMechanizmai cells, and any exception ends in one message box.
Imports System.Data.SQLite
Imports SpreadsheetGear
Imports SpreadsheetGear.Advanced.Cells
Imports System.IO.StringReader
Imports System.IO.StringWriter
Imports System.Xml.XPath
Imports System.Globalization
Imports DevExpress.XtraBars
Imports Estimate.VpdMain

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Every column is found through a defined name on the active sheet (cPozymis, cKiekis, cSuma
    ''' and the rest), so each name used on a path must exist there, or the lookup fails into the
    ''' Catch below.
    ''' </summary>
    Private Sub WorkbookView1_CellEndEdit(ByVal sender As Object, ByVal e As SpreadsheetGear.Windows.Forms.CellEndEditEventArgs) Handles WorkbookView1.CellEndEdit
        ' A sheet with no defined names cannot supply those columns, so the edit goes through as
        ' typed and nothing else runs.
        If e.ActiveCell.Worksheet.Names.Count = 0 Then Exit Sub
        Try
            Dim kas As Boolean
            Dim decCorrectKeyboard As String
            Dim decForeignKeyboard As String
            Dim decFormat As NumberFormatInfo
            ' SaveForUndo is called before any cell is touched, so whatever it records comes
            ' before every change this edit makes, including changes made on paths that later
            ' fail.
            SaveForUndo()
            decFormat = CultureInfo.CurrentCulture.NumberFormat
            decCorrectKeyboard = decFormat.NumberDecimalSeparator
            decForeignKeyboard = "."
            ' The separator that is not the culture's own is treated as the mistyped one; only a
            ' comma and a point are considered.
            If decCorrectKeyboard = "," Then
                decForeignKeyboard = "."
            Else
                decForeignKeyboard = ","
            End If
            ' The rewrite applies only to entries IsNumeric accepts. With a comma-decimal culture
            ' a typed "12.5" becomes "12,5", so the later Double conversions of e.Entry read it in
            ' the current culture.
            If IsNumeric(e.Entry) Then e.Entry = Replace(e.Entry, decForeignKeyboard, decCorrectKeyboard)
            ' Only numeric entries typed over formula cells are back-solved. Every other edit
            ' falls to the cPozymis handling near the end.
            If e.ActiveCell.HasFormula And IsNumeric(e.Entry) Then
                'change only formula cells
                Dim kingas As String = WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text
                ' Val gives 0 for empty or non-numeric text, so such rows take the same path as
                ' code 0. Codes containing a dash skip the numeric bands and are split at the dash
                ' further down.
                Dim dr As Integer = 0
                If InStr(kingas, "-") = 0 Then
                    If Val(kingas) = 0 Then
                        If e.ActiveCell.Column <> e.ActiveCell.Worksheet.Cells("cKiekis").Column Then
                            ' The flag tells the prompt whether the edited cell is in the cSuma
                            ' column. Choices 1 and 2 rescale the row through _GoalSeekIkainis by
                            ' the ratio of new to old value. Choices 3 and 4 solve for the row's
                            ' cKoefNormai or cKoefKainai cell. Any other return changes nothing.
                            dr = GoalSeekOptions.GoalSeek_WorkSum(e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cSuma").Column)
                            If dr = 1 Then
                                ' The ratio is the entry over the value the cell shows now. Typing
                                ' 1200 over 1000 gives 1.2.
                                Dim pastov As Double = e.Entry / e.ActiveCell.Value
                                _GoalSeekIkainis(e.ActiveCell.Row, e.ActiveCell.Column, True, pastov)
                            ElseIf dr = 2 Then
                                Dim pastov As Double = e.Entry / e.ActiveCell.Value
                                _GoalSeekIkainis(e.ActiveCell.Row, e.ActiveCell.Column, False, pastov)
                            ElseIf dr = 3 Then
                                ' GoalSeek varies the given cell until the edited cell's formula
                                ' yields the entry. A False result is only reported, and nothing
                                ' changed before it is rolled back here.
                                kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cKoefNormai").Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            ElseIf dr = 4 Then
                                kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cKoefKainai").Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            End If
                        Else
                            ' For cKiekis over a formula the choice comes back as a string. "1"
                            ' rescales a constant inside the formula, "2" solves for the cell the
                            ' formula refers to, and "3" replaces the formula with the typed
                            ' number.
                            Dim th As String = GoalSeekOptions.GoalSeek_QtyWithFormula()
                            If th = "1" Then
                                Dim x2 As Double = e.Entry
                                Dim x1 As Double = e.ActiveCell.Value
                                Dim k As String = e.ActiveCell.Formula
                                Dim tuscias As Double = 0
                                'čia panaikinam kabliataškius, tekstą ir palieka tik skaičius. Ieškoma tik 1 sąloga tik matematinių aritmetinių veiksmų, ne funkcijos. Pvz 1*4*CELE54*43*45 -> 43 neskamuoja, bet 2*4*(suma(e2:f2)*45 skammuos. Negalima turėti šitaip: RC1C2*RC3
                                k = Mid(k, 2, 9999)
                                Dim masyvas() As String = Split(k, "*")
                                Dim skaic As Integer = -1
                                ' skaic ends as the index of the last numeric factor and tuscias
                                ' as the value of the last cell reference. If either stays at -1
                                ' or 0, or the current quantity is 0, the formula is not
                                ' rewritten.
                                For i As Integer = LBound(masyvas) To UBound(masyvas)
                                    If IsNumeric(masyvas(i)) Then
                                        skaic = i
                                    Else
                                        ' A factor that is not numeric is used as a cell address,
                                        ' and only the value of the last such factor is kept.
                                        tuscias = e.ActiveCell.Worksheet.Cells(masyvas(i)).Value
                                    End If
                                Next
                                If Not (skaic = -1 Or tuscias = 0 Or x1 = 0) Then
                                    k = ""
                                    For i As Integer = LBound(masyvas) To UBound(masyvas)
                                        If i = skaic Then
                                            ' The last numeric factor is scaled by the entry over
                                            ' the current quantity. For example, an entry of 60
                                            ' with A1 = 4 turns "=2*A1" into "=15*A1", so the
                                            ' quantity reaches 60 and the cell keeps its link to A1.
                                            k = k & masyvas(i) * x2 / x1 & "*"
                                        Else
                                            k = k & masyvas(i) & "*"
                                        End If
                                    Next
                                    ' The trailing "*" is dropped and the "=" restored before
                                    ' writing back. Because the formula is set directly, the
                                    ' CancelEdit at the end does not undo it.
                                    k = "=" & Strings.Left(k, Len(k) - 1)
                                    e.ActiveCell.Formula = k
                                End If
                            ElseIf th = "2" Then
                                Dim x1 As String = e.ActiveCell.Formula  'perrašome
                                x1 = Mid(x1, 2, 9999)
                                Dim masyvas() As String = Split(x1, "*")
                                Dim langelis As IRange = Nothing
                                ' Only the last non-numeric factor becomes the cell to vary, so
                                ' for "=2*A1*B1" GoalSeek changes B1.
                                For i As Integer = LBound(masyvas) To UBound(masyvas)
                                    If Not IsNumeric(masyvas(i)) Then
                                        langelis = e.ActiveCell.Worksheet.Cells(masyvas(i))
                                    End If
                                Next
                                kas = e.ActiveCell.GoalSeek(e.Entry, langelis)
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            ElseIf th = "3" Then
                                ' Choice 3 writes the entry as a constant, so the cell keeps no
                                ' formula afterwards.
                                e.ActiveCell.FormulaR1C1 = e.Entry
                            End If
                        End If
                    ElseIf Val(kingas) < 100 Then
                        ' The cell counts as the row's own amount when it is cSuma, or when it is
                        ' the amount column matching the code band. That means cDarbas below 20,
                        ' cMedziagos from 20 to 69 and from 90 up, and cMechanizmai from 70 to 89,
                        ' the same bands the cPozymis branch below links. For example, code 45
                        ' edited in cMedziagos qualifies, while code 45 edited in cDarbas matches
                        ' none of the column checks here and changes nothing.
                        If e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cSuma").Column Or (e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cDarbas").Column And Val(kingas) < 20) Or (e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cMedziagos").Column And Val(kingas) >= 20 And Val(kingas) < 70) Or (e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cMechanizmai").Column And Val(kingas) >= 70 And Val(kingas) < 90) Or (e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cMedziagos").Column And Val(kingas) >= 90) Then
                            ' Choices 1 to 4 solve on the same row for cBazineKaina, cBazineNorma,
                            ' cKoefNormai or cKoefKainai respectively.
                            dr = GoalSeekOptions.GoalSeek_ResourceSum()
                            If dr = 1 Then
                                kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cBazineKaina").Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            ElseIf dr = 2 Then
                                kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cBazineNorma").Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            ElseIf dr = 3 Then
                                kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cKoefNormai").Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            ElseIf dr = 4 Then
                                kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cKoefKainai").Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            End If
                        ElseIf e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cKiekis").Column Then
                            dr = GoalSeekOptions.GoalSeek_ResourceAmount()
                            If dr = 1 Then
                                ' Offsetting by the column difference reaches the same row's
                                ' cBazineNorma cell, the cell the Cells(row, column) form picks
                                ' elsewhere.
                                kas = e.ActiveCell.GoalSeek(e.Entry, e.ActiveCell.Offset(0, e.ActiveCell.Worksheet.Cells("cBazineNorma").Column - e.ActiveCell.Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            ElseIf dr = 2 Then
                                kas = e.ActiveCell.GoalSeek(e.Entry, e.ActiveCell.Offset(0, e.ActiveCell.Worksheet.Cells("cKoefNormai").Column - e.ActiveCell.Column))
                                If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            End If

                        ElseIf e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cNorma").Column Then
                            kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cBazineNorma").Column))
                            If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                        ElseIf e.ActiveCell.Column = e.ActiveCell.Worksheet.Cells("cKaina").Column Then
                            kas = e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, e.ActiveCell.Worksheet.Cells("cBazineKaina").Column))
                            If kas = False Then MyInputMessageBox.MyMessageBox("Dėmesio!", "Tikslinis perskaičiavimas nepavyko.", "", "")
                            ' With ChangeCostCodes on, the row's cKainosKodas gets a fixed code,
                            ' and cKainosKoef gets the cBazineKaina value that GoalSeek has just
                            ' settled on. Both are written as constants.
                            If My.Settings.ChangeCostCodes Then
                                WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cKainosKodas").Column).FormulaR1C1 = "199999000"
                                WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cKainosKoef").Column).FormulaR1C1 = WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column).Value
                            End If
                        End If
                    End If
                ElseIf Val(Split(kingas, "-")(0)) < 3000 Then 'sekcija ir suma
                    ' The flag is True when the edited column index is 7. The ratio of entry to
                    ' current value is passed, together with the chosen target column, to
                    ' RecalculatePart along with the edited row.
                    dr = GoalSeekOptions.GoalSeek_SectionSum(e.ActiveCell.Column = 7)
                    Dim pastov As Double = e.Entry / e.ActiveCell.Value
                    If dr = 1 Then
                        GoalSeekOptions.RecalculatePart(e.ActiveCell.Column, e.ActiveCell.Row, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column, -1, False)
                    ElseIf dr = 2 Then
                        GoalSeekOptions.RecalculatePart(e.ActiveCell.Column, e.ActiveCell.Row, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cBazineNorma").Column, 4, False)
                    ElseIf dr = 3 Then
                        GoalSeekOptions.RecalculatePart(e.ActiveCell.Column, e.ActiveCell.Row, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column, 4, False)
                    ElseIf dr = 4 Then
                        GoalSeekOptions.RecalculatePart(e.ActiveCell.Column, e.ActiveCell.Row, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column, 4, False)
                    End If
                ElseIf Val(Split(kingas, "-")(0)) >= 4000 Then 'vietini, sąmatos suminiai skaičiai
                    ' "4000-01" has its own prompt. Every other code from 4000 goes to
                    ' GoalSeek_TotalSum, which also learns whether the column index is 8 and can
                    ' return five choices.
                    If kingas = "4000-01" Then
                        dr = GoalSeekOptions.GoalSeek_FirstTotalSum(e.ActiveCell.Column = 7)
                        Dim pastov As Double = e.Entry / e.ActiveCell.Value
                        If dr = 1 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column, -1, False)
                        ElseIf dr = 2 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cBazineNorma").Column, 4, False)
                        ElseIf dr = 3 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column, 4, False)
                        ElseIf dr = 4 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column, 4, False)
                        End If
                    Else
                        dr = GoalSeekOptions.GoalSeek_TotalSum(e.ActiveCell.Column = 7, e.ActiveCell.Column = 8)
                        Dim pastov As Double = e.Entry / e.ActiveCell.Value
                        If dr = 1 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cBazineKaina").Column, -1, False)
                        ElseIf dr = 2 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cBazineNorma").Column, 4, False)
                        ElseIf dr = 3 Then ' be MTP
                            ' Searches the cPozymis column for the row whose value is exactly
                            ' "4000-12", starting from the cPozymis cell. Choice 3 changes only
                            ' that row.
                            Dim eil1 As Int64 = Me.WorkbookView1.ActiveWorksheet.Cells("cPozymis").EntireColumn.Find("4000-12", Me.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row
                            If eil1 > 0 Then
                                With Me.WorkbookView1.ActiveWorksheet
                                    If e.ActiveCell.Column = WorkbookView1.ActiveWorksheet.Cells("cSuma").Column Then
                                        ' On a cSuma edit, cMedziagos and cMechanizmai on that row
                                        ' are first scaled by the ratio as constants. The
                                        ' remaining difference is then solved onto cDarbas.
                                        .Cells(eil1, .Cells("cMedziagos").Column).FormulaR1C1 = .Cells(eil1, .Cells("cMedziagos").Column).Value * pastov
                                        .Cells(eil1, .Cells("cMechanizmai").Column).FormulaR1C1 = .Cells(eil1, .Cells("cMechanizmai").Column).Value * pastov
                                        e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(eil1, .Cells("cDarbas").Column)) 'kad padidinant sumą padidėtų darbas, o ne medžiagos
                                        Dim i As Integer = 0
                                        ' While cDarbas comes out negative, the other two are
                                        ' scaled again by the same ratio and cDarbas is re-solved.
                                        ' The counter allows at most 31 passes; with a ratio of
                                        ' 0.8, each pass shrinks them by a further 20%.
                                        While .Cells(eil1, .Cells("cDarbas").Column).Value < 0
                                            .Cells(eil1, .Cells("cMedziagos").Column).FormulaR1C1 = .Cells(eil1, .Cells("cMedziagos").Column).Value * pastov
                                            .Cells(eil1, .Cells("cMechanizmai").Column).FormulaR1C1 = .Cells(eil1, .Cells("cMechanizmai").Column).Value * pastov
                                            e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(eil1, .Cells("cDarbas").Column))
                                            i = i + 1
                                            If i > 30 Then Exit While
                                        End While
                                        i = 0
                                        ' Next, while cDarbas is below cMedziagos, both cMedziagos
                                        ' and cMechanizmai are cut to a thousandth and cDarbas is
                                        ' re-solved, again for at most 31 passes.
                                        While .Cells(eil1, .Cells("cDarbas").Column).Value < .Cells(eil1, .Cells("cMedziagos").Column).Value
                                            .Cells(eil1, .Cells("cMedziagos").Column).FormulaR1C1 = .Cells(eil1, .Cells("cMedziagos").Column).Value * 0.001
                                            .Cells(eil1, .Cells("cMechanizmai").Column).FormulaR1C1 = .Cells(eil1, .Cells("cMechanizmai").Column).Value * 0.001
                                            e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(eil1, .Cells("cDarbas").Column))
                                            i = i + 1
                                            If i > 30 Then Exit While
                                        End While
                                        ' After solving, all three cells on the 4000-12 row are
                                        ' shown with a percentage format.
                                        .Cells(eil1, .Cells("cDarbas").Column).NumberFormat = "0,00%"
                                        .Cells(eil1, .Cells("cMedziagos").Column).NumberFormat = "0,00%"
                                        .Cells(eil1, .Cells("cMechanizmai").Column).NumberFormat = "0,00%"
                                    Else
                                        ' For any other column, the 4000-12 row's cell in the same
                                        ' column is solved directly. It is formatted as a
                                        ' percentage only when GoalSeek succeeds.
                                        If e.ActiveCell.GoalSeek(e.Entry, WorkbookView1.ActiveWorksheet.Cells(eil1, e.ActiveCell.Column)) Then
                                            WorkbookView1.ActiveWorksheet.Cells(eil1, e.ActiveCell.Column).NumberFormat = "0,00%"
                                        Else
                                            MsgBox("Reikšmė nepasiekiama.")
                                        End If
                                    End If
                                End With
                            End If
                        ElseIf dr = 4 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cKoefNormai").Column, 4, False)
                        ElseIf dr = 5 Then
                            GoalSeekOptions.RecalculateEstimate(e.ActiveCell.Column, pastov, Me.WorkbookView1.ActiveWorksheet.Cells("cKoefKainai").Column, 4, False)
                        End If
                    End If
                End If
                ' Every back-solve path ends here, including those where no choice or code
                ' matched. Cancelling keeps the typed number from replacing the formula, so the
                ' cell shows the result recalculated from its changed inputs.
                Me.WorkbookView1.CancelEdit()
            Else
                ' A code typed into cPozymis picks which one of the row's three amount columns
                ' gets a relative formula to a cell on its left, and clears the other two. Codes 1
                ' to 19 link cDarbas with RC[-1], 20 to 69 link cMedziagos with RC[-2], and 70 to
                ' 89 link cMechanizmai with RC[-3]. Codes 90 to 99 link cMedziagos again and
                ' italicise the row. If the three columns sit side by side, all three offsets
                ' reach the same column, and codes outside 1 to 99 leave the row as it was.
                If e.ActiveCell.Column = WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column Then
                    If e.Entry > 0 And e.Entry < 20 Then
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = "=RC[-1]"
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = ""
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = ""
                        ' The bands below 90 clear italics, so recoding a row away from 90 to 99
                        ' also restores its normal font.
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = False
                    ElseIf e.Entry >= 20 And e.Entry < 70 Then
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = ""
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = "=RC[-2]"
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = ""
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = False
                    ElseIf e.Entry >= 70 And e.Entry < 90 Then
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = ""
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = ""
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = "=RC[-3]"
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = False
                    ElseIf e.Entry >= 90 And e.Entry < 100 Then
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column).FormulaR1C1 = ""
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).FormulaR1C1 = "=RC[-2]"
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column).FormulaR1C1 = ""
                        WorkbookView1.ActiveWorksheet.Cells(e.ActiveCell.Row, WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Font.Italic = True
                    End If
                End If
            End If
            ' Runs after every path that does not throw, refitting the height of the
            ' SumaAntrasteje row to its possibly changed contents.
            WorkbookView1.ActiveWorksheet.Cells("SumaAntrasteje").EntireRow.AutoFit()
        Catch ex As Exception
            ' Any exception ends here as one message with its text, whether it comes from a
            ' GoalSeekOptions call, a defined-name lookup or a conversion of the entry. Cells
            ' changed before the failure keep their new contents.
            MsgBox("Klaida tikslinio perskaičiavimo metu: " & ex.Message)
        Finally
        End Try
    End Sub

End Class
