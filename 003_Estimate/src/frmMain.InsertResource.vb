' Inserts one resource line into the active estimate worksheet at the selected row, beneath the
' nearest item row above it, and fills it from a pipe-delimited record. The single method writes
' the record's fields into named-column cells. It then builds R1C1 formulas for norm, quantity,
' price and sum, whose coefficients and rounding come from the active methodology's XML settings.
' The resource's marker value picks which group of rounding settings applies and which of the
' labour, materials or machinery columns receives the sum. Finally the parent item row's totals
' are rewritten as sums over the block of resource rows below it, all while the workbook view is
' locked.
Imports DevExpress.XtraBars
Imports DevExpress.XtraEditors
Imports DevExpress.XtraTab
Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Text is a "|"-separated record that must split into at least 14 fields. Index 0 is the name,
    ''' 1 the code, 2 the unit, 4 the marker, 5 and 6 the price code and coefficient, 7 to 11 the
    ''' norm, price, Specif, Sezon and Pavoj coefficients, 12 the base norm and 13 the base price.
    ''' Index 3 is not read.
    ''' </summary>
    Private Sub mInsertResource(ByVal Text As String)
        Dim mLinija As Int64
        Dim mFilter As String
        ' Every later branch reads child nodes under this node's Resursai element, so the
        ' methodology named by ActiveMetodic must carry all of the Resursai settings used below.
        Dim mMetNode As Xml.XmlNode = Metodikos.SelectSingleNode("//Metodika[@Name=""" & ActiveMetodic & """]")

        ' The lock is held for the whole edit. Each early Exit Sub below releases it first, and
        ' the last statement releases it on the normal path.
        WorkbookView1.GetLock()
        Dim mRows As String() = {""}
        mLinija = WorkbookView1.ActiveWorkbook.ActiveWorksheet.Cells("cPavadinimas").Row + 1

        Dim ws As IWorksheet = WorkbookView1.ActiveWorkbook.ActiveWorksheet
        Dim mPoz As String
        Dim mDarboKaina As String
        Dim ll As Int64
        ' RangeSelection.Row is zero-based, so ll is the one-based number of the selected row and
        ' ll - 1 its zero-based index, which becomes the new resource row after the insert.
        ll = ws.WindowInfo.RangeSelection.Row + 1
        ' When the header row holding cPavadinimas itself is selected, there is nothing to insert
        ' under, so the method stops.
        If ll = ws.Cells("cPavadinimas").Row + 1 Then WorkbookView1.ReleaseLock() : Exit Sub

        ' Zero-based index ll - 2 is the row just above the selection. Its marker must be empty or
        ' below 100 (Val of an empty string is 0); a marker of 100 or more ends the method without
        ' inserting anything.
        mPoz = ws.Cells(ll - 2, ws.Cells("cPozymis").Column).Text
        If Not (mPoz = "" Or Val(mPoz) < 100) Then WorkbookView1.ReleaseLock() : Exit Sub
        ' Walks upward from the row above the selection until a row with an empty marker is found.
        ' That row, kept in mLinija, is the parent whose quantity and coefficients the new row
        ' references. If the row above already has an empty marker, it is the parent.
        mLinija = ll - 2
        mPoz = ws.Cells(mLinija, ws.Cells("cPozymis").Column).Text
        Do While mPoz <> ""
            mLinija = mLinija - 1
            mPoz = ws.Cells(mLinija, ws.Cells("cPozymis").Column).Text
        Loop

        ' Tildes are stripped before splitting, so they never reach any cell.
        Text = Replace(Text, "~", "")
        mRows = Split(Text, "|")

        ' The A1 row reference uses the one-based ll, so this inserts a blank row at the selected
        ' position and shifts the selected row and everything below it down by one.
        ws.Range(ll & ":" & ll).EntireRow.Insert()

        ' The inserted row may inherit bold formatting from its neighbours, so the columns from
        ' name through machinery are set back to regular weight.
        ws.Range(ll - 1, ws.Cells("cPavadinimas").Column, ll - 1, ws.Cells("cMechanizmai").Column).Font.Bold = False

        ' The raw record values go in first because the formulas written below read this row's
        ' base norm, base price and coefficient columns.
        ws.Cells(ll - 1, ws.Cells("cBazineNorma").Column).Value = mRows(12)
        ws.Cells(ll - 1, ws.Cells("cKoefNormai").Column).Value = mRows(7)
        ws.Cells(ll - 1, ws.Cells("cKoefKainai").Column).Value = mRows(8)
        ws.Cells(ll - 1, ws.Cells("cSpecif").Column).Value = mRows(9)
        ws.Cells(ll - 1, ws.Cells("cSezon").Column).Value = mRows(10)
        ws.Cells(ll - 1, ws.Cells("cPavoj").Column).Value = mRows(11)

        '******************************************************kiekis***********************************************************************
        ws.Cells(ll - 1, ws.Cells("cKodas").Column).Value = mRows(1)
        ws.Cells(ll - 1, ws.Cells("cPavadinimas").Column).Value = mRows(0)
        ws.Cells(ll - 1, ws.Cells("cMatoVnt").Column).Value = mRows(2)
        ws.Cells(ll - 1, ws.Cells("cPozymis").Column).Value = mRows(4)
        ws.Cells(ll - 1, ws.Cells("cKainosKodas").Column).Value = mRows(5)
        ws.Cells(ll - 1, ws.Cells("cKainosKoef").Column).Value = mRows(6)
        ws.Cells(ll - 1, ws.Cells("cBazineKaina").Column).Value = mRows(13)
        ' For quantity, KoeficientaiSanaudoms_Kam decides where the norm coefficients apply: 1
        ' here for quantity, 0 for norm and 2 for sum further below. With any other value, no
        ' factor is added.
        mFilter = ""
        If mMetNode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText = 1 Then
            If mMetNode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText = 1 Then
                ' Method 1 multiplies this row's norm coefficient by the parent's. Columns get +1
                ' because Column is zero-based while R1C1 columns are one-based. The row offset
                ' mLinija - ll + 1 is the distance from the new row (index ll - 1) to the parent.
                ' Example: a selection at index 10 gives ll = 11, and a parent at index 7 gives
                ' R[-3].
                mFilter = "*RC" & ws.Cells("cKoefNormai").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefNormai").Column + 1
            Else
                ' Any other method combines the coefficients additively. With 1.2 on this row and
                ' 1.1 on the parent, the factor is 1 + 0.2 + 0.1 = 1.3, against 1.2 × 1.1 = 1.32
                ' under method 1.
                mFilter = "*(1+(RC" & ws.Cells("cKoefNormai").Column + 1 & "-1)+(R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefNormai").Column + 1 & "-1))"
            End If
        End If
        ' The marker chooses the settings group. Below 20 uses the DarboJega settings, below 70 or
        ' from 90 upward the Medziagos settings, and 70 to 89 the Mechanizmai settings. For
        ' example, a marker of 75 takes the third branch and 95 the second.
        If Val(mRows(4)) < 20 Then
            ' A Tikrasis digit count of zero or more wraps the formula in ROUND with that many
            ' digits; a negative count leaves the value unrounded. Formula arguments are separated
            ' with ";".
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Tikrasis").InnerText) >= 0 Then
                ' Quantity is this row's norm times the parent row's value in the same quantity
                ' column (R[offset]C has no column number), times the optional coefficient factor.
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cNorma").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & mFilter & ";" & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).FormulaR1C1 = "=RC" & ws.Cells("cNorma").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & mFilter
            End If

            ' Rodomas affects only the display. The format is "0," followed by that many zeros cut
            ' from the right of the zero string, so 3 gives "0,000"; a negative value keeps the
            ' existing format.
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_DarboJega_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 70 Or Val(mRows(4)) >= 90 Then
            ' Same construction as the labour branch, using the Medziagos quantity settings.
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cNorma").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & mFilter & ";" & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).FormulaR1C1 = "=RC" & ws.Cells("cNorma").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & mFilter
            End If

            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Medziagos_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 90 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cNorma").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & mFilter & ";" & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).FormulaR1C1 = "=RC" & ws.Cells("cNorma").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & mFilter
            End If

            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKiekis").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kiekis_Mechanizmai_Rodomas").InnerText))
            End If
        End If
        '******************************************************sanaudos***********************************************************************
        '******************************************************koeficientai************************************************
        mFilter = ""
        ' For the sum, KoeficientaiKainai_Kam = 0 applies the price coefficients here, while 1
        ' applies them to the price further below. The factor covers this row's and the parent's
        ' price coefficient plus this row's Specif, Sezon and Pavoj columns. Method 1 multiplies
        ' them; otherwise each is added as an offset from 1.
        If mMetNode.SelectSingleNode("Resursai/KoeficientaiKainai_Kam").InnerText = 0 Then
            If mMetNode.SelectSingleNode("Resursai/KoeficientaiKainai_Metodas").InnerText = 1 Then
                mFilter = "*RC" & ws.Cells("cKoefKainai").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefKainai").Column + 1 & _
                          "*RC" & ws.Cells("cSpecif").Column + 1 & "*RC" & ws.Cells("cSezon").Column + 1 & "*RC" & ws.Cells("cPavoj").Column + 1

            Else
                ' With coefficients 1.1, 1.0, 1.05, 1.0 and 1.2, the additive form gives 1 + 0.1 +
                ' 0 + 0.05 + 0 + 0.2 = 1.35.
                mFilter = "*(1+(RC" & ws.Cells("cKoefKainai").Column + 1 & "-1)+(R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefKainai").Column + 1 & "-1)+" & _
                          "(RC" & ws.Cells("cSpecif").Column + 1 & "-1)+(RC" & ws.Cells("cSezon").Column + 1 & "-1)+(RC" & ws.Cells("cPavoj").Column + 1 & "-1))"


            End If
        End If
        ' Norm coefficients are appended to the same factor when KoeficientaiSanaudoms_Kam is 2,
        ' so the sum can carry both sets at once.
        If mMetNode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText = 2 Then
            If mMetNode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText = 1 Then
                mFilter = mFilter & "*RC" & ws.Cells("cKoefNormai").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefNormai").Column + 1
            Else
                mFilter = mFilter & "*(1+(RC" & ws.Cells("cKoefNormai").Column + 1 & "-1)+(R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefNormai").Column + 1 & "-1))"

            End If
        End If
        '******************************************************koeficientai************************************************
        '******************************************************suma****************************************************
        If Val(mRows(4)) < 20 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Tikrasis").InnerText) >= 0 Then
                ' The sum is this row's price times its quantity times the factor, rounded and
                ' formatted with the Suma settings of the marker's group.
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cKaina").Column + 1 & "*RC" & ws.Cells("cKiekis").Column + 1 & mFilter & "; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).FormulaR1C1 = "=RC" & ws.Cells("cKaina").Column + 1 & "*RC" & ws.Cells("cKiekis").Column + 1 & mFilter
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 70 Or Val(mRows(4)) >= 90 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cKaina").Column + 1 & "*RC" & ws.Cells("cKiekis").Column + 1 & mFilter & "; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).FormulaR1C1 = "=RC" & ws.Cells("cKaina").Column + 1 & "*RC" & ws.Cells("cKiekis").Column + 1 & mFilter
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 90 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cKaina").Column + 1 & "*RC" & ws.Cells("cKiekis").Column + 1 & mFilter & "; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).FormulaR1C1 = "=RC" & ws.Cells("cKaina").Column + 1 & "*RC" & ws.Cells("cKiekis").Column + 1 & mFilter
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cSuma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText))
            End If
        End If
        '******************************************************suma********************************************************
        '******************************************************norma********************************************************
        mFilter = ""
        ' For the norm, norm coefficients apply only when KoeficientaiSanaudoms_Kam is 0. For Kam
        ' values 0 to 2 they therefore enter exactly one of norm, quantity or sum.
        If mMetNode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Kam").InnerText = 0 Then
            If mMetNode.SelectSingleNode("Resursai/KoeficientaiSanaudoms_Metodas").InnerText = 1 Then
                mFilter = "*RC" & ws.Cells("cKoefNormai").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefNormai").Column + 1
            Else
                mFilter = "*(1+(RC" & ws.Cells("cKoefNormai").Column + 1 & "-1)+(R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefNormai").Column + 1 & "-1))"
            End If
        End If
        If Val(mRows(4)) < 20 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Tikrasis").InnerText) >= 0 Then
                ' The norm is the base norm from the record times the factor, rounded per the
                ' Norma settings of the group.
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cBazineNorma").Column + 1 & mFilter & "; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).FormulaR1C1 = "=RC" & ws.Cells("cBazineNorma").Column + 1 & mFilter
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_DarboJega_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 70 Or Val(mRows(4)) >= 90 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cBazineNorma").Column + 1 & mFilter & "; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).FormulaR1C1 = "=RC" & ws.Cells("cBazineNorma").Column + 1 & mFilter
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Medziagos_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 90 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cBazineNorma").Column + 1 & mFilter & "; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).FormulaR1C1 = "=RC" & ws.Cells("cBazineNorma").Column + 1 & mFilter
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cNorma").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Norma_Mechanizmai_Rodomas").InnerText))
            End If
        End If
        '******************************************************norma********************************************************
        '******************************************************kaina********************************************************
        mFilter = ""
        ' For the price, price coefficients apply here when KoeficientaiKainai_Kam is 1, built in
        ' the same multiplied or additive way as for the sum.
        If mMetNode.SelectSingleNode("Resursai/KoeficientaiKainai_Kam").InnerText = 1 Then
            If mMetNode.SelectSingleNode("Resursai/KoeficientaiKainai_Metodas").InnerText = 1 Then
                mFilter = "*RC" & ws.Cells("cKoefKainai").Column + 1 & "*R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefKainai").Column + 1 & _
                          "*RC" & ws.Cells("cSpecif").Column + 1 & "*RC" & ws.Cells("cSezon").Column + 1 & "*RC" & ws.Cells("cPavoj").Column + 1

            Else
                mFilter = "*(1+(RC" & ws.Cells("cKoefKainai").Column + 1 & "-1)+(R[" & mLinija - ll + 1 & "]C" & ws.Cells("cKoefKainai").Column + 1 & "-1)+" & _
                          "(RC" & ws.Cells("cSpecif").Column + 1 & "-1)+(RC" & ws.Cells("cSezon").Column + 1 & "-1)+(RC" & ws.Cells("cPavoj").Column + 1 & "-1))"
            End If
        End If
        If Val(mRows(4)) < 20 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Tikrasis").InnerText) >= 0 Then
                ' The price is the base price times the factor, divided by the workbook name
                ' Valiuta_Kursas, then rounded per the Kaina settings.
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cBazineKaina").Column + 1 & mFilter & "/Valiuta_Kursas; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).FormulaR1C1 = "=RC" & ws.Cells("cBazineKaina").Column + 1 & mFilter & "/Valiuta_Kursas"
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_DarboJega_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 70 Or Val(mRows(4)) >= 90 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cBazineKaina").Column + 1 & mFilter & "/Valiuta_Kursas; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).FormulaR1C1 = "=RC" & ws.Cells("cBazineKaina").Column + 1 & mFilter & "/Valiuta_Kursas"
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Medziagos_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 90 Then
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Tikrasis").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).FormulaR1C1 = "=ROUND(RC" & ws.Cells("cBazineKaina").Column + 1 & mFilter & "/Valiuta_Kursas; " & Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Tikrasis").InnerText) & ")"
            Else
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).FormulaR1C1 = "=RC" & ws.Cells("cBazineKaina").Column + 1 & mFilter & "/Valiuta_Kursas"
            End If
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cKaina").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Kaina_Mechanizmai_Rodomas").InnerText))
            End If
        End If
        ' Copies the row's sum into one category column by relative reference. A marker below 20
        ' goes to cDarbas, 20 to 69 to cMedziagos, 70 to 89 to cMechanizmai and 90 to 99 to
        ' cMedziagos again; 100 or more fills none. The RC[n] offset is the column distance from
        ' the target to cSuma, and display digits come from the group's Suma setting.
        If Val(mRows(4)) < 20 Then
            ws.Cells(ll - 1, ws.Cells("cDarbas").Column).FormulaR1C1 = "=RC[" & ws.Cells("cSuma").Column - ws.Cells("cDarbas").Column & "]"
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cDarbas").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_DarboJega_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 70 Then
            ws.Cells(ll - 1, ws.Cells("cMedziagos").Column).FormulaR1C1 = "=RC[" & ws.Cells("cSuma").Column - ws.Cells("cMedziagos").Column & "]"
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cMedziagos").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 90 Then
            ws.Cells(ll - 1, ws.Cells("cMechanizmai").Column).FormulaR1C1 = "=RC[" & ws.Cells("cSuma").Column - ws.Cells("cMechanizmai").Column & "]"
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cMechanizmai").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Mechanizmai_Rodomas").InnerText))
            End If
        ElseIf Val(mRows(4)) < 100 Then
            ws.Cells(ll - 1, ws.Cells("cMedziagos").Column).FormulaR1C1 = "=RC[" & ws.Cells("cSuma").Column - ws.Cells("cMedziagos").Column & "]"
            If Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText) >= 0 Then
                ws.Cells(ll - 1, ws.Cells("cMedziagos").Column).NumberFormat = "0," & Strings.Right("000000000000000000000000", Val(mMetNode.SelectSingleNode("Resursai/Apvalinimas_Suma_Medziagos_Rodomas").InnerText))
            End If
        End If
        '******************************************************kaina********************************************************
        '********************************************************neiminuojamas stulpelis**************************************
        ws.Cells("P" & ll).EntireRow.OutlineLevel = 4
        '********************************************************neiminuojamas stulpelis**************************************
        ws.Range(ll - 1, ws.Cells("cEilNr").Column, ll + mLinija - 2, ws.Cells("cKodas").Column).EntireRow.AutoFit()
        ' The "P" & ll A1 reference above and this index-based call both address the new row at
        ' index ll - 1, which is given outline level 4.
        ws.Range(ll - 1, ws.Cells("cEilNr").Column).EntireRow.OutlineLevel = 4
        ' Leaves the selection on the new row's name cell.
        ws.Range(ll - 1, ws.Cells("cPavadinimas").Column).Select()

        ' Starting just below the new row, walks down while the marker is between 1 and 99. llR
        ' stops at the first row outside the resource block, whose marker is empty, zero or 100
        ' and above.
        Dim llR As Int64
        llR = ll
        mPoz = ws.Cells(llR, ws.Cells("cPozymis").Column).Text
        Do While Val(mPoz) > 0 And Val(mPoz) < 100
            llR = llR + 1
            mPoz = ws.Cells(llR, ws.Cells("cPozymis").Column).Text
        Loop
        ' The parent's labour, materials and machinery cells become sums over rows mLinija + 1 to
        ' llR - 1, which include the new row. Example: a parent at 7 and llR = 12 give R[1]:R[4],
        ' covering rows 8 to 11.
        ws.Cells(mLinija, ws.Cells("cDarbas").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & llR - mLinija - 1 & "]C)"
        ws.Cells(mLinija, ws.Cells("cMedziagos").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & llR - mLinija - 1 & "]C)"
        ws.Cells(mLinija, ws.Cells("cMechanizmai").Column).FormulaR1C1 = "=SUM(R[1]C:R[" & llR - mLinija - 1 & "]C)"
        ' The parent's price cell is a SUMPRODUCT of the column immediately left of cKaina and the
        ' cKaina column over the same block of rows.
        ws.Cells(mLinija, ws.Cells("cKaina").Column).FormulaR1C1 = "=SUMPRODUCT(R[1]C[-1]:R[" & llR - mLinija - 1 & "]C[-1];R[1]C:R[" & llR - mLinija - 1 & "]C)"
        ws = Nothing
        ' Releases the lock taken at the start.
        WorkbookView1.ReleaseLock()

    End Sub


End Class
