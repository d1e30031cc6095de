' Writes one estimate from the active worksheet of frmSPG's workbook view as a Samata XML element,
' locating every value through named cells and named column headers. A header block comes first:
' name, code, optional variant and currency. Next, one pass down the rows between the cPavadinimas
' header and the Netto row handles each row according to its cPozymis marker. A row becomes a
' Darbas with nested Resursas children, opens a Skyrius, or closes one. A single running counter
' numbers every Darbas, Resursas and Skyrius in document order, and a closing Priskaiciavimai
' block copies values from rows found below the item area by fixed marker codes.
Imports System.Xml
Imports SpreadsheetGear

Partial Module Export

    ''' <summary>
    ''' Emits one Samata element into writer, which the caller owns and must already have positioned
    ''' where that element may start. The worksheet must define the named ranges read below: Samata,
    ''' Valiuta_Kodas, Valiuta_Kursas, cPavadinimas, cPozymis and the other c-prefixed column
    ''' headers.
    ''' </summary>
    Public Sub export_universal_samata(ByRef writer As XmlTextWriter, ByVal sCode As String, Optional ByVal variantas As String = "")
        Dim worksheet As SpreadsheetGear.IWorksheet


        ' This is whichever sheet is currently active in the view, so the estimate sheet has to be
        ' active before exporting.
        worksheet = frmSPG.WorkbookView1.ActiveWorksheet

        Dim row, row_end As Long
        Dim df_startrow As Long
        Dim cellPozymis, sTMP As String
        Dim iID, iType, iSkirsnis, iSkyrius As Integer
        Dim ID As Long
        Dim Valiuta_Kursas As Double
        Dim Address_Level As String

        writer.WriteStartElement("Samata")
        writer.WriteStartElement("Pavadinimas")
        writer.WriteAttributeString("language", "lt")
        Dim Samata_Name As String
        ' The displayed text of the Samata cell is preferred. When it is blank, the cell's R1C1
        ' formula or constant is written instead, so an empty-looking cell still yields a name.
        Samata_Name = worksheet.Cells("Samata").Offset(0, 0).Text
        If Trim(Samata_Name) = "" Then Samata_Name = worksheet.Cells("Samata").Offset(0, 0).FormulaR1C1
        writer.WriteString(Samata_Name)
        writer.WriteEndElement()

        writer.WriteStartElement("Kodas")
        writer.WriteString(sCode)
        writer.WriteEndElement()

        ' The default "" omits the Variantas element entirely.
        If variantas <> "" Then
            writer.WriteStartElement("Variantas")
            writer.WriteString(variantas)
            writer.WriteEndElement()
        End If


        ' ModelioID is written as the constant 0, both here and for each Skyrius below.
        writer.WriteStartElement("ModelioID")
        writer.WriteString("0")
        writer.WriteEndElement()

        writer.WriteStartElement("ValiutaKodas")
        writer.WriteString(worksheet.Cells("Valiuta_Kodas").Text)
        writer.WriteEndElement()

        ' Valiuta_Kursas is the divisor applied to every resource base price below. It stays 1
        ' unless the currency is EUR and the sheet's rate differs from 1.
        Valiuta_Kursas = 1
        writer.WriteStartElement("ValiutaKursas")
        ' For EUR the exported rate is fixed at 1 and the sheet rate is divided out of base prices
        ' instead, e.g. a rate of 2 and a base price of 50 export BazineKaina 25. For any other
        ' currency the sheet rate is written as-is and prices stay unconverted.
        If worksheet.Cells("Valiuta_Kodas").Offset(0, 0).Text = "EUR" Then
            writer.WriteString("1")
            If worksheet.Cells("Valiuta_Kursas").Value <> 1 Then
                Valiuta_Kursas = worksheet.Cells("Valiuta_Kursas").Value
            End If
        Else
            ' The cell Value is an Object converted implicitly by Visual Basic, so numbers are
            ' written in the current culture's format.
            writer.WriteString(worksheet.Cells("Valiuta_Kursas").Value)
        End If
        writer.WriteEndElement()

        iSkirsnis = 0
        iID = 0
        iType = 0
        ID = 0
        df_startrow = 0

        iSkyrius = 0
        ' Item rows start directly below the cPavadinimas header row.
        row = worksheet.Cells("cPavadinimas").Row + 1
        row_end = -1
        ' The item area ends at the row of the Netto named cell. If that lookup throws, the end
        ' falls back to the first cell in the cPozymis column whose value is exactly 4000-01.
        Try
            row_end = worksheet.Cells("Netto").Row
        Catch ex As Exception
            ' row_end is still -1 whenever the Netto lookup failed, so the search runs in that
            ' case. It covers the cPozymis column from its header row down to row
            ' UsedRange.Rows.Count.
            If row_end < 0 Then
                row_end = worksheet.Cells(worksheet.Cells("cPozymis").Row, _
                                          worksheet.Cells("cPozymis").Column, _
                                          worksheet.UsedRange.Rows.Count, _
                                          worksheet.Cells("cPozymis").Column).Find("4000-01", _
                                                                               worksheet.Cells("cPozymis"), _
                                                                               FindLookIn.Values, _
                                                                               LookAt.Whole, _
                                                                               SearchOrder.ByRows, _
                                                                               SearchDirection.Next, _
                                                                               True).Row
            End If
        End Try

        ' The loop stops before row_end, so the Netto or 4000-01 row itself is never exported as
        ' an item.
        Do While row < row_end
            ' The marker decides what a row is. Empty means a work item; above 0 and below 100 is
            ' a resource of the preceding work; 1000 to below 2000 without a dash opens a section,
            ' and with a dash closes one; anything else is skipped. Val reads only the leading
            ' number, so "1500-1" gives 1500 and text without a leading number gives 0.
            cellPozymis = worksheet.Cells(row, worksheet.Cells("cPozymis").Column).Value
            ' A cell with no value also compares equal to "" in Visual Basic, so every blank
            ' marker row in the range is written as a Darbas.
            If cellPozymis = "" Then 'Darbai
                writer.WriteStartElement("Darbas")
                writer.WriteStartElement("Pavadinimas")
                writer.WriteAttributeString("language", "lt")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cPavadinimas").Column).Text)
                writer.WriteEndElement()


                ' The work code keeps only the trimmed part before the first "(", e.g. "C2-101
                ' (x)" becomes "C2-101". A code without "(" is kept unchanged.
                sTMP = worksheet.Cells(row, worksheet.Cells("cKodas").Column).Text
                If InStr(sTMP, "(") > 0 Then sTMP = Trim(Strings.Left(sTMP, InStr(sTMP, "(") - 1))

                writer.WriteStartElement("Kodas")
                writer.WriteString(sTMP)
                writer.WriteEndElement()

                ' IDs come from one counter shared by works, resources and sections, left-padded
                ' with zeros to nine digits, so the seventh item gets 000000007. Right keeps only
                ' the last nine characters.
                writer.WriteStartElement("ID")
                iSkirsnis = iSkirsnis + 1
                ID = ID + 1
                writer.WriteString(Right("000000000000000000" + CStr(ID), 9))
                writer.WriteEndElement()

                writer.WriteStartElement("Kiekis")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKiekis").Column).Value)
                writer.WriteEndElement()

                writer.WriteStartElement("MatoVienetai")
                writer.WriteAttributeString("language", "lt")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cMatoVnt").Column).Text)
                writer.WriteEndElement()

                ' Kaina and the four sums are taken from the displayed Text, so they carry the
                ' cell's number format, unlike Kiekis, which is the raw Value.
                writer.WriteStartElement("Kaina")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKaina").Column).Text)
                writer.WriteEndElement()


                writer.WriteStartElement("Suma")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cSuma").Column).Text)
                writer.WriteEndElement()


                writer.WriteStartElement("DarboSuma")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cDarbas").Column).Text)
                writer.WriteEndElement()


                writer.WriteStartElement("MedziaguSuma")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cMedziagos").Column).Text)
                writer.WriteEndElement()

                writer.WriteStartElement("MechanizmuSuma")
                writer.WriteString(worksheet.Cells(row, worksheet.Cells("cMechanizmai").Column).Text)
                writer.WriteEndElement()

                ' Work-level coefficients are written only when they differ from 1: the norm
                ' coefficient becomes K4 and the price coefficient K8.
                If worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value <> 1 Then
                    writer.WriteStartElement("K4")
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value)
                    writer.WriteEndElement()
                End If

                If worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value <> 1 Then
                    writer.WriteStartElement("K8")
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value)
                    writer.WriteEndElement()
                End If

                ' Moves to the row after the work to collect its resources. cellPozymis is re-read
                ' so that the loop condition tests the new row.
                row += 1
                cellPozymis = worksheet.Cells(row, worksheet.Cells("cPozymis").Column).Value

                ' Consecutive rows with a marker above 0 and below 100 are resources of this work
                ' and are nested inside its Darbas element. The first other row ends the list.
                Do While (Val(cellPozymis) > 0 And Val(cellPozymis) < 100)
                    writer.WriteStartElement("Resursas")


                    writer.WriteStartElement("Pavadinimas")
                    writer.WriteAttributeString("language", "lt")
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cPavadinimas").Column).Text)

                    writer.WriteEndElement()

                    writer.WriteStartElement("Kodas")
                    ' Unlike the work code, the resource code is written in full, including any
                    ' bracketed part.
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKodas").Column).Text)
                    writer.WriteEndElement()

                    writer.WriteStartElement("ID")
                    iID = iID + 1
                    ID = ID + 1
                    writer.WriteString(Right("000000000000000000" + CStr(ID), 9))
                    writer.WriteEndElement()

                    writer.WriteStartElement("MatoVienetai")
                    writer.WriteAttributeString("language", "lt")
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cMatoVnt").Column).Text)
                    writer.WriteEndElement()

                    writer.WriteStartElement("BazineNorma")
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cBazineNorma").Column).Value)
                    writer.WriteEndElement()

                    ' The tag for the norm coefficient depends on the marker band. Below 20 gives
                    ' K1, 20 to below 70 gives K3, 70 to below 90 gives K2, and 90 to below 100
                    ' writes none. For example, marker 35 with coefficient 1.2 writes K3 1.2.
                    If Val(cellPozymis) < 20 Then
                        If worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value <> 1 Then
                            writer.WriteStartElement("K1")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value)
                            writer.WriteEndElement()
                        End If
                    ElseIf Val(cellPozymis) < 70 Then
                        If worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value <> 1 Then
                            writer.WriteStartElement("K3")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value)
                            writer.WriteEndElement()
                        End If
                    ElseIf Val(cellPozymis) < 90 Then
                        If worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value <> 1 Then
                            writer.WriteStartElement("K2")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefNormai").Column).Value)
                            writer.WriteEndElement()
                        End If
                    End If

                    ' The base price is divided by Valiuta_Kursas, which is 1 except in the EUR
                    ' case set up above.
                    writer.WriteStartElement("BazineKaina")
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cBazineKaina").Column).Value / Valiuta_Kursas)
                    writer.WriteEndElement()

                    ' Price coefficients follow the same bands, each written only when its value
                    ' is not 1. Below 20 writes K5 and also the cSpecif, cSezon and cPavoj values
                    ' as K9, K10 and K11. 20 to below 70 writes K7, and 70 to below 90 writes K6.
                    If Val(cellPozymis) < 20 Then
                        If worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value <> 1 Then
                            writer.WriteStartElement("K5")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value)
                            writer.WriteEndElement()
                        End If


                        If worksheet.Cells(row, worksheet.Cells("cSpecif").Column).Value <> 1 Then
                            writer.WriteStartElement("K9")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cSpecif").Column).Value)
                            writer.WriteEndElement()
                        End If


                        If worksheet.Cells(row, worksheet.Cells("cSezon").Column).Value <> 1 Then
                            writer.WriteStartElement("K10")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cSezon").Column).Value)
                            writer.WriteEndElement()
                        End If


                        If worksheet.Cells(row, worksheet.Cells("cPavoj").Column).Value <> 1 Then
                            writer.WriteStartElement("K11")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cPavoj").Column).Value)
                            writer.WriteEndElement()
                        End If
                    ElseIf Val(cellPozymis) < 70 Then
                        If worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value <> 1 Then
                            writer.WriteStartElement("K7")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value)
                            writer.WriteEndElement()
                        End If
                    ElseIf Val(cellPozymis) < 90 Then
                        If worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value <> 1 Then
                            writer.WriteStartElement("K6")
                            writer.WriteString(worksheet.Cells(row, worksheet.Cells("cKoefKainai").Column).Value)
                            writer.WriteEndElement()
                        End If

                    End If

                    ' Tipas repeats the resource's marker as displayed text.
                    writer.WriteStartElement("Tipas")
                    writer.WriteString(worksheet.Cells(row, worksheet.Cells("cPozymis").Column).Text)
                    writer.WriteEndElement()


                    writer.WriteEndElement()
                    row += 1
                    cellPozymis = worksheet.Cells(row, worksheet.Cells("cPozymis").Column).Value
                Loop
                ' The inner loop leaves row on the first non-resource row. Stepping back one lets
                ' the outer row += 1 land on that row, so it is classified on the next pass
                ' instead of being skipped.
                row -= 1
                ' Closes the Darbas opened above, after all of its Resursas children.
                writer.WriteEndElement()
            ElseIf Val(cellPozymis) >= 1000 And Val(cellPozymis) < 2000 And InStr(cellPozymis, "-") = 0 Then 'Skyrius'
                ' Section codes are a running count of section starts, so the third Skyrius gets
                ' Kodas 3 whatever its marker value is.
                iSkyrius = iSkyrius + 1
                writer.WriteStartElement("Skyrius")
                writer.WriteStartElement("Pavadinimas")
                writer.WriteAttributeString("language", "lt")
                Dim sVal As String
                sVal = worksheet.Cells(row, worksheet.Cells("cPavadinimas").Column).Offset(0, 0).Text
                ' A leading "SKYRIUS " prefix in any letter case is removed, e.g. "Skyrius Stogai"
                ' becomes "Stogai". Other names pass unchanged.
                If UCase(sVal).StartsWith("SKYRIUS ") Then sVal = Mid(sVal, Len("SKYRIUS ") + 1, 9999)

                writer.WriteString(sVal)
                writer.WriteEndElement()
                writer.WriteStartElement("Kodas")
                writer.WriteString(iSkyrius)
                writer.WriteEndElement()

                writer.WriteStartElement("ID")
                iType = iType + 1
                ID = ID + 1
                writer.WriteString(Right("000000000000000000" + CStr(ID), 9))
                writer.WriteEndElement()

                writer.WriteStartElement("ModelioID")
                writer.WriteString("0")
                writer.WriteEndElement()

                ' Section totals are written as 0 rather than summed from the works they contain.
                writer.WriteStartElement("Suma")
                writer.WriteString("0")
                writer.WriteEndElement()

                writer.WriteStartElement("DarboSuma")
                writer.WriteString("0")
                writer.WriteEndElement()


                writer.WriteStartElement("MedziaguSuma")
                writer.WriteString("0")
                writer.WriteEndElement()

                writer.WriteStartElement("MechanizmuSuma")
                writer.WriteString("0")
                writer.WriteEndElement()
            ElseIf Val(cellPozymis) >= 1000 And Val(cellPozymis) < 2000 And InStr(cellPozymis, "-") > 0 Then
                'Pabaiga
                writer.WriteEndElement()
                ' The WriteEndElement above closes the innermost open element, which is the
                ' pending Skyrius when start and end rows are paired. The end row is remembered in
                ' df_startrow.
                df_startrow = row

            End If

            row += 1
        Loop

        Dim i As Long
        i = 0
        'Priskaiciavimai
        writer.WriteStartElement("Priskaiciavimai")
        ' The column letters of the cPozymis header come from its absolute address. Removing "$"
        ' from "$C$5" gives "C5", and the digit in second place selects the one-letter column "C";
        ' "$AB$5" gives "AB5" and the column "AB". The letters are then joined with row numbers to
        ' build A1 ranges.
        Address_Level = worksheet.Range("cPozymis").Address
        Address_Level = Replace(Address_Level, "$", "")
        If IsNumeric(Mid(Address_Level, 2, 1)) Then
            Address_Level = Left(Address_Level, 1)
        Else
            Address_Level = Left(Address_Level, 2)
        End If

        ' Each marker code is matched against the whole formula text of cells in the cPozymis
        ' column, ignoring case, from the row where the item loop stopped down to
        ' UsedRange.RowCount. The result of RastosEilutesNr is used as a row number, and only
        ' values above 0 produce output. That row then supplies values from its labor, materials
        ' or mechanisms column.
        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-02", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        If i > 0 Then
            writer.WriteStartElement("PAPMED")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cMedziagos").Column).Value)
            writer.WriteEndElement()
        End If

        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-03", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        If i > 0 Then
            writer.WriteStartElement("PAPMECH")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cMechanizmai").Column).Value)
            writer.WriteEndElement()
        End If

        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-04", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        If i > 0 Then
            writer.WriteStartElement("PAPDARB")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cDarbas").Column).Value)
            writer.WriteEndElement()
        End If

        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-09", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        ' Both 4000-09 and, further down, 4000-08 read their value from the labor column.
        If i > 0 Then
            writer.WriteStartElement("SODRA")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cDarbas").Column).Value)
            writer.WriteEndElement()
        End If

        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-22", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        ' The 4000-22 row, like the 4000-12 row below, yields three elements, one each from the
        ' labor, materials and mechanisms columns.
        If i > 0 Then
            writer.WriteStartElement("STATYBDARB")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cDarbas").Column).Value)
            writer.WriteEndElement()

            writer.WriteStartElement("STATYBMED")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cMedziagos").Column).Value)
            writer.WriteEndElement()

            writer.WriteStartElement("STATYBMECH")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cMechanizmai").Column).Value)
            writer.WriteEndElement()
        End If

        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-08", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        If i > 0 Then
            writer.WriteStartElement("PRIDET")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cDarbas").Column).Value)
            writer.WriteEndElement()
        End If

        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-12", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        If i > 0 Then
            writer.WriteStartElement("PELNASDARB")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cDarbas").Column).Value)
            writer.WriteEndElement()

            writer.WriteStartElement("PELNASMED")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cMedziagos").Column).Value)
            writer.WriteEndElement()

            writer.WriteStartElement("PELNASMECH")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cMechanizmai").Column).Value)
            writer.WriteEndElement()
        End If

        i = RastosEilutesNr(worksheet.Range(Address_Level & row & ":" & Address_Level & worksheet.UsedRange.RowCount).Find("4000-16", _
                                                     worksheet.Range(Address_Level & row), _
                                                     FindLookIn.Formulas, _
                                                     LookAt.Whole, _
                                         SearchOrder.ByRows, _
                                         SearchDirection.Next, _
                                         False))
        ' PVM is read from the materials column of the 4000-16 row.
        If i > 0 Then
            writer.WriteStartElement("PVM")
            writer.WriteString(worksheet.Cells(i, worksheet.Cells("cMedziagos").Column).Value)
            writer.WriteEndElement()
        End If
        ' Closes Priskaiciavimai. Its children appear in this fixed order, and a marker that is
        ' not found is simply omitted, so the block can be empty.
        writer.WriteEndElement()


        ' Closes Samata, which has to be the innermost open element at this point for the output
        ' to nest correctly.
        writer.WriteEndElement() '  -> Samata

        ' This only clears the local reference; the worksheet itself stays open in the view.
        worksheet = Nothing
    End Sub

End Module
