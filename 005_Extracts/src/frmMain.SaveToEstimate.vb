' Reconciles rows on this form's worksheet with the worksheet held by frmDOC's WorkbookView1.
' SumEquals merges neighbouring rows that share name, code, unit and price. It first hands either
' the whole row block or each section's rows to SetSorting4COL, depending on checkSkyriai.Tag.
' bISamata_ItemClick and SaveToEstimateAll walk this sheet from the row under the cPozymis cell to
' the row above "4000-01". For rows whose cPozymis is below 100 and whose column 18 holds "x",
' they either print a pipe-separated line or call SaveToEstimate, which rewrites every matching
' row in frmDOC's sheet. SaveToEstimate takes frmDOC's lock and leaves it held; its callers save
' that workbook and then call ReleaseLock.
Imports SpreadsheetGear
Imports System.Collections.ObjectModel

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Root folder that SaveToManyEstimates searches for subfolders; it must be set before that
    ''' method runs.
    ''' </summary>
    Public EstimateToLoad$

    ''' <summary>
    ''' Works under this view's lock for the whole pass, so the reads, sorts and row deletions form
    ''' one unit.
    ''' </summary>
    Sub SumEquals()
        ' suskliauda 2 eilutes kurios yra panasios: pavadinimas, kodas ir mato vnt.
        Me.WorkbookView1.GetLock()
        With Me.WorkbookView1.ActiveWorksheet
            ' Searches formulas downward from the cPozymis cell for a whole, case-sensitive
            ' "4000-01" and takes the row above it. For example, with cPozymis on row 5 and the
            ' marker on row 40, the data rows are 6 to 39.
            Dim lLR& = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find("4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row - 1
            ' With Tag 0 the whole block goes to SetSorting4COL at once; otherwise only the rows
            ' inside each section go, one section at a time.
            If Me.checkSkyriai.Tag = 0 Then 'ar atskyrinėt pagal funk ir dažn ziūrejimas
                ' The guard skips the call when no data row lies between the header and the
                ' marker.
                If lLR > .Cells("cPozymis").Row Then SetSorting4COL(.Cells("cPozymis").Row + 1, lLR, 1, 2, 3, 4)
            Else


                Dim i, start As Long
                Dim tfd$ = ""
                start = 0
                For i = .Cells("cPozymis").Row + 1 To lLR
                    tfd = .Cells(i, .Cells("cPozymis").Column).Text
                    ''pagal razdelius
                    If Val(tfd) >= 1000 And Val(tfd) < 2000 Then
                        ' A 1000–1999 value without "-" opens a section and one with "-" closes
                        ' it, so the rows between, if any, are sorted on their own.
                        If (InStr(tfd, "-") = 0) Then
                            ' Remembers the opener so that the next closer knows where its block
                            ' begins. For example, an opener on row 10 and a closer on row 15 pass
                            ' rows 11 to 14; a closer on row 11 passes nothing.
                            start = i
                        ElseIf i > start + 1 Then
                            SetSorting4COL(start + 1, i - 1, 1, 2, 3, 4)
                        End If
                    End If
                Next i
            End If
            Dim j As Long
            ' Walks bottom-up, so deleting row j+1 only shifts rows already visited. A run of
            ' three equal rows therefore collapses into one: the lowest pair merges first, then
            ' the next pair up.
            For j = lLR - 1 To .Cells("cPozymis").Row + 1 Step -1
                ' Name, code and unit are compared by displayed text, but price is compared by
                ' value, so two prices that display the same yet differ beyond the shown digits do
                ' not merge.
                If .Cells(j, .Cells("cPavadinimas").Column).Text = .Cells(j + 1, .Cells("cPavadinimas").Column).Text And .Cells(j, .Cells("cKodas").Column).Text = .Cells(j + 1, .Cells("cKodas").Column).Text And .Cells(j, .Cells("cMatoVnt").Column).Text = .Cells(j + 1, .Cells("cMatoVnt").Column).Text And .Cells(j, .Cells("cKaina").Column).Value = .Cells(j + 1, .Cells("cKaina").Column).Value Then
                    ' ar supildo tokio kodo sąm. kainos: 26,81, 26,81
                    'kad kiekiai sudetu, is virsaus nesun‚/ne, kad tik kas nors ateity nepez‚!!!
                    .Cells(j, .Cells("cKiekis").Column).Value = .Cells(j, .Cells("cKiekis").Column).Value + .Cells(j + 1, .Cells("cKiekis").Column).Value ' 2 laukai sudedam
                    ' The old quantity and old sum are also added, so the totals of the merged row
                    ' equal those of the two rows combined; the upper row's other cells stay as
                    ' they were.
                    .Cells(j, .Cells("cKiekis_old").Column).Value = .Cells(j, .Cells("cKiekis_old").Column).Value + .Cells(j + 1, .Cells("cKiekis_old").Column).Value ' 2 laukai sudedam
                    .Cells(j, .Cells("cSuma_old").Column).Value = .Cells(j, .Cells("cSuma_old").Column).Value + .Cells(j + 1, .Cells("cSuma_old").Column).Value ' 2 laukai sudedam
                    ' The lower row is removed after its amounts have been added into row j.
                    .Cells(j + 1, 1).EntireRow.Delete(SpreadsheetGear.DeleteShiftDirection.Up)
                End If
            Next j
        End With
        ' Must pair with the GetLock above, or the view stays locked.
        Me.WorkbookView1.ReleaseLock()
    End Sub


    ''' <summary>
    ''' What this does depends on EstimateToSave. When it is empty, each qualifying row is printed
    ''' to the console as one pipe-separated entry. When it is not empty, each such row is pushed
    ''' into frmDOC's sheet and that workbook is saved. The form closes in both cases.
    ''' </summary>
    Private Sub bISamata_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bISamata.ItemClick
        'issaugo samata
        Dim pozymis$ = ""


        ' Rebuilt for each qualifying row; its fields are filled in a fixed order below.
        Dim sqliteentry$ = ""

        ' Counts section openers seen so far; it stays 0 unless checkSkyriai.Tag is 1.
        Dim cSkNr% = 0

        ' Held across the loop, because SaveToEstimate also reads this view's cells for row i.
        Me.WorkbookView1.GetLock()

        With Me.WorkbookView1.ActiveWorksheet

            Console.WriteLine("MoveToTop")
            ' Finds the last data row in the same way as SumEquals.
            Dim lLR& = .Range(.Cells("cPozymis").Address & ":" & _
                          .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find( _
                            "4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, _
                            SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row - 1

            If Me.checkSkyriai.Tag = 0 Then
                Console.WriteLine("NoSections")
            End If
            For i As Long = .Cells("cPozymis").Row + 1 To lLR
                pozymis = .Cells(i, .Cells("cPozymis").Column).Text
                ' An opener counts only when sections are on. For example, the texts "1000",
                ' "1000-1" and "1100" raise cSkNr to 1 and then to 2, because Val reads "1000-1"
                ' as 1000 but the "-" excludes it.
                If Val(pozymis) >= 1000 And Val(pozymis) < 2000 And InStr(pozymis, "-") = 0 And Me.checkSkyriai.Tag = 1 Then
                    'contains section only
                    If EstimateToSave = "" Then
                        Console.WriteLine("MoveNextSection")
                    Else
                        cSkNr += 1
                    End If

                ElseIf Val(pozymis) < 100 And .Cells(i, 18).Text = "x" Then
                    'only idividual rows
                    If EstimateToSave = "" Then
                        ' The entry holds 11 "|"-separated fields after the "R" tag. fixpav strips
                        ' line breaks from the names, so each entry stays on one console line.
                        sqliteentry = "R|" & fixpav(.Cells(i, .Cells("cPavadinimas").Column).Formula) & "|"
                        ' checkKodas.Tag 0 takes the old code; Tag 1 takes the current one.
                        ' checkKainosSumos.Tag makes the same choice for the price two lines
                        ' below.
                        sqliteentry &= .Cells(i, .Cells(IIf(checkKodas.Tag = 0, "cKodas_old", "cKodas")).Column).Formula & "|"
                        sqliteentry &= .Cells(i, .Cells("cMatoVnt").Column).Formula & "|"
                        sqliteentry &= .Cells(i, .Cells(IIf(checkKainosSumos.Tag = 0, "cKaina_old", "cKaina")).Column).Formula & "|"
                        sqliteentry &= .Cells(i, .Cells("cKiekis").Column).Formula & "|"
                        sqliteentry &= fixpav(.Cells(i, .Cells("cPavadinimas_old").Column).Formula) & "|"
                        sqliteentry &= .Cells(i, .Cells("cKodas_old").Column).Formula & "|"
                        sqliteentry &= .Cells(i, .Cells("cMatoVnt_old").Column).Formula & "|"
                        sqliteentry &= .Cells(i, .Cells("cKaina_old").Column).Formula & "|"
                        sqliteentry &= .Cells(i, .Cells("cKiekis_old").Column).Formula & "|"
                        ' This last field uses Value, while the others use Formula.
                        sqliteentry &= .Cells(i, .Cells("cPozymis").Column).Value
                        Console.WriteLine(sqliteentry)

                    Else
                        ' Rows above the first section opener pass cSkNr 0, so they are matched
                        ' across the whole of frmDOC's sheet even with sections on.
                        SaveToEstimate(i, cSkNr)
                    End If


                End If
            Next i
            Console.WriteLine("TheEnd")
        End With
        Me.WorkbookView1.ReleaseLock()

        ' Releases the frmDOC lock that SaveToEstimate leaves held, and only in the mode that
        ' calls it.
        If EstimateToSave <> "" Then

            frmDOC.WorkbookView1.ActiveWorkbook.Save()
            frmDOC.WorkbookView1.ReleaseLock()

        End If

        Me.Close()
    End Sub




    ''' <summary>
    ''' Turns line feeds into spaces and drops carriage returns; for example, "a" &amp; vbCrLf &amp;
    ''' "b" becomes "a b".
    ''' </summary>
    Function fixpav(ByVal s As String) As String
        Dim str As String
        str = Replace(s, Chr(10), " ")
        Return Replace(str, Chr(13), "")
    End Function


    ''' <summary>
    ''' Pushes every qualifying row into frmDOC's sheet with section 0, so checkSkyriai is ignored.
    ''' It then saves that workbook and releases frmDOC's lock. This view's lock is held until the
    ''' very end.
    ''' </summary>
    Sub SaveToEstimateAll()

        Dim pozymis$ = ""


        Me.WorkbookView1.GetLock()
        With Me.WorkbookView1.ActiveWorksheet
            Dim lLR& = .Range(.Cells("cPozymis").Address & ":" & _
                  .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address).Find( _
                    "4000-01", .Cells("cPozymis"), SpreadsheetGear.FindLookIn.Formulas, _
                    SpreadsheetGear.LookAt.Whole, SpreadsheetGear.SearchOrder.ByRows, SpreadsheetGear.SearchDirection.Next, True).Row - 1
            For i As Long = .Cells("cPozymis").Row + 1 To lLR
                pozymis = .Cells(i, .Cells("cPozymis").Column).Text
                'only idividual rows
                If Val(pozymis) < 100 And .Cells(i, 18).Text = "x" Then
                    SaveToEstimate(i, 0)
                End If
            Next i
        End With

        ' Takes the lock again before saving and then releases it, which closes out the lock that
        ' SaveToEstimate left held.
        With frmDOC.WorkbookView1

            .GetLock()

            .ActiveWorkbook.Save()
            .ReleaseLock()

        End With

        Me.WorkbookView1.ReleaseLock()

    End Sub
    ''' <summary>
    ''' With ExtractWhat "O", it looks for samata.xls directly in each matching folder under
    ''' EstimateToLoad. With "K", it looks one level deeper, inside matching subfolders. Any other
    ''' value only closes the form.
    ''' </summary>
    Sub SaveToManyEstimates(ByVal sender As Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs)
        If ExtractWhat = "O" Then

            ' Lists only the first level of folders whose names fit the wildcard pattern.
            Dim NOB As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(Me.EstimateToLoad, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
            If NOB.Count > 0 Then
                For Each entry As String In NOB 'obj folder cycle

                    If FileIO.FileSystem.FileExists(entry & "\samata.xls") Then

                        With frmDOC
                            .WorkbookView1.GetLock()

                            ' Closing first means the set holds only this samata.xls when
                            ' SaveToEstimateAll writes and saves.
                            .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                            .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(entry & "\samata.xls")
                            .WorkbookView1.ReleaseLock()
                        End With

                        ' DocumentReady is False exactly while SaveToEstimateAll runs on this
                        ' file.
                        DocumentReady = False

                        SaveToEstimateAll()

                        DocumentReady = True


                    End If


                Next

            End If


        ElseIf ExtractWhat = "K" Then

            Dim NOB As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(Me.EstimateToLoad, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
            If NOB.Count > 0 Then
                For Each entry As String In NOB 'obj folder cycle


                    ' Applies the same pattern to the folders inside each first-level folder.
                    Dim NJG As ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(entry, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?") 'jobs cycle
                    If NJG.Count > 0 Then
                        For Each entry2 As String In NJG

                            If FileIO.FileSystem.FileExists(entry2 & "\samata.xls") Then

                                With frmDOC

                                    .WorkbookView1.GetLock()
                                    .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                                    .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(entry2 & "\samata.xls")
                                    .WorkbookView1.ReleaseLock()
                                End With


                                DocumentReady = False


                                SaveToEstimateAll()

                                DocumentReady = True


                            End If


                        Next
                    End If
                Next

            End If

        End If
        Me.Close()
    End Sub
    ''' <summary>
    ''' reseil is a row on this form's sheet. The method finds the rows in frmDOC's sheet whose
    ''' cPozymis, code, name, unit and price match that row's old values, then writes the new values
    ''' into them and colours them red. sknr 0 searches from the header down; any other value
    ''' searches only inside the sknr-th section. frmDOC's lock is taken here and left held for the
    ''' caller.
    ''' </summary>
    Sub SaveToEstimate(ByVal reseil As Long, ByVal sknr As Integer)
        'issaugo samata
        Dim pozymis$ = ""

        Dim cSkNr% = 0

        frmDOC.WorkbookView1.GetLock()

        With frmDOC.WorkbookView1.ActiveWorksheet

            If sknr = 0 Then 'if whole estimate
                ' The loop stops 3 short of UsedRange.RowCount, unless the "4000-01" row ends it
                ' first.
                For i As Integer = .Cells("cPozymis").Row + 1 To .UsedRange.RowCount - 3 'note to add rows here - 10

                    ' Every matching row is updated, not just the first. Prices are rounded to 7
                    ' decimals after MyCDbl, so tiny floating differences still match.
                    If .Cells(i, .Cells("cPozymis").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text And _
                        .Cells(i, .Cells("cKodas").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cKodas_old").Column).Text And _
                        .Cells(i, .Cells("cPavadinimas").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas_old").Column).Text And _
                        .Cells(i, .Cells("cMatoVnt").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt_old").Column).Text And _
                        Math.Round(MyCDbl(.Cells(i, .Cells("cKaina").Column).Value), 7) = Math.Round(MyCDbl(Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cKaina_old").Column).Text), 7) And _
                        .Cells(i, .Cells("cPozymis").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text Then

                        .Cells(i, .Cells("cKodas").Column).Value = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells(IIf(checkKodas.Tag = 0, "cKodas_old", "cKodas")).Column).Text
                        .Cells(i, .Cells("cPavadinimas").Column).FormulaR1C1 = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                        .Cells(i, .Cells("cMatoVnt").Column).FormulaR1C1 = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Text
                        ' The new base price is the old base times the ratio of the chosen price
                        ' to the old price. For example, with an old base of 10, cKaina_old 20 and
                        ' cKaina 25 under checkKainosSumos.Tag 1, the result is 10 × 25 / 20 =
                        ' 12.5. Under Tag 0 the ratio is 1, so the base stays 10.
                        .Cells(i, .Cells("cBazineKaina").Column).FormulaR1C1 = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cKainaBazine_old").Column).Value * (Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells(IIf(checkKainosSumos.Tag = 0, "cKaina_old", "cKaina")).Column).Value / Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cKaina_old").Column).Value) 'remove old K and add new
                        ' The red font marks the rows that this run changed.
                        .Cells(i, .Cells("cKodas").Column).EntireRow.Font.Color = System.Drawing.Color.Red

                    End If

                    If .Cells(i, .Cells("cPozymis").Column).Text = "4000-01" Then 'no need to futher process, since we reached the next level
                        Exit Sub
                    End If

                Next i
            Else 'by sections third scenario
                ' Section sknr is the sknr-th section start (cPozymis 1000–1999 without "-"),
                ' counted from 1 as bISamata_ItemClick counts them.
                For i As Integer = .Cells("cPozymis").Row + 1 To .UsedRange.RowCount - 3 'note to add rows here - 10
                    ' Counts openers by the same rule as bISamata_ItemClick, so the numbers agree.
                    pozymis = .Cells(i, .Cells("cPozymis").Column).Text
                    If Val(pozymis) >= 1000 And Val(pozymis) < 2000 And InStr(pozymis, "-") = 0 Then 'contains section only
                        cSkNr += 1
                        If cSkNr = sknr Then
                            ' Only the rows after the sknr-th opener are scanned; if there are
                            ' fewer openers than sknr, nothing changes.
                            For j As Integer = i + 1 To .UsedRange.RowCount - 3

                                If .Cells(j, .Cells("cPozymis").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Text And _
                                   .Cells(j, .Cells("cKodas").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cKodas_old").Column).Text And _
                                   .Cells(j, .Cells("cPavadinimas").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas_old").Column).Text And _
                                   .Cells(j, .Cells("cMatoVnt").Column).Text = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt_old").Column).Text And _
                                   Math.Round(MyCDbl(.Cells(j, .Cells("cKaina").Column).Value), 7) = Math.Round(MyCDbl(Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cKaina_old").Column).Text), 7) Then

                                    'summary kiekis  and summuma issikraipo


                                    .Cells(j, .Cells("cKodas").Column).Value = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells(IIf(checkKodas.Tag = 0, "cKodas_old", "cKodas")).Column).Text
                                    .Cells(j, .Cells("cPavadinimas").Column).FormulaR1C1 = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                                    .Cells(j, .Cells("cMatoVnt").Column).FormulaR1C1 = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Text
                                    ' Unlike the whole-sheet branch, this writes the chosen price
                                    ' straight into cKaina and leaves the base price alone.
                                    .Cells(j, .Cells("cKaina").Column).FormulaR1C1 = Me.WorkbookView1.ActiveWorksheet.Cells(reseil, Me.WorkbookView1.ActiveWorksheet.Cells(IIf(checkKainosSumos.Tag = 0, "cKaina_old", "cKaina")).Column).Text
                                    .Cells(j, .Cells("cKodas").Column).EntireRow.Font.Color = System.Drawing.Color.Red
                                End If

                                ' Stops at the next row whose cPozymis value is 1000 or more. That
                                ' row can be a section closer, another opener, or "4000-01", which
                                ' Val reads as 4000.
                                If Val(.Cells(j, .Cells("cPozymis").Column).Text) >= 1000 Then
                                    Exit Sub
                                End If
                            Next j
                        End If
                    End If
                Next i

            End If
        End With
    End Sub

    Private Sub checkKodas_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles checkKodas.ItemClick
        ' Flips Tag between 0 and 1, so Tag must start as one of those two values.
        e.Item.Tag = 1 - e.Item.Tag
        ' Tag 1 shows image 0 and Tag 0 shows image 1.
        e.Item.Glyph = Me.ImageCollectionCheck.Images(1 - CInt(e.Item.Tag))
    End Sub
End Class
