' Inserts one estimate item into the active sheet of WorkbookView1: a bold header row followed by
' one row per resource, with quantities, norms, prices and sums written as R1C1 formulas rather
' than values. The item arrives as one string of "~"-separated records whose fields are
' "|"-separated; the first record fills the header and each later record except the final one
' fills a resource row. Where the norm and price coefficients are applied, and how each column is
' rounded and displayed, come from the Metodika node in Metodikos whose Name equals ActiveMetodic.
' All edits run between GetLock and ReleaseLock on the view, and the cell left selected at the end
' sits just below the new block.
Imports DevExpress.Utils
Imports Microsoft.VisualBasic.FileIO.FileSystem
Imports SpreadsheetGear
Imports System.Xml
Imports Microsoft.Win32
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Record 0 supplies name, code, unit, quantity formula, norm coefficient, price coefficient
    ''' and an optional price code (fields 0 to 6). Each resource record must have at least 14
    ''' fields; indices 0 to 2 and 4 to 13 are read and index 3 is never read. The last "~" segment
    ''' is skipped, so three resources come as five segments, e.g. "header~r1~r2~r3~".
    ''' </summary>
    Private Sub mInsertIkainis(ByVal Text As String)
        Dim i As Integer, TempArray() As String, a As Long, Tarp() As String, TarpElement() As String
        Dim b As String, c As String, d As String, e As XmlNode
        ' Every later setting is read from this node through relative XPath paths. The rounding
        ' settings are parsed with Val, so non-numeric text counts as 0, which means rounding to 0
        ' decimals.
        e = Metodikos.SelectSingleNode("//Metodika[@Name=" & Chr(34) & ActiveMetodic & Chr(34) & "]")
        ' f walks upward from the selection when the selected row cannot take an item directly.
        Dim f As Long = 0
        ' The lock covers the whole batch of edits and is released only at the end of the method.
        WorkbookView1.GetLock()
        With WorkbookView1.ActiveWorkbook.ActiveWorksheet
            ' RangeSelection.Row is zero-based, so a is the one-based number of the selected row.
            ' Zero-based Cells(row, col) calls below use a - 1, while A1-style strings such as "P"
            ' & a use a itself; both address the same row.
            a = .WindowInfo.RangeSelection.Row + 1
            ' A selection on or above the row holding the cPavadinimas cell is moved to the row
            ' just below it, and a is then set to 11, i.e. zero-based row 10.
            If a <= .Cells("cPavadinimas").Row + 1 Then
                .Cells("cPavadinimas").Offset(1, 0).Select()
                a = 11
            End If
            ' The cPozymis text decides whether the item may go at the selected row. Only blank, a
            ' number from 1000 up to but not including 4000, or exactly "4000-01" are accepted.
            ' Val("") is 0, so a blank marker passes through the string comparison, not through
            ' the range test.
            c = .Cells(a - 1, .Cells("cPozymis").Column).Text
            If c = "" Or (Val(c) >= 1000 And Val(c) < 4000) Or c = "4000-01" Then
            Else
                ' Otherwise the loop climbs until the row above f carries an accepted marker or f
                ' reaches the cPavadinimas row. Example: selection at zero-based row 20 marked
                ' "15", with row 19 marked "1200", gives f = 20 without looping. Then a = 20, and
                ' the item is inserted at row 19, above the "1200" row.
                f = a - 1
                c = .Cells(f - 1, .Cells("cPozymis").Column).Text
                While f > .Cells("cPavadinimas").Row And Not (c = "" Or (Val(c) >= 1000 And Val(c) < 4000) Or c = "4000-01")
                    f = f - 1
                    c = .Cells(f - 1, .Cells("cPozymis").Column).Text
                End While
                a = f
                .Cells(f - 1, 1).Select()
            End If
            ' Inserting the entire row above the selection shifts the selected row down, so the
            ' empty row now at zero-based a - 1 becomes the header row.
            .WindowInfo.RangeSelection.EntireRow.Insert()
            TempArray = Split(Text, "~")
            TarpElement = Split(TempArray(0), "|")
            .Range(a - 1, .Cells("cEilNr").Column, a - 1, .Cells("cMechanizmai").Column).Font.Bold() = True
            .Range(a - 1, .Cells("cEilNr").Column, a - 1, .Cells("cMechanizmai").Column).Font.Italic = False
            .Range(a - 1, .Cells("cEilNr").Column, a - 1, .Cells("cMechanizmai").Column).Font.Color = System.Drawing.Color.Black
            ' MATCH with 1E+25, larger than any expected number, finds the last numeric cell from
            ' row 1 down to the row above. OFFSET returns that number and 1 is added, e.g. 7 above
            ' gives 8. Arguments are separated with ";", as in the other multi-argument formulas
            ' here.
            .Cells(a - 1, .Cells("cEilNr").Column).FormulaR1C1 = "=OFFSET(R1C;MATCH(1E+25;R1C:OFFSET(RC;-1;0))-1;0)+1"
            .Cells(a - 1, .Cells("cPavadinimas").Column).Value = TarpElement(0)
            .Cells(a - 1, .Cells("cKodas").Column).Value = TarpElement(1)
            .Cells(a - 1, .Cells("cMatoVnt").Column).Value = TarpElement(2)
            ' The header quantity is written as a formula, so field 3 may be a constant or a
            ' formula. Each resource quantity below multiplies by this cell.
            .Cells(a - 1, .Cells("cKiekis").Column).FormulaR1C1 = TarpElement(3)
            .Cells(a - 1, .Cells("cKoefNormai").Column).Value = TarpElement(4)
            .Cells(a - 1, .Cells("cKoefKainai").Column).Value = TarpElement(5)
            ' "P" & a is an A1 address whose row a is zero-based row a - 1, the header. Outline
            ' level 3 puts the header one level above its resources, which get level 4.
            .Cells("P" & a).EntireRow.OutlineLevel = 3
            ' A price code is written only when the record has exactly seven fields and the
            ' seventh is not "{}", which serves as an empty placeholder.
            If UBound(TarpElement) = 6 AndAlso TarpElement(6) <> "{}" Then .Cells(a - 1, .Cells("cKainosKodas").Column).Value = TarpElement(6)
            ReDim Tarp(0)
            Tarp(0) = ""
            i = 0
            ' Each pass builds one resource row at zero-based a + i - 1, directly under the header
            ' or the previous resource. When the loop finishes, i equals UBound(TempArray), so i -
            ' 1 is the number of resource rows; three resources give i = 4. With one or two
            ' segments the body never runs and i stays 1.
            For i = 1 To UBound(TempArray) - 1
                ' A record with fewer than 14 fields raises an index error when a missing index is
                ' read.
                Tarp = Split(TempArray(i), "|")
                ' The A1 row range a + i is the one-based form of zero-based row a + i - 1, so the
                ' new row lands below the rows already written.
                .Range(a + i & ":" & a + i).EntireRow.Insert()
                .Range(a + i - 1, .Cells("cPavadinimas").Column, a + i - 1, .Cells("cMechanizmai").Column).Font.Bold() = False
                .Cells(a + i - 1, .Cells("cBazineNorma").Column).Value = Tarp(12)
                .Cells(a + i - 1, .Cells("cKoefNormai").Column).Value = Tarp(7)
                .Cells(a + i - 1, .Cells("cKoefKainai").Column).Value = Tarp(8)
                .Cells(a + i - 1, .Cells("cSpecif").Column).Value = Tarp(9)
                .Cells(a + i - 1, .Cells("cSezon").Column).Value = Tarp(10)
                .Cells(a + i - 1, .Cells("cPavoj").Column).Value = Tarp(11)
                .Cells(a + i - 1, .Cells("cKodas").Column).Value = Tarp(1)
                ' A name beginning with "=" is stored as an R1C1 formula, anything else as a
                ' literal value.
                If Strings.Left(Tarp(0), 1) = "=" Then
                    .Cells(a + i - 1, .Cells("cPavadinimas").Column).FormulaR1C1 = Tarp(0)
                Else
                    .Cells(a + i - 1, .Cells("cPavadinimas").Column).Value = Tarp(0)
                End If
                .Cells(a + i - 1, .Cells("cMatoVnt").Column).Value = Tarp(2)
                .Cells(a + i - 1, .Cells("cPozymis").Column).Value = Tarp(4)
                .Cells(a + i - 1, .Cells("cKainosKodas").Column).Value = Tarp(5)
                .Cells(a + i - 1, .Cells("cKainosKoef").Column).Value = Tarp(6)
                .Cells(a + i - 1, .Cells("cBazineKaina").Column).Value = Tarp(13)
                ' d collects the coefficient factors appended to the quantity formula.
                ' KoeficientaiSanaudoms_Kam selects where norm coefficients apply: 0 in the norm,
                ' 1 in the quantity, 2 in the sum. Metodas 1 multiplies the row and header
                ' coefficients; any other value adds their excesses over 1. With 1.1 and 1.2 the
                ' product gives 1.32, while the additive form gives 1+0.1+0.2 = 1.3.
                d = ""
                If e.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText = 1 Then
                    If e.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText = 1 Then
                        ' Column numbers are the zero-based Column plus 1 because R1C1 columns
                        ' count from 1. R[-i] reaches back exactly i rows, which is always the
                        ' header, whichever resource this is.
                        d = "*RC" & .Cells("cKoefNormai").Column + 1 & "*R[" & -i & "]C" & .Cells("cKoefNormai").Column + 1
                    Else
                        d = "*(1+(RC" & .Cells("cKoefNormai").Column + 1 & "-1)+(R[" & -i & "]C" & .Cells("cKoefNormai").Column + 1 & "-1))"
                    End If
                End If
                ' Val of the cPozymis marker picks the rounding group. Below 20 uses the DarboJega
                ' settings, 20 to 69 or 90 and up the Medziagos settings, and 70 to 89 the
                ' Mechanizmai settings. The same split is repeated for the sum, norm and price
                ' columns.
                If Val(Tarp(4)) < 20 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Tikrasis").InnerText) >= 0 Then
                        ' Quantity is this row's norm times the header quantity times d; R[-i]C
                        ' without a column number stays in the cKiekis column. The product is
                        ' rounded to the configured decimals, and a negative Tikrasis setting
                        ' leaves it unrounded.
                        .Cells(a + i - 1, .Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cNorma").Column + 1) & "*R[" & -i & "]C" & d & ";" & Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cKiekis").Column).FormulaR1C1 = "=RC" & (.Cells("cNorma").Column + 1) & "*R[" & -i & "]C" & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Rodomas").InnerText) >= 0 Then
                        ' The display format is "0," followed by as many zeros as the Rodomas
                        ' setting, e.g. 2 gives "0,00". Strings.Right caps this at the 24 zeros
                        ' available, and a negative setting leaves the format unchanged.
                        .Cells(a + i - 1, .Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 70 Or Val(Tarp(4)) >= 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cNorma").Column + 1) & "*R[" & -i & "]C" & d & ";" & Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cKiekis").Column).FormulaR1C1 = "=RC" & (.Cells("cNorma").Column + 1) & "*R[" & -i & "]C" & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cNorma").Column + 1) & "*R[" & -i & "]C" & d & ";" & Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cKiekis").Column).FormulaR1C1 = "=RC" & (.Cells("cNorma").Column + 1) & "*R[" & -i & "]C" & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Rodomas").InnerText)))
                    End If
                End If
                ' With KoeficientaiKainai_Kam = 0 the sum takes the price coefficients: the row
                ' and header price coefficients plus the row's cSpecif, cSezon and cPavoj factors.
                ' They are combined by the same Metodas rule, multiplied or added as excesses over
                ' 1.
                d = ""
                If e.SelectSingleNode("Resursai/KoeficientaiKainai_Kam").InnerText = 0 Then
                    If e.SelectSingleNode("Resursai/KoeficientaiKainai_Metodas").InnerText = 1 Then
                        d = "*RC" & .Cells("cKoefKainai").Column + 1 & "*R[" & -i & "]C" & .Cells("cKoefKainai").Column + 1 & "*RC" & .Cells("cSpecif").Column + 1 & "*RC" & .Cells("cSezon").Column + 1 & "*RC" & .Cells("cPavoj").Column + 1
                    Else
                        d = "*(1+(RC" & .Cells("cKoefKainai").Column + 1 & "-1)+(R[" & -i & "]C" & .Cells("cKoefKainai").Column + 1 & "-1)+(RC" & .Cells("cSpecif").Column + 1 & "-1)+(RC" & .Cells("cSezon").Column + 1 & "-1)+(RC" & .Cells("cPavoj").Column + 1 & "-1))"
                    End If
                End If
                ' Norm coefficients join the sum only when KoeficientaiSanaudoms_Kam is 2,
                ' appended after any price factors already in d.
                If e.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText = 2 Then
                    If e.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText = 1 Then
                        d += "*RC" & .Cells("cKoefNormai").Column + 1 & "*R[" & -i & "]C" & .Cells("cKoefNormai").Column + 1
                    Else
                        d += "*(1+(RC" & .Cells("cKoefNormai").Column + 1 & "-1)+(R[" & -i & "]C" & .Cells("cKoefNormai").Column + 1 & "-1))"
                    End If
                End If
                If Val(Tarp(4)) < 20 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Tikrasis").InnerText) >= 0 Then
                        ' Sum is the row's price times its quantity times d, rounded by the
                        ' group's Suma settings.
                        .Cells(a + i - 1, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cKaina").Column + 1) & "*RC" & (.Cells("cKiekis").Column + 1) & d & "; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cSuma").Column).FormulaR1C1 = "=RC" & (.Cells("cKaina").Column + 1) & "*RC" & (.Cells("cKiekis").Column + 1) & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 70 Or Val(Tarp(4)) >= 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cKaina").Column + 1) & "*RC" & (.Cells("cKiekis").Column + 1) & d & "; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cSuma").Column).FormulaR1C1 = "=RC" & (.Cells("cKaina").Column + 1) & "*RC" & (.Cells("cKiekis").Column + 1) & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cKaina").Column + 1) & "*RC" & (.Cells("cKiekis").Column + 1) & d & "; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cSuma").Column).FormulaR1C1 = "=RC" & (.Cells("cKaina").Column + 1) & "*RC" & (.Cells("cKiekis").Column + 1) & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText)))
                    End If
                End If
                ' With KoeficientaiSanaudoms_Kam = 0 the norm coefficients are folded into the
                ' norm itself, so quantity and sum receive them through the norm.
                d = ""
                If e.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText = 0 Then
                    If e.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText = 1 Then
                        d = "*RC" & .Cells("cKoefNormai").Column + 1 & "*R[" & -i & "]C" & .Cells("cKoefNormai").Column + 1
                    Else
                        d = "*(1+(RC" & .Cells("cKoefNormai").Column + 1 & "-1)+(R[" & -i & "]C" & .Cells("cKoefNormai").Column + 1 & "-1))"
                    End If
                End If
                If Val(Tarp(4)) < 20 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Tikrasis").InnerText) >= 0 Then
                        ' Norm is the base norm from field 12 times d. Unlike the other columns, a
                        ' negative Rodomas setting resets the norm's format to "General".
                        .Cells(a + i - 1, .Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cBazineNorma").Column + 1) & d & "; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cNorma").Column).FormulaR1C1 = "=RC" & (.Cells("cBazineNorma").Column + 1) & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Rodomas").InnerText)))
                    Else
                        .Cells(a + i - 1, .Cells("cNorma").Column).NumberFormat = "General"
                    End If
                ElseIf Val(Tarp(4)) < 70 Or Val(Tarp(4)) >= 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cBazineNorma").Column + 1) & d & "; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cNorma").Column).FormulaR1C1 = "=RC" & (.Cells("cBazineNorma").Column + 1) & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Rodomas").InnerText)))
                    Else
                        .Cells(a + i - 1, .Cells("cNorma").Column).NumberFormat = "General"
                    End If
                ElseIf Val(Tarp(4)) < 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cBazineNorma").Column + 1) & d & "; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cNorma").Column).FormulaR1C1 = "=RC" & (.Cells("cBazineNorma").Column + 1) & d
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Rodomas").InnerText)))
                    Else
                        .Cells(a + i - 1, .Cells("cNorma").Column).NumberFormat = "General"
                    End If
                End If
                ' KoeficientaiKainai_Kam = 1 applies the price coefficients in the price instead
                ' of the sum.
                d = ""
                If e.SelectSingleNode("Resursai/KoeficientaiKainai_Kam").InnerText = 1 Then
                    If e.SelectSingleNode("Resursai/KoeficientaiKainai_Metodas").InnerText = 1 Then
                        d = "*RC" & (.Cells("cKoefKainai").Column + 1) & "*R[" & -i & "]C" & (.Cells("cKoefKainai").Column + 1) & "*RC" & (.Cells("cSpecif").Column + 1) & "*RC" & (.Cells("cSezon").Column + 1) & "*RC" & (.Cells("cPavoj").Column + 1)
                    Else
                        d = "*(1+(RC" & (.Cells("cKoefKainai").Column + 1) & "-1)+(R[" & -i & "]C" & (.Cells("cKoefKainai").Column + 1) & "-1)+(RC" & (.Cells("cSpecif").Column + 1) & "-1)+(RC" & (.Cells("cSezon").Column + 1) & "-1)+(RC" & (.Cells("cPavoj").Column + 1) & "-1))"
                    End If
                End If
                If Val(Tarp(4)) < 20 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Tikrasis").InnerText) >= 0 Then
                        ' Price is the base price from field 13 times d, divided by the workbook
                        ' name Valiuta_Kursas. That name has to exist, or the formula evaluates to
                        ' a name error.
                        .Cells(a + i - 1, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cBazineKaina").Column + 1) & d & "/Valiuta_Kursas; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cKaina").Column).FormulaR1C1 = "=RC" & (.Cells("cBazineKaina").Column + 1) & d & "/Valiuta_Kursas"
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 70 Or Val(Tarp(4)) >= 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cBazineKaina").Column + 1) & d & "/Valiuta_Kursas; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cKaina").Column).FormulaR1C1 = "=RC" & (.Cells("cBazineKaina").Column + 1) & d & "/Valiuta_Kursas"
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 90 Then
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & (.Cells("cBazineKaina").Column + 1) & d & "/Valiuta_Kursas; " & Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Tikrasis").InnerText) & ")"
                    Else
                        .Cells(a + i - 1, .Cells("cKaina").Column).FormulaR1C1 = "=RC" & (.Cells("cBazineKaina").Column + 1) & d & "/Valiuta_Kursas"
                    End If
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Rodomas").InnerText)))
                    End If
                End If
                ' The sum is copied into one of the cDarbas, cMedziagos or cMechanizmai columns,
                ' which the header totals add separately. This split differs from the rounding
                ' groups: 20 to 69 and 90 to 99 go to cMedziagos, 70 to 89 to cMechanizmai. A
                ' marker of 100 or more is copied nowhere, e.g. 150 gets Medziagos rounding but no
                ' column.
                If Val(Tarp(4)) < 20 Then
                    .Cells(a + i - 1, .Cells("cDarbas").Column).FormulaR1C1 = "=RC" & (.Cells("cSuma").Column + 1)
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cDarbas").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 70 Then
                    .Cells(a + i - 1, .Cells("cMedziagos").Column).FormulaR1C1 = "=RC" & (.Cells("cSuma").Column + 1)
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cMedziagos").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 90 Then
                    .Cells(a + i - 1, .Cells("cMechanizmai").Column).FormulaR1C1 = "=RC" & (.Cells("cSuma").Column + 1)
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cMechanizmai").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText)))
                    End If
                ElseIf Val(Tarp(4)) < 100 Then
                    .Cells(a + i - 1, .Cells("cMedziagos").Column).FormulaR1C1 = "=RC" & (.Cells("cSuma").Column + 1)
                    If Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0 Then
                        .Cells(a + i - 1, .Cells("cMedziagos").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText)))
                    End If
                End If
                ' "P" & a + i evaluates a + i first, since + binds tighter than &, giving the
                ' one-based number of the resource row.
                .Cells("P" & a + i).EntireRow.OutlineLevel = 4
            Next
            ' The header totals sum only the resource rows: R[1] is the first resource and R[i -
            ' 1] the last, e.g. three resources give R[1]C:R[3]C.
            .Cells(a - 1, .Cells("cDarbas").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & i - 1 & "]C)"
            .Cells(a - 1, .Cells("cMedziagos").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & i - 1 & "]C)"
            .Cells(a - 1, .Cells("cMechanizmai").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & i - 1 & "]C)"
            b = "" : b = e.SelectSingleNode("Ikainiai/Suma_metodas").InnerText
            ' Suma_metodas = 1 adds the three cells to the right of the header's cSuma cell. Any
            ' other value multiplies the header's price by its quantity.
            If e.SelectSingleNode("Ikainiai/Suma_metodas").InnerText = 1 Then
                b = "RC[1]+RC[2]+RC[3]"
            Else
                b = "RC" & .Cells("cKaina").Column + 1 & "*RC" & .Cells("cKiekis").Column + 1
            End If
            If Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Tikrasis").InnerText) >= 0 Then
                .Cells(a - 1, .Cells("cSuma").Column).FormulaR1C1 = "=ROUND(" & b & "; " & Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Tikrasis").InnerText) & ")"
            Else
                .Cells(a - 1, .Cells("cSuma").Column).FormulaR1C1 = "=" & b
            End If
            If Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText) >= 0 Then
                .Cells(a - 1, .Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText)))
            End If
            If Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Tikrasis").InnerText) >= 0 Then
                ' The header price is the SUMPRODUCT of the resource prices and the column
                ' directly left of cKaina, over the same resource rows.
                .Cells(a - 1, .Cells("cKaina").Column).FormulaR1C1 = "=ROUND(SUMPRODUCT(R[1]C:R[" & i - 1 & "]C;R[1]C[-1]:R[" & i - 1 & "]C[-1]); " & Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Tikrasis").InnerText) & ")"
            Else
                .Cells(a - 1, .Cells("cKaina").Column).FormulaR1C1 = "=SUMPRODUCT(R[1]C:R[" & i - 1 & "]C;R[1]C[-1]:R[" & i - 1 & "]C[-1])"
            End If
            If Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Rodomas").InnerText) >= 0 Then
                .Cells(a - 1, .Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Kaina_Rodomas").InnerText)))
            End If
            ' These ranges run from the header row a - 1 to the last resource row a + i - 2.
            .Range(a - 1, .Cells("cPavadinimas").Column, a + i - 2, .Cells("cKodas").Column).HorizontalAlignment = 1
            .Range(a - 1, .Cells("cNorma").Column, a + i - 2, .Cells("cMechanizmai").Column).HorizontalAlignment = 0
            .Range(a - 1, .Cells("cPavadinimas").Column, a + i - 2, .Cells("cMechanizmai").Column).VerticalAlignment = 1
            If Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText) >= 0 Then
                .Cells(a - 1, .Cells("cDarbas").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText)))
                .Cells(a - 1, .Cells("cMedziagos").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText)))
                .Cells(a - 1, .Cells("cMechanizmai").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", CInt(Val(e.SelectSingleNode("Ikainiai/Apvalinimas_Suma_Rodomas").InnerText)))
            End If
            ' Borders are first set on the whole block, then edges 5 and 2 are given gray,
            ' overriding the block-wide setting on those edges. Edge 6 is cleared only in the
            ' cEilNr column.
            With .Range(a - 1, .Cells("cEilNr").Column, a + i - 2, .Cells("cMechanizmai").Column)
                With .Borders
                    .LineStyle = 6
                    .Weight = 0
                    .Color = System.Drawing.Color.LightGray
                End With
                With .Borders(5)
                    .LineStyle = 6
                    .Weight = 0
                    .Color = System.Drawing.Color.Gray
                End With
                With .Borders(2)
                    .LineStyle = 6
                    .Weight = 0
                    .Color = System.Drawing.Color.Gray
                End With
            End With
            With .Range(a - 1, .Cells("cEilNr").Column, a + i - 2, .Cells("cEilNr").Column)
                With .Borders(6)
                    .LineStyle = 0
                End With
            End With
            ' "@" is the text format, so entries in cKodas are shown as text rather than as
            ' numbers.
            With .Range(a - 1, .Cells("cKodas").Column, a + i - 2, .Cells("cKodas").Column)
                .NumberFormat = "@"
            End With
            ' Up to seven extra columns are filled, on the header row only. Each non-blank Reiksme
            ' formula is passed with the worksheet and header row index through FixPapStFormulas.
            ' The result goes into the zero-based column given by Val of the matching NR setting.
            If Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis1_Reiksme").InnerText) <> "" Then
                .Cells(a - 1, Val(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis1_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis1_Reiksme").InnerText), .Workbook.ActiveWorksheet, a - 1)
            End If
            If Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis2_Reiksme").InnerText) <> "" Then
                .Cells(a - 1, Val(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis2_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis2_Reiksme").InnerText), .Workbook.ActiveWorksheet, a - 1)
            End If
            If Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis3_Reiksme").InnerText) <> "" Then
                .Cells(a - 1, Val(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis3_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis3_Reiksme").InnerText), .Workbook.ActiveWorksheet, a - 1)
            End If
            If Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis4_Reiksme").InnerText) <> "" Then
                .Cells(a - 1, Val(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis4_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis4_Reiksme").InnerText), .Workbook.ActiveWorksheet, a - 1)
            End If
            If Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis5_Reiksme").InnerText) <> "" Then
                .Cells(a - 1, Val(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis5_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis5_Reiksme").InnerText), .Workbook.ActiveWorksheet, a - 1)
            End If
            If Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis6_Reiksme").InnerText) <> "" Then
                .Cells(a - 1, Val(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis6_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis6_Reiksme").InnerText), .Workbook.ActiveWorksheet, a - 1)
            End If
            If Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis7_Reiksme").InnerText) <> "" Then
                .Cells(a - 1, Val(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis7_NR").InnerText)).FormulaR1C1 = FixPapStFormulas(Trim(e.SelectSingleNode("PapildomiStulpeliai/Stulpelis7_Reiksme").InnerText), .Workbook.ActiveWorksheet, a - 1)
            End If
            ' AutoFit resizes every row of the new block, header included, to fit its contents.
            .Range(a - 1, .Cells("cEilNr").Column, a + i - 2, .Cells("cKodas").Column).EntireRow.AutoFit()
            ' Selecting the cell under the last resource means a following call starts with a set
            ' to that row plus one, so its item goes right after this one if the cPozymis check
            ' accepts that row.
            .Cells(a + i - 1, .Cells("cPavadinimas").Column).Select()
        End With
        ' Outline symbols are shown or hidden according to whether BarButtonItem14 is pressed.
        WorkbookView1.ActiveWorksheetWindowInfo.DisplayOutline = BarButtonItem14.Down
        WorkbookView1.ReleaseLock()
    End Sub
End Class
