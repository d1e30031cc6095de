' Rewrites the formulas and number formats of the estimate rows on the active worksheet from the
' calculation settings of the active methodology, which are read from an XML node. A single
' top-down pass reads the marker text in the cPozymis column of each row and dispatches on it. A
' blank marker is an item row whose totals aggregate the resource rows directly below it. Markers
' strictly between 0 and 100 are resource rows whose quantity, norm, price and sum formulas point
' back to their item row. Markers from 1000 to 2999 open or close section subtotals, and "4000-01"
' ends the pass with the grand-total formulas. Rows must therefore appear in sheet order, with
' each item above its resources, because the pass carries the last item row (_rIV) and the start
' rows of the two section levels (_r, _r1) from row to row.
Imports System.Data.SQLite
Imports System.Xml
Imports System.Math
Imports Microsoft.VisualBasic.PowerPacks
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Overwrites every formula from the row below the cPozymis cell down to the "4000-01" row, so
    ''' afterwards those rows reflect only the current methodology settings. Every column position
    ''' is looked up through a named cell on the active worksheet (cPozymis, cSuma, cKaina, cKiekis,
    ''' cNorma, cBazineNorma, cBazineKaina, cKoefNormai, cKoefKainai and others), so all of those
    ''' names must exist there.
    ''' </summary>
    Public Sub ChangeMetodics(Optional ByVal MethodIndex As Long = 0)
        Dim xmlnode As XmlNode
        ' The methodology is matched by its Name attribute. This call runs before the Try, so an
        ' exception raised here reaches the caller directly. A name that matches nothing only
        ' leaves xmlnode as Nothing; the first setting read inside the Try then throws, and the
        ' pass ends in the message box.
        xmlnode = Metodikos.SelectSingleNode("//Metodika[@Name=""" & ActiveMetodic & """]")
        Dim _curchapter As String = ""
        ' Row of the latest dashless marker in the 1000 to 1999 range. Each 1000-level subtotal
        ' sums from this row down to the row above itself.
        Dim _r As Long
        ' The same start row for the 2000 to 2999 range. It is kept apart from _r so that each
        ' section level tracks its own start.
        Dim _r1 As Long
        ' Row of the most recent item row (blank marker). Each resource row below it builds
        ' relative row offsets back to this row.
        Dim _rIV As Long
        Try
            ' The undo snapshot is taken before any cell changes. The lock is then held until the
            ' Finally block releases it, even when a later step throws.
            SaveForUndo()
            WorkbookView1.GetLock()
            ' All cell access below goes through the active worksheet, and Cells("name") resolves
            ' a named cell to read its Row or Column.
            With WorkbookView1.ActiveWorksheet
                ' Zero-based column of the marker cells. Its distance to each target column
                ' becomes the C[...] offset in the subtotal SUMIF formulas.
                Dim Column As Long = .Cells("cPozymis").Column
                Dim ColumnSuma As Long = .Cells("cSuma").Column
                ' Processing starts on the row below the cPozymis cell, so that header cell itself
                ' is never treated as a marker.
                Dim r As Long = .Cells("cPozymis").Row + 1
                Dim SkipR As Long
                ' Text returns what the cell displays, and every branch below compares this string
                ' or parses it with Val.
                Dim _IV As String = .Cells(r, Column).Text
                ' Only the exact text "4000-01" ends the pass. Markers that match no branch below,
                ' such as 500 or 3500, leave their row untouched.
                Do Until _IV = "4000-01"
                    ' A blank marker is an item row. Its category cells become sums of its
                    ' resource rows, and its price, sum and extra columns are rebuilt from the
                    ' methodology.
                    If _IV = "" Then
                        ' Remembered so that the resource rows processed on later iterations can
                        ' refer back to this item's quantity and coefficients.
                        _rIV = r

                        ' The scan runs while the marker parses to a number strictly between 0 and
                        ' 100; Val returns 0 for blank or non-numeric text, which stops it.
                        ' Example: an item on row 10 with resources on rows 11 to 13 leaves SkipR
                        ' at 14 after the loop.
                        SkipR = r + 1
                        Dim _SkIV As String = .Cells(SkipR, Column).Text
                        Do While (Val(_SkIV) > 0 And Val(_SkIV) < 100)
                            SkipR = SkipR + 1
                            _SkIV = .Cells(SkipR, Column).Text
                        Loop
                        ' After the decrement SkipR is the last resource row (13 in the example),
                        ' so SkipR - r is the number of resource rows.
                        SkipR = SkipR - 1
                        ' The reference is relative to the item row. With r = 10 and SkipR = 13
                        ' this writes =SUM(R[1]C:R[3]C), the three resource rows below in the same
                        ' column; the next two lines do the same for the other two category
                        ' columns.
                        .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & SkipR - r & "]C)"
                        .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & SkipR - r & "]C)"
                        .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & SkipR - r & "]C)"
                        Dim sumEq As String = ""
                        sumEq = xmlnode.SelectSingleNode("Ikainiai/Suma_metodas").InnerText
                        ' Suma_metodas 1 totals the item as the three cells to the right of its
                        ' sum cell; any other value multiplies its price by its quantity. CDbl
                        ' throws on non-numeric text, which ends the pass in the Catch with
                        ' earlier rows already rewritten.
                        If (CDbl(xmlnode.SelectSingleNode("Ikainiai/Suma_metodas").InnerText) = 1) Then
                            sumEq = "RC[1]+RC[2]+RC[3]"
                        Else
                            ' Column indexes here are zero-based while R1C1 column numbers start
                            ' at 1, hence the + 1. With cKaina in column 6 and cKiekis in column 7
                            ' this yields RC7*RC8.
                            sumEq = "RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1
                        End If
                        ' A negative Apvalinimas_Suma_Tikrasis means no ROUND. A value n of 0 or
                        ' more wraps the expression as ROUND(expr; n), with the semicolon argument
                        ' separator used by every formula in this method.
                        If (Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Tikrasis").InnerText) >= 0) Then
                            .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(" & sumEq & "; " & Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Tikrasis").InnerText) & ")"
                        Else
                            .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=" & sumEq
                        End If
                        If (Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText) >= 0) Then
                            ' The Rodomas setting only sets the display format. Strings.Right
                            ' takes n zeros from the 24-zero string, so 2 gives "0,00", 0 gives
                            ' "0," and anything above 24 is capped at 24 zeros. A negative setting
                            ' leaves the existing format in place.
                            .Cells(r, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText)))
                        End If
                        If Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Tikrasis").InnerText) >= 0 Then
                            ' The item price is the sum, over the resource rows, of each row's
                            ' price column times the column immediately to its left. With r = 10
                            ' and SkipR = 13 this is SUMPRODUCT(R[1]C:R[3]C;R[1]C[-1]:R[3]C[-1]).
                            .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(SUMPRODUCT(R[1]C:R[" & SkipR - r & "]C;R[1]C[-1]:R[" & SkipR - r & "]C[-1]); " & Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Tikrasis").InnerText) & ")"
                        Else
                            .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=SUMPRODUCT(R[1]C:R[" & SkipR - r & "]C;R[1]C[-1]:R[" & SkipR - r & "]C[-1])"
                        End If
                        If Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Rodomas").InnerText) >= 0 Then
                            .Cells(r, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Rodomas").InnerText)))
                        End If
                        ' There are up to seven extra columns. Each Stulpelis n_NR setting is used
                        ' as the column index exactly as parsed, and a nonblank Stulpelis
                        ' n_Reiksme is passed through FixPapStFormulas for this row before being
                        ' written there.
                        If Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis1_Reiksme").InnerText) <> "" Then
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis1_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis1_Reiksme").InnerText), .Workbook.ActiveWorksheet, r)
                        Else
                            ' A blank Reiksme setting clears that column's formula on the item
                            ' row, so a formula written under an earlier setting does not remain.
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis1_NR").InnerText)).FormulaR1C1 = ""
                        End If
                        If Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis2_Reiksme").InnerText) <> "" Then
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis2_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis2_Reiksme").InnerText), .Workbook.ActiveWorksheet, r)
                        Else
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis2_NR").InnerText)).FormulaR1C1 = ""
                        End If
                        If Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis3_Reiksme").InnerText) <> "" Then
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis3_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis3_Reiksme").InnerText), .Workbook.ActiveWorksheet, r)
                        Else
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis3_NR").InnerText)).FormulaR1C1 = ""
                        End If
                        If Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis4_Reiksme").InnerText) <> "" Then
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis4_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis4_Reiksme").InnerText), .Workbook.ActiveWorksheet, r)
                        Else
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis4_NR").InnerText)).FormulaR1C1 = ""
                        End If
                        If Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis5_Reiksme").InnerText) <> "" Then
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis5_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis5_Reiksme").InnerText), .Workbook.ActiveWorksheet, r)
                        Else
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis5_NR").InnerText)).FormulaR1C1 = ""
                        End If
                        If Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis6_Reiksme").InnerText) <> "" Then
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis6_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis6_Reiksme").InnerText), .Workbook.ActiveWorksheet, r)
                        Else
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis6_NR").InnerText)).FormulaR1C1 = ""
                        End If
                        If Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis7_Reiksme").InnerText) <> "" Then
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis7_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis7_Reiksme").InnerText), .Workbook.ActiveWorksheet, r)
                        Else
                            .Cells(r, Val(xmlnode.SelectSingleNode("PapildomiStulpeliai/Stulpelis7_NR").InnerText)).FormulaR1C1 = ""
                        End If
                    ElseIf (Val(_IV) > 0 And Val(_IV) < 100) Then
                        ' Resource row. fQS1 holds a coefficient suffix for one formula at a time
                        ' and is cleared before each new formula, so each coefficient lands only
                        ' where its _Kam setting sends it. The norm coefficient goes to the norm
                        ' (0), the quantity (1) or the sum (2); the price coefficient goes to the
                        ' sum (0) or the price (1). Any other _Kam value applies that coefficient
                        ' nowhere.
                        Dim fQS1 As String = ""
                        If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText) = 1 Then
                            If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText) = 1 Then
                                ' Multiplicative method: this row's cKoefNormai times the item
                                ' row's, reached through the row offset _rIV - r. Example: a
                                ' resource on row 12 under item row 10, with cKoefNormai in column
                                ' 15, gives *RC16*R[-2]C16.
                                fQS1 = "*RC" & .Cells("cKoefNormai").Column + 1 & "*R[" & _rIV - r & "]C" & .Cells("cKoefNormai").Column + 1
                            Else
                                ' Any other method adds the deviations from 1 instead.
                                ' Coefficients 1.1 and 1.2 give 1+0.1+0.2 = 1.3, rather than the
                                ' 1.32 of the multiplicative form.
                                fQS1 = "*(1+(RC" & .Cells("cKoefNormai").Column + 1 & "-1)+(R[" & _rIV - r & "]C" & .Cells("cKoefNormai").Column + 1 & "-1))"
                            End If
                        End If
                        ' The resource category is chosen by marker. Below 20 uses the DarboJega
                        ' settings, 20 to 69 and 90 to 99 use the Medziagos settings, and 70 to 89
                        ' use the Mechanizmai settings; 70 to 89 only reaches the last test
                        ' because the second test catches the rest first.
                        If Val(_IV) < 20 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Tikrasis").InnerText) >= 0) Then
                                ' Quantity is the resource norm times the item's quantity in this
                                ' same column (R[_rIV - r]C), times the suffix if any. Example: r
                                ' = 12, _rIV = 10, cNorma in column 8 and rounding 3 give
                                ' =ROUND(RC9*R[-2]C;3).
                                .Cells(r, .Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cNorma").Column + 1 & "*R[" & _rIV - r & "]C" & fQS1 & ";" & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cKiekis").Column).FormulaR1C1 = "=RC" & .Cells("cNorma").Column + 1 & "*R[" & _rIV - r & "]C" & fQS1
                            End If

                            ' The display format for the quantity follows the category's own
                            ' Rodomas setting, built the same way as for the item row.
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Rodomas").InnerText)))
                            End If

                        ElseIf Val(_IV) < 70 Or Val(_IV) >= 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cNorma").Column + 1 & "*R[" & _rIV - r & "]C" & fQS1 & ";" & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cKiekis").Column).FormulaR1C1 = "=RC" & .Cells("cNorma").Column + 1 & "*R[" & _rIV - r & "]C" & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText)))
                            End If
                        ElseIf Val(_IV) < 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cNorma").Column + 1 & "*R[" & _rIV - r & "]C" & fQS1 & ";" & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cKiekis").Column).FormulaR1C1 = "=RC" & .Cells("cNorma").Column + 1 & "*R[" & _rIV - r & "]C" & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Rodomas").InnerText)))
                            End If
                        End If

                        ' Cleared so that a norm coefficient used for the quantity is not carried
                        ' into the sum.
                        fQS1 = ""

                        ' Price coefficient on the sum (Kam 0). It combines this row's and the
                        ' item row's cKoefKainai with this row's cSpecif, cSezon and cPavoj, using
                        ' the same multiplicative or additive rule as the norm coefficient.
                        If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiKainai_Kam").InnerText) = 0 Then
                            If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiKainai_Metodas").InnerText) = 1 Then
                                fQS1 = "*RC" & .Cells("cKoefKainai").Column + 1 & "*R[" & _rIV - r & "]C" & .Cells("cKoefKainai").Column + 1 & "*RC" & .Cells("cSpecif").Column + 1 & "*RC" & .Cells("cSezon").Column + 1 & "*RC" & .Cells("cPavoj").Column + 1
                            Else

                                fQS1 = "*(1+(RC" & .Cells("cKoefKainai").Column + 1 & "-1)+(R[" & _rIV - r & "]C" & .Cells("cKoefKainai").Column + 1 & "-1)+(RC" & .Cells("cSpecif").Column + 1 & "-1)+(RC" & .Cells("cSezon").Column + 1 & "-1)+(RC" & .Cells("cPavoj").Column + 1 & "-1))"
                            End If
                        End If

                        ' Appended rather than replaced, so with norm Kam 2 and price Kam 0 the
                        ' sum carries both suffixes.
                        If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText) = 2 Then
                            If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText) = 1 Then
                                fQS1 = fQS1 & "*RC" & .Cells("cKoefNormai").Column + 1 & "*R[" & _rIV - r & "]C" & .Cells("cKoefNormai").Column + 1
                            Else
                                fQS1 = fQS1 & "*(1+(RC" & .Cells("cKoefNormai").Column + 1 & "-1)+(R[" & _rIV - r & "]C" & .Cells("cKoefNormai").Column + 1 & "-1))"
                            End If
                        End If

                        If Val(_IV) < 20 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Tikrasis").InnerText) >= 0) Then
                                ' The resource sum is price times quantity times the suffix,
                                ' rounded by the category's Suma setting. With cKaina in column 6,
                                ' cKiekis in column 7, no coefficients and rounding 2:
                                ' =ROUND(RC7*RC8; 2).
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1 & fQS1 & "; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1 & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText)))
                            End If

                        ElseIf Val(_IV) < 70 Or Val(_IV) >= 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1 & fQS1 & "; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1 & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText)))
                            End If
                        ElseIf Val(_IV) < 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1 & fQS1 & "; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1 & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText)))
                            End If
                        End If
                        ' Reset again, because the norm itself gets the norm coefficient only when
                        ' its Kam is 0.
                        fQS1 = ""
                        If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText) = 0 Then
                            If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText) = 1 Then
                                fQS1 = "*RC" & .Cells("cKoefNormai").Column + 1 & "*R[" & _rIV - r & "]C" & .Cells("cKoefNormai").Column + 1
                            Else
                                fQS1 = "*(1+(RC" & .Cells("cKoefNormai").Column + 1 & "-1)+(R[" & _rIV - r & "]C" & .Cells("cKoefNormai").Column + 1 & "-1))"
                            End If
                        End If
                        If Val(_IV) < 20 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Tikrasis").InnerText) >= 0) Then
                                ' The norm is rebuilt from the base norm in cBazineNorma. Because
                                ' the quantity formula reads cNorma, a coefficient applied here
                                ' also reaches the quantity and the sum when the sheet
                                ' recalculates.
                                .Cells(r, .Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cBazineNorma").Column + 1 & fQS1 & "; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cNorma").Column).FormulaR1C1 = "=RC" & .Cells("cBazineNorma").Column + 1 & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Rodomas").InnerText)))
                            End If
                        ElseIf Val(_IV) < 70 Or Val(_IV) >= 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cBazineNorma").Column + 1 & fQS1 & "; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cNorma").Column).FormulaR1C1 = "=RC" & .Cells("cBazineNorma").Column + 1 & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Rodomas").InnerText)))
                            End If

                        ElseIf Val(_IV) < 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cBazineNorma").Column + 1 & fQS1 & "; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cNorma").Column).FormulaR1C1 = "=RC" & .Cells("cBazineNorma").Column + 1 & fQS1
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Rodomas").InnerText)))
                            End If
                        End If

                        ' Reset. The price coefficient goes into the price only when its Kam is 1,
                        ' the alternative to applying it in the sum above.
                        fQS1 = ""

                        If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiKainai_Kam").InnerText) = 1 Then

                            If CDbl(xmlnode.SelectSingleNode("Resursai/KoeficientaiKainai_Metodas").InnerText) = 1 Then
                                fQS1 = "*RC" & .Cells("cKoefKainai").Column + 1 & "*R[" & _rIV - r & "]C" & .Cells("cKoefKainai").Column + 1 & "*RC" & .Cells("cSpecif").Column + 1 & "*RC" & .Cells("cSezon").Column + 1 & "*RC" & .Cells("cPavoj").Column + 1

                            Else

                                fQS1 = "*(1+(RC" & .Cells("cKoefKainai").Column + 1 & "-1)+(R[" & _rIV - r & "]C" & .Cells("cKoefKainai").Column + 1 & "-1)+(RC" & .Cells("cSpecif").Column + 1 & "-1)+(RC" & .Cells("cSezon").Column + 1 & "-1)+(RC" & .Cells("cPavoj").Column + 1 & "-1))"
                            End If
                        End If

                        If Val(_IV) < 20 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Tikrasis").InnerText) >= 0) Then
                                ' Price is the base price times the suffix, divided by the
                                ' workbook name Valiuta_Kursas. Example: base 12.10, no
                                ' coefficients, Valiuta_Kursas 1.1 and rounding 2 give 11.00.
                                .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cBazineKaina").Column + 1 & fQS1 & "/Valiuta_Kursas; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=RC" & .Cells("cBazineKaina").Column + 1 & fQS1 & "/Valiuta_Kursas"
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Rodomas").InnerText)))
                            End If
                        ElseIf Val(_IV) < 70 Or Val(_IV) >= 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cBazineKaina").Column + 1 & fQS1 & "/Valiuta_Kursas; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=RC" & .Cells("cBazineKaina").Column + 1 & fQS1 & "/Valiuta_Kursas"
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Rodomas").InnerText)))
                            End If
                        ElseIf Val(_IV) < 90 Then
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Tikrasis").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & .Cells("cBazineKaina").Column + 1 & fQS1 & "/Valiuta_Kursas; " & Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Tikrasis").InnerText) & ")"
                            Else
                                .Cells(r, .Cells("cKaina").Column).FormulaR1C1 = "=RC" & .Cells("cBazineKaina").Column + 1 & fQS1 & "/Valiuta_Kursas"
                            End If
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Rodomas").InnerText)))
                            End If
                        End If

                        ' Copies the row sum into exactly one category column as a reference to
                        ' the cSuma cell by column distance; with cSuma in column 6 and cDarbas in
                        ' column 7 this is =RC[-1]. Markers 90 to 99 have their own test but also
                        ' land in Medziagos. The row's other two category cells are not written.
                        If Val(_IV) < 20 Then
                            .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = "=RC[" & .Cells("cSuma").Column - .Cells("cDarbas").Column & "]"
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cDarbas").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText)))
                            End If
                        ElseIf Val(_IV) < 70 Then
                            .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = "=RC[" & .Cells("cSuma").Column - .Cells("cMedziagos").Column & "]"
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cMedziagos").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText)))
                            End If

                        ElseIf Val(_IV) < 90 Then
                            .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = "=RC[" & .Cells("cSuma").Column - .Cells("cMechanizmai").Column & "]"
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cMechanizmai").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText)))
                            End If
                        ElseIf Val(_IV) < 100 Then
                            .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = "=RC[" & .Cells("cSuma").Column - .Cells("cMedziagos").Column & "]"
                            If (Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0) Then
                                .Cells(r, .Cells("cMedziagos").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(xmlnode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText)))
                            End If

                        End If
                        ' r is zero-based, so the A1 address of this resource row is "P" & r + 1.
                        .Cells("P" & r + 1).EntireRow.OutlineLevel = 4

                    ElseIf Val(_IV) >= 1000 And Val(_IV) < 2000 Then
                        'Eilutė skyriaus
                        If InStr(_IV, "-") > 0 Then

                            ' A marker in 1000 to 1999 that contains a dash closes the section
                            ' opened by the last dashless marker in that range; Val stops at the
                            ' dash, so the digits before it pick the range. A dashless marker only
                            ' records its row in _r.
                            Dim xpath As String = ""
                            xpath = xmlnode.SelectSingleNode("Skyriai/Suma_metodas").InnerText
                            If CDbl(xmlnode.SelectSingleNode("Skyriai/Suma_metodas").InnerText) = 1 Then
                                ' Subtotal over the section. The criteria range is the marker
                                ' column from _r down to the row above, and the sum range is the
                                ' same rows in this column. Example: r = 50, _r = 20, marker
                                ' column 1, cDarbas column 10 gives
                                ' =SUMIF(R[-30]C[-9]:OFFSET(RC;-1;-9);"<100";R[-30]C:OFFSET(RC;-1;0)),
                                ' so rows whose marker is below 100 are summed.
                                .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & _r - r & "]C[" & Column - .Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cDarbas").Column & ");""<100"";R[" & _r - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & _r - r & "]C[" & Column - .Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & ");""<100"";R[" & _r - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & _r - r & "]C[" & Column - .Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMechanizmai").Column & ");""<100"";R[" & _r - r & "]C:OFFSET(RC;-1;0))"
                            Else
                                ' Otherwise the criterion "=" selects rows whose marker cell is
                                ' empty, that is item rows, whose category cells already total
                                ' their own resources.
                                .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & _r - r & "]C[" & Column - .Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cDarbas").Column & ");""="";R[" & _r - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & _r - r & "]C[" & Column - .Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & ");""="";R[" & _r - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & _r - r & "]C[" & Column - .Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMechanizmai").Column & ");""="";R[" & _r - r & "]C:OFFSET(RC;-1;0))"
                            End If
                            ' SumaS_metodas 1 makes the subtotal's sum the three cells to its
                            ' right; otherwise it is a SUMIF of the cSuma column over item rows.
                            If CDbl(xmlnode.SelectSingleNode("Skyriai/SumaS_metodas").InnerText) = 1 Then
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"

                            Else
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=SUMIF(R[" & _r - r & "]C[" & Column - .Cells("cSuma").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cSuma").Column & ");""="";R[" & _r - r & "]C:OFFSET(RC;-1;0))"
                            End If
                        Else
                            ' Nothing is written on an opening row; it only fixes where this
                            ' section's subtotals start.
                            _r = r
                        End If
                    ElseIf Val(_IV) >= 2000 And Val(_IV) < 3000 Then
                        ' The same scheme applies to the 2000 range but starts at _r1, so a
                        ' 2000-level subtotal covers every row since its own opening marker.
                        If InStr(_IV, "-") > 0 Then
                            Dim xpath As String = ""
                            xpath = xmlnode.SelectSingleNode("Skyriai/Suma_metodas").InnerText
                            If CDbl(xmlnode.SelectSingleNode("Skyriai/Suma_metodas").InnerText) = 1 Then

                                .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & _r1 - r & "]C[" & Column - .Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cDarbas").Column & ");""<100"";R[" & _r1 - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & _r1 - r & "]C[" & Column - .Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & ");""<100"";R[" & _r1 - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & _r1 - r & "]C[" & Column - .Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMechanizmai").Column & ");""<100"";R[" & _r1 - r & "]C:OFFSET(RC;-1;0))"
                            Else
                                .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = "=SUMIF(R[" & _r1 - r & "]C[" & Column - .Cells("cDarbas").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cDarbas").Column & ");""=""" & ";R[" & _r1 - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUMIF(R[" & _r1 - r & "]C[" & Column - .Cells("cMedziagos").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & ");""=""" & ";R[" & _r1 - r & "]C:OFFSET(RC;-1;0))"
                                .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUMIF(R[" & _r1 - r & "]C[" & Column - .Cells("cMechanizmai").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cMechanizmai").Column & ");""=""" & ";R[" & _r1 - r & "]C:OFFSET(RC;-1;0))"
                            End If
                            If CDbl(xmlnode.SelectSingleNode("Skyriai/SumaS_metodas").InnerText) = 1 Then

                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
                            Else
                                .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=SUMIF(R[" & _r1 - r & "]C[" & Column - .Cells("cSuma").Column & "]:OFFSET(RC;-1;" & Column - .Cells("cSuma").Column & ");""=""" & ";R[" & _r1 - r & "]C:OFFSET(RC;-1;0))"
                            End If
                        Else
                            ' Recorded independently of _r, so opening a 2000-level section does
                            ' not move the start of the current 1000-level one.
                            _r1 = r
                        End If
                    End If

                    ' The pass advances one row at a time. The rows found by the item's forward
                    ' scan are therefore visited again on later iterations, now as resource rows.
                    r = r + 1
                    _IV = .Cells(r, Column).Text
                Loop
                ' Grand-total row. Its category cells and sum are built over all rows from just
                ' below the named cPozymis cell to the row above this one.
                If _IV = "4000-01" Then
                    Dim xpath As String = ""
                    Dim Formula As String = "="
                    Dim RNDformula As String = ""
                    ' Compared as text, so only the exact string "-1" turns rounding off here; the
                    ' other rounding settings are parsed with Val and are off for any negative
                    ' value. Otherwise Formula and RNDformula wrap each total as =ROUND(...;n).
                    If Not (xmlnode.SelectSingleNode("Skyriai/Apvalinimas_Suma_Tikrasis").InnerText = "-1") Then
                        Formula = "=ROUND("
                        RNDformula = ";" & xmlnode.SelectSingleNode("Skyriai/Apvalinimas_Suma_Tikrasis").InnerText & ")"
                    End If
                    xpath = xmlnode.SelectSingleNode("Skyriai/Suma_metodas").InnerText
                    ' Suma_metodas 1 totals resource rows whose marker is below 90, leaving 90 to
                    ' 99 out of the grand total.
                    If CDbl(xmlnode.SelectSingleNode("Skyriai/Suma_metodas").InnerText) = 1 Then
                        xpath = "=SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cDarbas").Column & ");""<90"";OFFSET(cDarbas;1;0):OFFSET(RC;-1;0)"

                        ' OFFSET(cPozymis;1;0) starts one row under the named header cell, and
                        ' OFFSET(RC;-1;...) ends on the row above. That end is in the marker
                        ' column for the criteria and in this column for the sums.
                        .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = Formula & "SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cDarbas").Column & ");""<90"";OFFSET(cDarbas;1;0):OFFSET(RC;-1;0))" & RNDformula
                        .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = Formula & "SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & ");""<90"";OFFSET(cMedziagos;1;0):OFFSET(RC;-1;0))" & RNDformula
                        .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = Formula & "SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cMechanizmai").Column & ");""<90"";OFFSET(cMechanizmai;1;0):OFFSET(RC;-1;0))" & RNDformula
                    Else

                        ' Otherwise item rows (blank marker) are summed.
                        .Cells(r, .Cells("cDarbas").Column).FormulaR1C1 = Formula & "SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cDarbas").Column & ");""="";OFFSET(cDarbas;1;0):OFFSET(RC;-1;0))" & RNDformula
                        ' Materials additionally subtract the Medziagos of rows marked exactly 90.
                        ' The resource pass also routes those rows into Medziagos and so into the
                        ' item totals.
                        .Cells(r, .Cells("cMedziagos").Column).FormulaR1C1 = Formula & "SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & ");""="";OFFSET(cMedziagos;1;0):OFFSET(RC;-1;0))" & "-SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & ");""=90"";OFFSET(cMedziagos;1;0):OFFSET(RC;-1;0))" & RNDformula
                        .Cells(r, .Cells("cMechanizmai").Column).FormulaR1C1 = Formula & "SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cMechanizmai").Column & ");""="";OFFSET(cMechanizmai;1;0):OFFSET(RC;-1;0))" & RNDformula
                    End If
                    ' As with subtotals, SumaS_metodas 1 adds the three cells to the right.
                    ' Otherwise the sum is the item-row sums less a marker-90 part, wrapped by the
                    ' same rounding.
                    If CDbl(xmlnode.SelectSingleNode("Skyriai/SumaS_metodas").InnerText) = 1 Then

                        .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
                    Else
                        .Cells(r, .Cells("cSuma").Column).FormulaR1C1 = Formula & "SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cSuma").Column & ");""="";OFFSET(cSuma;1;0):OFFSET(RC;-1;0))" & "-SUMIF(OFFSET(cPozymis;1;0):OFFSET(RC;-1;" & Column - .Cells("cSuma").Column & ");""=90"";OFFSET(cMedziagos;1;0):OFFSET(RC;-1;" & Column - .Cells("cMedziagos").Column & "))" & RNDformula
                    End If
                End If
            End With
        Catch ex As Exception
            ' Any exception inside the Try ends the pass here, including a missing methodology
            ' node or setting and non-numeric text passed to CDbl. Rows already processed keep
            ' their new formulas.
            MsgBox("Klaida keičiant skaičiavimų metodiką: " & ex.Message, MsgBoxStyle.OkOnly, "Dėmesio!")
        Finally
            ' Runs after success and failure alike, pairing the GetLock taken at the start.
            WorkbookView1.ReleaseLock()

        End Try
    End Sub
End Class
