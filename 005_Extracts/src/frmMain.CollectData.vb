' Copies rows from the active worksheet of frmDOC's view into a target worksheet: items whose
' marker lies in an ID range and, when enabled, section start and end rows. It fills each copied
' row with values and formulas, formats it, and then replaces placeholder tokens with totals read
' from marker rows. The sorting handler reorders the rows, either as one block or section by
' section, through SetSorting, which re-formats with SetVisuals. CollectData starts sorting by
' clicking bRusiuoti, and every step locates columns through named cells such as cPozymis, cEilNr,
' cSuma and LastCol. Printing turns the active sheet's print area into a preview document.
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    '''       Surenka įkrautus duomenis. Į žiniaraštį iš išrankų surenkami šie duomenys: kaina, kiekis, bazinė kaina, koeficientai
    ''' </summary>
    ''' <param name="tSheet">Aktyviojo skyriaus žiniaraštis</param>
    ''' <param name="DivideToSections">Jei reikia suskirstyti įkrautus išrinkimus į atskirus skyrius</param>
    Public Sub CollectData(ByRef tSheet As SpreadsheetGear.IWorksheet, ByVal FromID As Long, ByVal ToID As Long, ByVal DivideToSections As Boolean, _
                           Optional ByVal sort_equal_thingie As Boolean = True)
        ' Section rows (markers 1000 to 1999) are copied only when the checkSkyriai item's Tag is
        ' 1.
        Dim isIncludeNoSections As Boolean = (checkSkyriai.Tag = 1)
        ' Holds the source row being processed, so the error message can report where collection
        ' stopped.
        Dim ErrIR As Long = 0
        Dim RowIR As Long = 0
        ' Target row of the most recent section start, used by the next section end to build its
        ' SUM range.
        Dim lastSkyriusRow As Long = 0

        Try
            ' Both the source view and the target workbook set stay locked until the Finally
            ' block. DocumentReady stays False for the whole run.
            frmDOC.WorkbookView1.GetLock()
            tSheet.WorkbookSet.GetLock()
            DocumentReady = False
            Dim strV As String = ""

            ' Insertion starts just below the cPavadinimas row of the target, and each copied row
            ' goes one row further down.
            Dim tR As Long = tSheet.Cells("cPavadinimas").Row
            Dim TiesqNr As Long = 0

            ' Inside this block, dot-prefixed references point at the source sheet, while tSheet
            ' is the destination.
            With frmDOC.WorkbookView1.ActiveWorksheet

                'randam pabaigą
                Dim lastRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, True).Row


                ' All copying, styling and sorting is skipped when the "4000-01" marker is found
                ' on row 10. The placeholder replacement further down still runs.
                If lastRow <> 10 Then

                    ' Scans from the row below the source's cPozymis header through the end-marker
                    ' row itself, reading each row's marker text.
                    For i As Long = .Cells("cPozymis").Row + 1 To lastRow
                        ErrIR = i
                        strV = .Cells(i, .Cells("cPozymis").Column).Text

                        '************* IŠRINKIMAI *****************
                        If strV = "" Then
                            ' Counts the blank-marker rows seen so far. The running count is
                            ' written into cSkirtumas of each item copied later.
                            TiesqNr += 1

                        ElseIf Val(strV) >= FromID And Val(strV) <= (ToID) Then
                            ' Marker values between FromID and ToID inclusive are items. Val
                            ' parses the leading number, so "1005-2" compares as 1005.
                            tR += 1

                            ' Inserting a whole row pushes everything below it down, so template
                            ' rows under the anchor keep sitting after the collected block.
                            tSheet.Cells(tR, 1).EntireRow.Insert()
                            'pridedu duomenis:

                            tSheet.Cells(tR, tSheet.Cells("cKodas").Column).Value = .Cells(i, .Cells("cKodas").Column).Text
                            ' Each copied field is written twice, to the working column and to its
                            ' "_old" twin, so both start with equal values.
                            tSheet.Cells(tR, tSheet.Cells("cKodas_old").Column).Value = .Cells(i, .Cells("cKodas").Column).Text

                            tSheet.Cells(tR, tSheet.Cells("cPavadinimas").Column).FormulaR1C1 = .Cells(i, .Cells("cPavadinimas").Column).Text
                            tSheet.Cells(tR, tSheet.Cells("cPavadinimas_old").Column).FormulaR1C1 = .Cells(i, .Cells("cPavadinimas").Column).Text

                            tSheet.Cells(tR, tSheet.Cells("cPavadinimas_old").Column).WrapText = False

                            tSheet.Cells(tR, tSheet.Cells("cMatoVnt").Column).FormulaR1C1 = .Cells(i, .Cells("cMatoVnt").Column).Text
                            tSheet.Cells(tR, tSheet.Cells("cMatoVnt_old").Column).FormulaR1C1 = .Cells(i, .Cells("cMatoVnt").Column).Text
                            tSheet.Cells(tR, tSheet.Cells("cMatoVnt_old").Column).WrapText = False


                            tSheet.Cells(tR, tSheet.Cells("cKaina").Column).Value = .Cells(i, .Cells("cKaina").Column).Value
                            tSheet.Cells(tR, tSheet.Cells("cKaina_old").Column).Value = .Cells(i, .Cells("cKaina").Column).Value
                            tSheet.Cells(tR, tSheet.Cells("cKaina_old").Column).WrapText = False

                            ' The source base price goes only into the "_old" base-price column.
                            ' No working column receives it.
                            tSheet.Cells(tR, tSheet.Cells("cKainaBazine_old").Column).Value = .Cells(i, .Cells("cBazineKaina").Column).Value
                            tSheet.Cells(tR, tSheet.Cells("cKainaBazine_old").Column).WrapText = False

                            tSheet.Cells(tR, tSheet.Cells("cKiekis").Column).Value = .Cells(i, .Cells("cKiekis").Column).Value
                            tSheet.Cells(tR, tSheet.Cells("cKiekis_old").Column).Value = .Cells(i, .Cells("cKiekis").Column).Value

                            tSheet.Cells(tR, tSheet.Cells("cKiekis_old").Column).WrapText = False

                            ' Relative R1C1 formula: the sum is the product of the two cells
                            ' immediately left of cSuma in the same row. This depends on the
                            ' target's column order.
                            tSheet.Cells(tR, tSheet.Cells("cSuma").Column).FormulaR1C1 = "=RC[-2]*RC[-1]"

                            tSheet.Cells(tR, tSheet.Cells("cSuma_old").Column).Value = .Cells(i, .Cells("cSuma").Column).Value

                            tSheet.Cells(tR, tSheet.Cells("cSuma_old").Column).WrapText = False

                            tSheet.Cells(tR, tSheet.Cells("cSuma").Column).NumberFormat = "0,00"

                            ' Writes the running count of blank-marker rows passed so far in the
                            ' source.
                            tSheet.Cells(tR, tSheet.Cells("cSkirtumas").Column).FormulaR1C1 = TiesqNr

                            tSheet.Cells(tR, tSheet.Cells("cPozymis").Column).FormulaR1C1 = .Cells(i, .Cells("cPozymis").Column).Text

                            ' MATCH with 1E+25 returns the position of the last number in the
                            ' column above. OFFSET reads that number and adds 1. For example, if
                            ' the closest number above is 7, this row shows 8. Arguments use
                            ' semicolons as separators.
                            tSheet.Cells(tR, tSheet.Cells("cEilNr").Column).FormulaR1C1 = "=OFFSET(R1C;MATCH(1E+25;R1C:OFFSET(RC;-1;0))-1;0)+1"
                            tSheet.Cells(tR, tSheet.Cells("cKainosKodas").Column).FormulaR1C1 = .Cells(i, .Cells("cKainosKodas").Column).Text
                            tSheet.Cells(tR, tSheet.Cells("cKainosKodas").Column).WrapText = False
                            tSheet.Cells(tR, tSheet.Cells("cKainosKoef").Column).FormulaR1C1 = .Cells(i, .Cells("cKainosKoef").Column).Text
                            tSheet.Cells(tR, tSheet.Cells("cKainosKoef").Column).WrapText = False


                            ' Counts copied items. The sort at the end of the loop runs only when
                            ' at least two were copied.
                            RowIR += 1
                            '*********** Skyriai **********
                        ElseIf Val(strV) >= 1000 And Val(strV) < 2000 And isIncludeNoSections Then
                            ' Section rows get only the name, marker and source row index. They
                            ' have no price or quantity.
                            tR += 1

                            tSheet.Cells(tR, 1).EntireRow.Insert()
                            tSheet.Cells(tR, tSheet.Cells("cPavadinimas").Column).FormulaR1C1 = .Cells(i, .Cells("cPavadinimas").Column).Text
                            tSheet.Cells(tR, tSheet.Cells("cPozymis").Column).FormulaR1C1 = .Cells(i, .Cells("cPozymis").Column).Text
                            ' Stores the source row number in the LastCol column.
                            tSheet.Cells(tR, tSheet.Cells("LastCol").Column).FormulaR1C1 = i


                            If InStr(strV, "-") = 0 Then  ' skyriaus pradžia
                                ' Remembers where this section began so its closing row can sum
                                ' back to it.
                                lastSkyriusRow = tR

                                ' The addresses are built from the source sheet's named columns
                                ' but applied to tSheet. Both sheets must therefore share the same
                                ' column layout.
                                With tSheet.Range(.Cells(tR, .Cells("cEilNr").Column).Address & ":" & .Cells(tR, .Cells("cSuma").Column - 1).Address)
                                    .Font.Bold = True
                                    .HorizontalAlignment = SpreadsheetGear.HAlign.General
                                    .VerticalAlignment = SpreadsheetGear.VAlign.Bottom
                                    With .Borders(SpreadsheetGear.BordersIndex.EdgeBottom)
                                        .Color = Color.Gray
                                        .LineStyle = SpreadsheetGear.LineStyle.Dot
                                        .Weight = SpreadsheetGear.BorderWeight.Thin
                                    End With
                                    ' Adds 10 points to the section header's row height.
                                    .RowHeight += 10
                                End With

                            Else ' skyriaus pabaiga
                                ' The relative SUM spans from the section start to the row just
                                ' above. For example, a start at row 20 and an end at row 25 give
                                ' R[-5]C:R[-1]C, summing rows 20 to 24 of cSuma.
                                tSheet.Cells(tR, tSheet.Cells("cSuma").Column).FormulaR1C1 = "=SUM(R[" & lastSkyriusRow - tR & "]C:R[-1]C)"

                                tSheet.Cells(tR, tSheet.Cells("cSuma").Column).NumberFormat = "0,00"
                                ' Passing True makes SetVisuals skip the start and end rows and
                                ' style only the items between them.
                                SetVisuals(lastSkyriusRow, tR, True)
                                With tSheet.Range(.Cells(tR, .Cells("cEilNr").Column).Address & ":" & .Cells(tR, .Cells("cSuma").Column - 1).Address)
                                    .Font.Bold = True
                                    .HorizontalAlignment = SpreadsheetGear.HAlign.General
                                    With .Borders(SpreadsheetGear.BordersIndex.EdgeTop)
                                        .Color = Color.Gray
                                        .LineStyle = SpreadsheetGear.LineStyle.Dot
                                        .Weight = SpreadsheetGear.BorderWeight.Thin
                                    End With
                                    .EntireRow.AutoFit()

                                End With

                                ' A single-cell range: the column just left of cSuma on the
                                ' section-end row gets a dotted border on every side.
                                With tSheet.Range(.Cells(tR, .Cells("cSuma").Column - 1).Address & ":" & .Cells(tR, .Cells("cSuma").Column - 1).Address)
                                    With .Borders
                                        .Color = Color.Gray
                                        .LineStyle = SpreadsheetGear.LineStyle.Dot
                                        .Weight = SpreadsheetGear.BorderWeight.Thin
                                    End With

                                    .EntireRow.AutoFit()
                                End With
                            End If
                        End If
                    Next i


                    '************** VISUAL setting
                    If tR > tSheet.Cells("cPavadinimas").Row Then
                        ' Runs only if at least one row was inserted, and styles the whole
                        ' collected block as ordinary rows.
                        SetVisuals(tSheet.Cells("cPozymis").Row + 1, tR, False)
                    End If

                    ' Set borders

                    With tSheet.Range(.Cells(tR, .Cells("cEilNr").Column).Address & ":" & .Cells(tR, .Cells("cSuma").Column - 1).Address)
                        ' Draws the closing line under the last collected row. The sorting handler
                        ' redraws it after reordering.
                        With .Borders(SpreadsheetGear.BordersIndex.EdgeBottom)
                            .Color = Color.Black

                            .LineStyle = SpreadsheetGear.LineStyle.Dot
                            .Weight = SpreadsheetGear.BorderWeight.Thin
                        End With
                    End With

                    ' When the checkKainosSumos item's Tag is 0, clears the columns just left of
                    ' cSuma and just left of cKaina over all collected rows.
                    If checkKainosSumos.Tag = 0 Then
                        With tSheet.Range(.Cells(tSheet.Cells("cPozymis").Row + 1, .Cells("cSuma").Column - 1).Address & ":" & .Cells(tR, .Cells("cSuma").Column - 1).Address)
                            .ClearContents()
                        End With

                        With tSheet.Range(.Cells(tSheet.Cells("cPozymis").Row + 1, .Cells("cKaina").Column - 1).Address & ":" & .Cells(tR, .Cells("cKaina").Column - 1).Address)
                            .ClearContents()
                        End With
                    End If
                    ' When the checkKodas item's Tag is 0, clears the code column below the cKodas
                    ' header down to the last collected row.
                    If checkKodas.Tag = 0 Then
                        With tSheet.Range(.Cells(tSheet.Cells("cKodas").Row + 1, .Cells("cKodas").Column).Address & ":" & .Cells(tR, .Cells("cKodas").Column).Address)
                            .ClearContents()
                        End With

                    End If

                    ' Merges equal items and sorts, but only for two or more copied items. The
                    ' Finally block clicks bRusiuoti again.
                    If sort_equal_thingie And RowIR > 1 Then
                        SumEquals()
                        bRusiuoti.PerformClick()
                    End If
                End If

                ' Each marker from "4000-02" to "4000-04" locates a source row whose value
                ' replaces a whole-cell placeholder in tSheet. If a marker is missing, Find
                ' returns Nothing and reading .Row throws, which lands in the Catch.
                Dim medziagosRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-02", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, True).Row
                tSheet.UsedRange.Replace("@PMedV", CStr(.Cells(medziagosRow, .Cells("cMedziagos").Column).Value), SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, False)
                Dim mechanizmaiRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-03", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, True).Row
                tSheet.UsedRange.Replace("@PMechV", CStr(.Cells(mechanizmaiRow, .Cells("cMechanizmai").Column).Value), SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, False)
                Dim darbasRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-04", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, True).Row
                tSheet.UsedRange.Replace("@PDarbV", CStr(.Cells(darbasRow, .Cells("cDarbas").Column).Value), SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, False)
                ' Partial matching lets "@KainuLygis" sit inside longer text. The value comes from
                ' the top-left cell of the KainuLygis range.
                tSheet.UsedRange.Replace("@KainuLygis", CStr(.Cells("KainuLygis").Cells(0, 0).Value), SpreadsheetGear.LookAt.Part, SpreadsheetGear.SearchOrder.ByColumns, False)
            End With

        Catch ex As Exception
            ' ErrIR shows the last source row reached in the loop, even when the failure happened
            ' after it.
            MsgBox("Klaida renkant duomenis į žiniaraštį (" & ErrIR & "eilutėje): " & ex.Message)
        Finally
            ' Runs on success and after the Catch alike, so the locks are always released and
            ' DocumentReady returns to True.
            tSheet.WorkbookSet.ReleaseLock()
            frmDOC.WorkbookView1.ReleaseLock()
            DocumentReady = True
            ' Sorts again whenever the flag is set, even after an error.
            If sort_equal_thingie Then
                bRusiuoti.PerformClick()
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Kreipties į mygtuką kurio teks0asis yra pozicija stulpelyje, kuri suteikia reikšmę dmSort. Taip pat pagal tekstą nustatoma viršunėje surikiavimo reikšmė. Po surikiavimo išlaikoma brūkšninė juostelė po visu sąrašu
    ''' </summary>
    Private Sub bRusiuoti_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bcheckPagalVerte.ItemClick, bcheckPagalKaina.ItemClick, bcheckPagalKoda.ItemClick, bcheckPagalPavadinima.ItemClick, bRusiuoti.ItemClick, bcheckPagalEilNr.ItemClick
        ' These are column offsets within the sorted range, which starts at the cEilNr column, not
        ' worksheet column numbers.
        Dim SortColumn1, SortColumn2 As Integer
        Dim SortOrder, SortOrder2 As SpreadsheetGear.SortOrder
        ' The secondary key sorts descending unless the "by order" item (Tag 4) is chosen.
        SortOrder2 = SpreadsheetGear.SortOrder.Descending

        ' The clicked item's Tag picks the keys. An unmatched Tag leaves both key columns at 0.
        Select Case e.Item.Tag
            Case 0 'pagal pavadinimą
                SortColumn1 = 6
                SortColumn2 = 4
                SortOrder = SpreadsheetGear.SortOrder.Descending
            Case 1 'Pagal nr
                SortColumn1 = 4
                SortColumn2 = 6
                SortOrder = SpreadsheetGear.SortOrder.Descending
            Case 2 'Pagal kainą
                SortColumn1 = 2
                SortColumn2 = 6
                SortOrder = SpreadsheetGear.SortOrder.Ascending
            Case 3 'Pagal kodą
                SortColumn1 = 1
                SortColumn2 = 6
                SortOrder = SpreadsheetGear.SortOrder.Ascending
            Case 4 'Pagal eilę
                SortColumn1 = 14
                SortColumn2 = 2
                SortOrder = SpreadsheetGear.SortOrder.Ascending
                SortOrder2 = SpreadsheetGear.SortOrder.Ascending
        End Select
        ' The main sort button takes the caption of whichever item was clicked.
        bRusiuoti.Caption = e.Item.Caption

        ' Unchecks four of the choice items. bcheckPagalEilNr is not reset here.
        bcheckPagalVerte.Checked = False
        bcheckPagalKaina.Checked = False
        bcheckPagalKoda.Checked = False
        bcheckPagalPavadinima.Checked = False
        Dim LastRowIR As Long
        Dim lastSkyrius As Long

        ' The lock is released in the outer Finally, which also runs on the Exit Sub below.
        WorkbookView1.GetLock()
        Try

        With WorkbookView1.ActiveWorksheet

            Try
                ' The last item row is the one above the "4000-01" marker. If the marker is
                ' missing, the message is shown and the handler stops.
                LastRowIR = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByColumns, SpreadsheetGear.SearchDirection.Next, True).Row - 1

            Catch ex As Exception
                MsgBox("Klaida rūšiuojant išrankas: " & ex.Message, MsgBoxStyle.Critical, "Dėmesio!")
                Exit Sub
            End Try
            Dim strV As String = ""
            ' With sections turned off, the whole list sorts as one block. Otherwise only the rows
            ' inside each section move, so start and end rows stay in place.
            If checkSkyriai.Tag = 0 Then
                SetSorting(.Cells("cPozymis").Row + 1, LastRowIR, SortColumn1, SortColumn2, SortOrder, False, SortOrder2)
            Else
                For i = .Cells("cPozymis").Row + 1 To LastRowIR
                    strV = .Cells(i, .Cells("cPozymis").Column).Text

                    If Val(strV) >= 1000 And Val(strV) < 2000 Then
                        If InStr(strV, "-") = 0 Then  ' skyriaus pradžia
                            lastSkyrius = i

                        Else ' skyriaus pabaiga

                            ' Sorts between the remembered start and this end row. For example, a
                            ' start at row 20 and an end at row 25 sort rows 21 to 24.
                            SetSorting(lastSkyrius + 1, i - 1, SortColumn1, SortColumn2, SortOrder, True, SortOrder2)

                        End If
                    End If
                Next i

            End If

            ' Redraws the bottom line on the last item row, this time reaching through cSuma.
            With .Range(.Cells(LastRowIR, .Cells("cEilNr").Column).Address & ":" & .Cells(LastRowIR, .Cells("cSuma").Column).Address)
                With .Borders(SpreadsheetGear.BordersIndex.EdgeBottom)
                    .Color = Color.Black

                    .LineStyle = SpreadsheetGear.LineStyle.Dot
                    .Weight = SpreadsheetGear.BorderWeight.Thin
                End With
            End With
        End With
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Sorts the rows FromRow to ToRow across the columns from cEilNr to LastCol by two keys, then
    ''' re-formats them through SetVisuals.
    ''' </summary>
    Public Sub SetSorting(ByVal FromRow As Long, ByVal ToRow As Long, ByVal SortColumn1 As Integer, ByVal SortColumn2 As Integer, ByVal SortOrder As SpreadsheetGear.SortOrder, ByVal IsSkyrius As Boolean, Optional ByVal SortOrder2 As SpreadsheetGear.SortOrder = SpreadsheetGear.SortOrder.Descending)


        Dim key1, key2 As SpreadsheetGear.SortKey
        ' Both branches reduce to ToRow - FromRow > 0, so at least two rows are needed. For
        ' example, rows 10 to 11 are sorted.
        If ((ToRow - FromRow) > 0 And IsSkyrius) Or ((ToRow - FromRow) > 0 And IsSkyrius = False) Then
            With WorkbookView1.ActiveWorksheet
                With .Range(.Cells(FromRow, .Cells("cEilNr").Column).Address & ":" & .Cells(ToRow, .Cells("LastCol").Column).Address)

                    ' TextAsNumbers makes numeric text sort by value, so "10" comes after "9".
                    key1 = New SpreadsheetGear.SortKey(SortColumn1, SortOrder, SpreadsheetGear.SortDataOption.TextAsNumbers)
                    key2 = New SpreadsheetGear.SortKey(SortColumn2, SortOrder2, SpreadsheetGear.SortDataOption.TextAsNumbers)

                    ' False here is the case-sensitivity flag, so text keys compare without regard
                    ' to case.
                    .Sort(SpreadsheetGear.SortOrientation.Rows, False, key1, key2)

                    ' With IsSkyrius True, SetVisuals trims one more row at each end of the rows
                    ' just sorted and skips ranges that are too short.
                    SetVisuals(FromRow, ToRow, IsSkyrius)
                End With

            End With

        End If


    End Sub

    ''' <summary>
    ''' Sorts the same column span by four ascending keys. It has no row-count guard and does no
    ''' re-formatting.
    ''' </summary>
    Public Sub SetSorting4COL(ByVal FromRow As Long, ByVal ToRow As Long, ByVal SortColumn1 As Integer, ByVal SortColumn2 As Integer, ByVal SortColumn3 As Integer, ByVal SortColumn4 As Integer)

        Dim key1, key2, key3, key4 As SpreadsheetGear.SortKey

        With WorkbookView1.ActiveWorksheet
            With .Range(.Cells(FromRow, .Cells("cEilNr").Column).Address & ":" & .Cells(ToRow, .Cells("LastCol").Column).Address)

                key1 = New SpreadsheetGear.SortKey(SortColumn1, SpreadsheetGear.SortOrder.Ascending, SpreadsheetGear.SortDataOption.TextAsNumbers)
                key2 = New SpreadsheetGear.SortKey(SortColumn2, SpreadsheetGear.SortOrder.Ascending, SpreadsheetGear.SortDataOption.TextAsNumbers)
                key3 = New SpreadsheetGear.SortKey(SortColumn3, SpreadsheetGear.SortOrder.Ascending, SpreadsheetGear.SortDataOption.TextAsNumbers)
                key4 = New SpreadsheetGear.SortKey(SortColumn4, SpreadsheetGear.SortOrder.Ascending, SpreadsheetGear.SortDataOption.TextAsNumbers)

                ' The second argument is matchCase, so every row of the range is sorted, the first too.
                .Sort(SpreadsheetGear.SortOrientation.Rows, True, key1, key2, key3, key4)

            End With

        End With

    End Sub

    Public Sub SetVisuals(ByVal FromRow As Long, ByVal ToRow As Long, ByVal IsSkyrius As Boolean)
        ' Works on copies so the trimming below leaves the caller's arguments unchanged.
        Dim lTo As Long = ToRow
        Dim lFrom As Long = FromRow

        If IsSkyrius Then
            ' For a section, the first and last rows are its header and footer and are left alone.
            ' If the two are at most one row apart, nothing lies between them. For example, 20 to
            ' 25 styles rows 21 to 24, and 20 to 21 exits.
            If (lTo - lFrom) <= 1 Then
                Exit Sub
            Else
                lTo = lTo - 1
                lFrom = lFrom + 1
            End If
        End If
        With WorkbookView1.ActiveWorksheet
            ' Resets the font and draws light dotted inner and outer borders from cEilNr through
            ' cSuma.
            With .Range(.Cells(lFrom, .Cells("cEilNr").Column).Address & ":" & .Cells(lTo, .Cells("cSuma").Column).Address)
                'Šriftas
                .Font.Bold = False
                .HorizontalAlignment = SpreadsheetGear.HAlign.General
                With .Borders(SpreadsheetGear.BordersIndex.InsideVertical)
                    .Color = Color.LightGray
                    .LineStyle = SpreadsheetGear.LineStyle.Dot
                    .Weight = SpreadsheetGear.BorderWeight.Thin
                End With

                With .Borders(SpreadsheetGear.BordersIndex.InsideHorizontal)
                    .Color = Color.LightGray
                    .LineStyle = SpreadsheetGear.LineStyle.Dot
                    .Weight = SpreadsheetGear.BorderWeight.Thin
                End With

                'Kraštinės spalvos
                With .Borders(SpreadsheetGear.BordersIndex.EdgeLeft)
                    .Color = Color.LightGray
                    .LineStyle = SpreadsheetGear.LineStyle.Dot
                    .Weight = SpreadsheetGear.BorderWeight.Thin
                End With

                With .Borders(SpreadsheetGear.BordersIndex.EdgeRight)
                    .Color = Color.LightGray
                    .LineStyle = SpreadsheetGear.LineStyle.Dot
                    .Weight = SpreadsheetGear.BorderWeight.Thin
                End With


                ' Row heights are refitted after the formatting change.
                .EntireRow.AutoFit()
            End With

            ' Runs after the general alignment above, so this override wins for the code column.
            With .Range(.Cells(lFrom, .Cells("cKodas").Column).Address & ":" & .Cells(lTo, .Cells("cKodas").Column).Address)
                'Tik kodo tekstas lygiuojamas į kairę
                .HorizontalAlignment = SpreadsheetGear.HAlign.Left

            End With
            ' Row numbers are centred, overriding the general alignment set earlier.
            With .Range(.Cells(lFrom, .Cells("cEilNr").Column).Address & ":" & .Cells(lTo, .Cells("cEilNr").Column).Address)
                .HorizontalAlignment = SpreadsheetGear.HAlign.Center

            End With
        End With

    End Sub

    Private Sub bSpausdinti_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSpausdinti.ItemClick
        ' The lock is held while the modal preview is open and is released only after it closes.
        WorkbookView1.GetLock()
        Try
        ' Create a new workbook print document.
        Using document As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = CreatePrintDocument(WorkbookView1.ActiveWorkbook)
            ' Open a print preview dialog.
            With PrintPreview
                ' The view is handed to the preview along with the print document.
                .Workbook_Document = WorkbookView1
                ' Assign the print document to the preview dialog.
                .Document = document
                ' Show the dialog.
                .ShowDialog(Me)
            End With
        End Using

        Finally
            WorkbookView1.ReleaseLock()
        End Try

    End Sub

    ''' <summary>
    ''' Builds a print document that holds a single printable: the range named by the active sheet's
    ''' PrintArea setting.
    ''' </summary>
    Public Function CreatePrintDocument(ByVal workbook As SpreadsheetGear.IWorkbook) As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument

        ' Create the object that represents the printable selection.
        Dim printables As New List(Of SpreadsheetGear.IPrintable)
        ' Create the object that represents the contents of the page.
        Dim print_range As SpreadsheetGear.IRange = workbook.ActiveWorksheet.Range(workbook.ActiveWorksheet.PageSetup.PrintArea)
        ' The list holds just this one range, so only the active sheet's print area is printed.
        printables.Add(print_range)
        Return New SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(printables)
    End Function

End Class
