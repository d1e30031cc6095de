' Handlers on the estimate form that restructure the active worksheet row by row, driven by each
' row's cPozymis mark. Blank marks are item rows, marks 1–99 are rows attached to the item above
' them, and marks in the thousands are section and position boundaries; the walking handlers stop
' at "4000-01" or at a mark of 4000 or more. Every handler that edits the sheet takes
' WorkbookView1's lock first and releases it on each exit path. Four of them call
' ChangeMetodics(1) after editing. CreateSection builds a new marked section above "4000-01" for
' the two handlers that move rows into one, and the last handler exports item codes to a file for
' InsertFromDB.exe and reads its answer back through ReSetPositions.
Imports System.IO
Imports SpreadsheetGear

Partial Public Class frmMain

    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

#Region "Functions"
    ''' <summary>
    ''' Builds a 14-digit yyyyMMddHHmmss string; each part gets a leading zero by taking the last
    ''' two characters of "0" plus the number, so month 3 gives "03" and month 11 gives "11".
    ''' </summary>
    Public Function TimeStamp() As String
        Return Year(Now) & Strings.Right("0" & Month(Now), 2) & Strings.Right("0" & Microsoft.VisualBasic.DateAndTime.Day(Now), 2) & _
            Strings.Right("0" & Hour(Now), 2) & Strings.Right("0" & Minute(Now), 2) & Strings.Right("0" & Second(Now), 2)
    End Function
#End Region

    ''' <summary>
    ''' Writes a 3500-marked total row at each section end (a 1xxx mark with a dash) and each
    ''' position end (a 2xxx mark with a dash), summing cSuma and cKiekis of the blank-marked rows
    ''' between. Position totals restart at each 2xxx header while section totals keep running.
    ''' Blank marks give Val 0, so the walk continues until a mark of 4000 or more.
    ''' </summary>
    Private Sub BarButtonItem18_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem18.ItemClick
        ' GetLock sits outside the Try, so the Catch, the normal end and every unit-mismatch exit
        ' each release the lock explicitly.
        WorkbookView1.GetLock()
        Try
        Dim ActiveSheet As IWorksheet = WorkbookView1.ActiveWorksheet
        Dim lRow As Long = ActiveSheet.Cells("cPavadinimas").Row + 1
        Dim sPozymis As String = ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPozymis").Column).Text
        Dim sMatoVntSkyrius As String
        Dim sMatoVnt As String = ""
        Dim iKiekis As Double = 0
        Dim sumSum As Double = 0
        Dim sumMatoVnt As String = ""
        Dim sumSumSkyrius As Double = 0
        Dim sumKiekis As Double = 0
        Dim sMatoVntSum As String
        Dim Scale As Double = 1
        Dim previousPozymis As String = ""
        Dim sSkyriusName As String = ""
        ' Val reads only the leading number, so "1100-01" counts as 1100 and, because it contains
        ' a dash, is handled as a section end.
        While Val(sPozymis) < 4000
            If Val(sPozymis) >= 1000 And Val(sPozymis) < 2000 Then
                If InStr(sPozymis, "-") = 0 Then
                    ' A section header resets the section totals and keeps its cPavadinimas text,
                    ' minus "Skyrius ", as the label for the later total row.
                    sumSumSkyrius = 0
                    sumKiekis = 0
                    sumMatoVnt = ""
                    sSkyriusName = ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPavadinimas").Column).Text
                    sSkyriusName = Replace(sSkyriusName, "Skyrius ", "")
                Else
                    ' If the row directly above the end mark already carries 3500, a total row is
                    ' already there, so this step is skipped rather than adding a second one.
                    If ActiveSheet.Cells(lRow - 1, ActiveSheet.Cells("cPozymis").Column).Text = "3500" Then GoTo skipSkyrButton
                    ActiveSheet.Cells(lRow, 2).Select()
                    ' mInsertComment gets the label and -1 with the end row selected. The totals
                    ' are then written into lRow, and lRow is advanced so the walk resumes past
                    ' the row just filled.
                    mInsertComment(sSkyriusName, -1)
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPavadinimas").Column).MergeArea.UnMerge()
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKiekis").Column).FormulaR1C1 = sumKiekis
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cMatoVnt").Column).FormulaR1C1 = sumMatoVnt
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cSuma").Column).FormulaR1C1 = sumSumSkyrius
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cSuma").Column).NumberFormat = "#0,00"
                    ' The price is a formula dividing the cell two columns right of cKaina by the
                    ' cell directly right of it, so its result follows whatever sits at those
                    ' offsets.
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKaina").Column).FormulaR1C1 = "=RC[2]/RC[1]"
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKaina").Column).NumberFormat = "#0,00"
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPozymis").Column).FormulaR1C1 = "3500"
                    lRow = lRow + 1
                End If
            End If
skipSkyrButton:
            ' Same handling one level down: a 2xxx mark without a dash opens a position and resets
            ' its totals, and one with a dash gets a total row labelled with the position name
            ' indented by two spaces.
            If Val(sPozymis) >= 2000 And Val(sPozymis) < 3000 Then
                If InStr(sPozymis, "-") = 0 Then
                    sumSum = 0
                    iKiekis = 0
                    sMatoVnt = ""
                    previousPozymis = ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPavadinimas").Column).Text
                Else
                    If ActiveSheet.Cells(lRow - 1, ActiveSheet.Cells("cPozymis").Column).Text = "3500" Then GoTo skipPozButton
                    ActiveSheet.Cells(lRow, 2).Select()
                    mInsertComment("  " + previousPozymis, -1)
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPavadinimas").Column).MergeArea.UnMerge()
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKiekis").Column).FormulaR1C1 = iKiekis
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cMatoVnt").Column).FormulaR1C1 = sMatoVnt
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cSuma").Column).FormulaR1C1 = sumSum
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cSuma").Column).NumberFormat = "#0,00"
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKaina").Column).FormulaR1C1 = "=RC[2]/RC[1]"
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKaina").Column).NumberFormat = "#0,00"
                    ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPozymis").Column).FormulaR1C1 = "3500"
                    lRow = lRow + 1
                End If
            End If
skipPozButton:
            ' Item rows add their cSuma to both totals and their cKiekis after converting the
            ' row's unit to the unit first seen in the position.
            If sPozymis = "" Then
                Scale = 1
                sumSum = sumSum + ActiveSheet.Cells(lRow, ActiveSheet.Cells("cSuma").Column).Value
                sumSumSkyrius = sumSumSkyrius + ActiveSheet.Cells(lRow, ActiveSheet.Cells("cSuma").Column).Value
                ' When one unit text contains the other, the leftover text is read as a factor.
                ' For example, position unit "100 m" and row unit "m" leave "100", so Scale =
                ' 1/100 and 250 adds 2.5; position "m" and row "100 m" give Scale = 100, so 3 adds
                ' 300. Any other difference, or a leftover not above 0, shows the mismatch message
                ' with the row, releases the lock and leaves the sheet as far as it got.
                If sMatoVnt <> "" Then
                    sMatoVntSum = Trim(ActiveSheet.Cells(lRow, ActiveSheet.Cells("cMatoVnt").Column).Text)
                    If sMatoVnt <> sMatoVntSum Then
                        If InStr(sMatoVnt, sMatoVntSum) > 0 Then
                            sMatoVntSkyrius = Trim(Replace(sMatoVnt, sMatoVntSum, ""))
                            If Val(sMatoVntSkyrius) > 0 Then Scale = 1 / Val(sMatoVntSkyrius) _
                            Else MsgBox("Nesutampa mato vienetai (" & sMatoVntSum & " - " & sMatoVnt & ") eilutėje " & lRow & "!", vbCritical, "Dėmesio!") : WorkbookView1.ReleaseLock() : Exit Sub
                        ElseIf InStr(sMatoVntSum, sMatoVnt) > 0 Then
                            sMatoVntSkyrius = Trim(Replace(sMatoVntSum, sMatoVnt, ""))
                            If Val(sMatoVntSkyrius) > 0 Then Scale = Val(sMatoVntSkyrius) _
                            Else MsgBox("Nesutampa mato vienetai (" & sMatoVntSum & " - " & sMatoVnt & ") eilutėje " & lRow & "!", vbCritical, "Dėmesio!") : WorkbookView1.ReleaseLock() : Exit Sub
                        Else
                            MsgBox("Nesutampa mato vienetai (" & sMatoVntSum & " - " & sMatoVnt & ") eilutėje " & lRow & "!", vbCritical, "Dėmesio!") : WorkbookView1.ReleaseLock() : Exit Sub
                        End If
                    End If

                Else
                    ' The first item row of a position fixes the reference unit for the rest of
                    ' that position.
                    sMatoVnt = ActiveSheet.Cells(lRow, ActiveSheet.Cells("cMatoVnt").Column).Text
                End If
                iKiekis = iKiekis + ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKiekis").Column).Value * Scale
                ' Scale is reset so the section-level conversion starts from 1 instead of reusing
                ' the position factor.
                Scale = 1
                ' The section total repeats the same unit check against the unit first seen in the
                ' section, which can differ from the position's unit when positions use different
                ' units.
                If sumMatoVnt <> "" Then
                    sMatoVntSum = Trim(ActiveSheet.Cells(lRow, ActiveSheet.Cells("cMatoVnt").Column).Text)
                    If sumMatoVnt <> sMatoVntSum Then
                        If InStr(sumMatoVnt, sMatoVntSum) > 0 Then
                            sMatoVntSkyrius = Trim(Replace(sumMatoVnt, sMatoVntSum, ""))
                            If Val(sMatoVntSkyrius) > 0 Then Scale = 1 / Val(sMatoVntSkyrius) _
                            Else MsgBox("Nesutampa mato vienetai (" & sMatoVntSum & " - " & sumMatoVnt & ") eilutėje " & lRow & "!", vbCritical, "Dėmesio!") : WorkbookView1.ReleaseLock() : Exit Sub
                        ElseIf InStr(sMatoVntSum, sumMatoVnt) > 0 Then
                            sMatoVntSkyrius = Trim(Replace(sMatoVntSum, sumMatoVnt, ""))
                            If Val(sMatoVntSkyrius) > 0 Then Scale = Val(sMatoVntSkyrius) _
                            Else MsgBox("Nesutampa mato vienetai (" & sMatoVntSum & " - " & sumMatoVnt & ") eilutėje " & lRow & "!", vbCritical, "Dėmesio!") : WorkbookView1.ReleaseLock() : Exit Sub
                        Else
                            MsgBox("Nesutampa mato vienetai (" & sMatoVntSum & " - " & sumMatoVnt & ") eilutėje " & lRow & "!", vbCritical, "Dėmesio!") : WorkbookView1.ReleaseLock() : Exit Sub
                        End If
                    End If
                Else
                    sumMatoVnt = ActiveSheet.Cells(lRow, ActiveSheet.Cells("cMatoVnt").Column).Text
                End If
                sumKiekis = sumKiekis + ActiveSheet.Cells(lRow, ActiveSheet.Cells("cKiekis").Column).Value * Scale
            End If
            lRow = lRow + 1
            sPozymis = ActiveSheet.Cells(lRow, ActiveSheet.Cells("cPozymis").Column).Text
        End While
        ActiveSheet = Nothing
        Catch ex As Exception
            ' The lock is released before rethrowing, so the caller still sees the error.
            WorkbookView1.ReleaseLock()
            Throw
        End Try
        WorkbookView1.ReleaseLock()
        Exit Sub

    End Sub

    Private Sub BarCheckItem3_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarCheckItem3.CheckedChanged
    End Sub


    ''' <summary>
    ''' Moves each row marked 90–99 into the "Įrengimai" section (mark "1100"), which is created on
    ''' first use above "4000-01". A copy of the last blank-marked row seen before it goes in
    ''' alongside. The walk stops at "4000-01" or at "1100", the mark passed to CreateSection.
    ''' </summary>
    Private Sub bSeparateEquipment_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSeparateEquipment.ItemClick
        Dim eqRow As Long
        ' lastEqRow stays -1 until the section exists; lastMatRow holds the most recent
        ' blank-marked row, whose copy is placed beside each equipment row.
        Dim lastEqRow As Long = -1
        Dim lastMatRow As Long = -1
        Try
            WorkbookView1.GetLock()
            Dim ActiveSheet As IWorksheet = WorkbookView1.ActiveWorksheet
            Dim row As Long = ActiveSheet.Cells("cPozymis").Row + 1
            Dim pozymis As String = ActiveSheet.Cells(row, ActiveSheet.Cells("cPozymis").Column).Text
            While pozymis <> "4000-01" And pozymis <> "1100"
                If Val(pozymis) >= 90 And Val(pozymis) < 100 Then
                    If lastEqRow < 0 Then lastEqRow = CreateSection("Įrengimai", "1100")

                    ' Both inserts go at lastEqRow - 1, below the rows being walked, so row and
                    ' lastMatRow keep their indices. After the second insert, the equipment copy
                    ' sits at lastEqRow and the item copy at lastEqRow - 1.
                    WorkbookView1.ActiveWorksheet.Cells(lastEqRow - 1, 1).EntireRow.Insert()
                    ActiveSheet.Cells(row, 1).EntireRow.Copy(ActiveSheet.Cells(lastEqRow - 1, 1).EntireRow)
                    WorkbookView1.ActiveWorksheet.Cells(lastEqRow - 1, 1).EntireRow.Insert()
                    ActiveSheet.Cells(lastMatRow, 1).EntireRow.Copy(ActiveSheet.Cells(lastEqRow - 1, 1).EntireRow)
                    ' The copied data row takes the name, code and unit of the equipment row
                    ' beneath it, and its quantity as a value, as a formula pointing up from the
                    ' data row would point elsewhere from the copy.
                    ActiveSheet.Cells(lastEqRow - 1, ActiveSheet.Cells("cKiekis").Column).FormulaR1C1 = ActiveSheet.Cells(lastMatRow, ActiveSheet.Cells("cKiekis").Column).Value
                    ActiveSheet.Cells(lastEqRow - 1, ActiveSheet.Cells("cPavadinimas").Column).FormulaR1C1 = ActiveSheet.Cells(lastEqRow, ActiveSheet.Cells("cPavadinimas").Column).Text
                    ActiveSheet.Cells(lastEqRow - 1, ActiveSheet.Cells("cKodas").Column).FormulaR1C1 = ActiveSheet.Cells(lastEqRow, ActiveSheet.Cells("cKodas").Column).Text
                    ActiveSheet.Cells(lastEqRow - 1, ActiveSheet.Cells("cMatoVnt").Column).FormulaR1C1 = ActiveSheet.Cells(lastEqRow, ActiveSheet.Cells("cMatoVnt").Column).Text

                    ' When the equipment row sits directly under an item row and is followed by a
                    ' blank mark or a mark above 100, both rows are deleted; the second Delete at
                    ' row - 1 hits the equipment row that moved up. Otherwise only the equipment
                    ' row is deleted.
                    If ActiveSheet.Cells(row - 1, ActiveSheet.Cells("cPozymis").Column).Text = "" And (Val(ActiveSheet.Cells(row + 1, ActiveSheet.Cells("cPozymis").Column).Text) > 100 Or ActiveSheet.Cells(row + 1, ActiveSheet.Cells("cPozymis").Column).Text = "") Then
                        ActiveSheet.Cells(row - 1, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                        ActiveSheet.Cells(row - 1, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                        ' row steps back past both deleted rows so the +1 below lands on the row
                        ' that moved into their place.
                        row = row - 2
                    Else
                        ActiveSheet.Cells(row, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                        row = row - 1
                        ' Two inserts below and one delete above move the section's rows down by
                        ' one net, so lastEqRow is bumped to stay on the same row. In the branch
                        ' above, the two deletes cancel the two inserts.
                        lastEqRow = lastEqRow + 1
                    End If
                ElseIf pozymis = "" Then
                    lastMatRow = row
                End If
                row = row + 1
                pozymis = ActiveSheet.Cells(row, ActiveSheet.Cells("cPozymis").Column).Text
            End While
            ActiveSheet = Nothing
        Catch ex As Exception
            ' Any error ends the walk with a message; Exit Sub inside Catch still runs Finally, so
            ' ChangeMetodics(1) and ReleaseLock happen either way.
            MsgBox(ex.Message, vbCritical, "Dėmesio!")
            Exit Sub
        Finally
            ChangeMetodics(1)
            WorkbookView1.ReleaseLock()
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' Finds the first whole-value "4000-01" in the cPozymis column, searching after the cPozymis
    ''' cell. It inserts two rows above that match and hands them to SectionStart and SectionEnd
    ''' with the name, the mark and the mark plus "-01". It returns LastRow + 2, and callers insert
    ''' at one less than that. If nothing is found, reading .Row off Nothing throws and the Catch
    ''' returns -1.
    ''' </summary>
    Function CreateSection(ByVal Name As String, ByVal Pozymis As String) As Long
        Try
            Dim LastRow As Long = WorkbookView1.ActiveWorksheet.Cells("cPozymis").EntireColumn.Find("4000-01", WorkbookView1.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, False).Row
            If LastRow > 0 Then
                WorkbookView1.ActiveWorksheet.Cells(LastRow, 1).EntireRow.Insert()
                WorkbookView1.ActiveWorksheet.Cells(LastRow, 1).EntireRow.Insert()
                SectionStart(Name, LastRow + 1, Pozymis)
                SectionEnd(LastRow + 2, LastRow + 1, Pozymis & "-01")
                Return LastRow + 2
            End If
        Catch ex As Exception
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Moves each blank-marked row whose cKodas starts with "PR" and whose cMatoVnt is "prvnt",
    ''' together with the 1–99 rows directly under it, into the "Pagrindinės medžiagos" section
    ''' ("1200"). The walk stops at "4000-01" or "1200".
    ''' </summary>
    Private Sub BarButtonItem19_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem19.ItemClick
        Dim matRow As Long
        Dim lastMatRow As Long = -1
        Dim lastEqRow As Long = -1
        Dim i As Double = 0
        Try
            WorkbookView1.GetLock()
            Dim ActiveSheet As IWorksheet = WorkbookView1.ActiveWorksheet
            Dim row As Long = ActiveSheet.Cells("cPozymis").Row + 1
            Dim pozymis As String = ActiveSheet.Cells(row, ActiveSheet.Cells("cPozymis").Column).Text
            While pozymis <> "4000-01" And pozymis <> "1200"
                If pozymis = "" And Strings.Left(ActiveSheet.Cells(row, ActiveSheet.Cells("cKodas").Column).Text, 2) = "PR" And ActiveSheet.Cells(row, ActiveSheet.Cells("cMatoVnt").Column).Text = "prvnt" Then
                    If lastMatRow < 0 Then lastMatRow = CreateSection("Pagrindinės medžiagos", "1200")
                    ' The quantity is replaced by its current value before copying, so the moved
                    ' row keeps the number it showed in its original place.
                    ActiveSheet.Cells(row, ActiveSheet.Cells("cKiekis").Column).FormulaR1C1 = ActiveSheet.Cells(row, ActiveSheet.Cells("cKiekis").Column).Value

                    ' Each insert at lastMatRow - 1 is paired with deleting the original above it,
                    ' so rows from lastMatRow down end where they started and lastMatRow needs no
                    ' update. The delete also brings the next row up into row.
                    WorkbookView1.ActiveWorksheet.Cells(lastMatRow - 1, 1).EntireRow.Insert()
                    ActiveSheet.Cells(row, 1).EntireRow.Copy(ActiveSheet.Cells(lastMatRow - 1, 1).EntireRow)
                    ActiveSheet.Cells(row, 1).EntireRow.Delete(DeleteShiftDirection.Up)


                    pozymis = ActiveSheet.Cells(row, ActiveSheet.Cells("cPozymis").Column).Text
                    ' Follow-on rows marked 1–99 move one by one in the same way; a blank mark
                    ' gives Val 0 and ends this inner loop.
                    While Val(pozymis) > 0 And Val(pozymis) < 100
                        WorkbookView1.ActiveWorksheet.Cells(lastMatRow - 1, 1).EntireRow.Insert()
                        ActiveSheet.Cells(row, 1).EntireRow.Copy(ActiveSheet.Cells(lastMatRow - 1, 1).EntireRow)
                        ActiveSheet.Cells(row, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                        pozymis = ActiveSheet.Cells(row, ActiveSheet.Cells("cPozymis").Column).Text
                    End While
                    ' row steps back so the +1 below re-reads the row that moved into the PR row's
                    ' place.
                    row = row - 1
                End If
                row = row + 1
                pozymis = ActiveSheet.Cells(row, ActiveSheet.Cells("cPozymis").Column).Text
            End While
            ActiveSheet = Nothing
        Catch ex As Exception
            MsgBox(ex.Message, vbCritical, "Dėmesio!")
            Exit Sub
        Finally
            ChangeMetodics(1)
            WorkbookView1.ReleaseLock()
        End Try
        Exit Sub

    End Sub

#Region "- Ispjovimas"

    ''' <summary>
    ''' Deletes each blank-marked row in the current selection except its top row, going upward from
    ''' the last selected row so each deletion only shifts rows already checked. Errors are
    ''' swallowed, but Finally still calls ChangeMetodics(1) and releases the lock.
    ''' </summary>
    Private Sub BarButtonItem21_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem21.ItemClick
        Try
            WorkbookView1.GetLock()
            Dim ActiveSheet As IWorksheet = WorkbookView1.ActiveWorksheet
            Dim sPozymis As String = ""
            For i = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row + WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.RowCount - 1 To WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row + 1 Step -1
                sPozymis = ActiveSheet.Cells(i, ActiveSheet.Cells("cPozymis").Column).Text
                If sPozymis = "" Then
                    ActiveSheet.Cells(i, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                End If
            Next
            ActiveSheet = Nothing
        Catch ex As Exception
            Exit Sub
        Finally
            ChangeMetodics(1)
            WorkbookView1.ReleaseLock()
        End Try
        Exit Sub

    End Sub

    ''' <summary>
    ''' Duplicates the item row that a selected 1–99 row belongs to, inserting the copy at the
    ''' selected row with "*" appended to its cPavadinimas and cKodas.
    ''' </summary>
    Private Sub BarButtonItem22_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem22.ItemClick
        Try
            WorkbookView1.GetLock()
            Dim ActiveSheet As IWorksheet = WorkbookView1.ActiveWorksheet
            Dim sPozymis As String = ""
            Dim iFormulaRow1, iFormulaRow, iFormulaRow2 As Long
            iFormulaRow1 = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row
            iFormulaRow = iFormulaRow1 - 1
            sPozymis = ActiveSheet.Cells(iFormulaRow, ActiveSheet.Cells("cPozymis").Column).Text
            ' Walks up from the row above the selection to the nearest blank mark. For example,
            ' with the selection at row 10 marked "05", row 9 "03", row 8 "01" and row 7 blank,
            ' iFormulaRow ends at 7.
            While sPozymis <> ""
                iFormulaRow = iFormulaRow - 1
                sPozymis = ActiveSheet.Cells(iFormulaRow, ActiveSheet.Cells("cPozymis").Column).Text
            End While
            sPozymis = ActiveSheet.Cells(iFormulaRow1, ActiveSheet.Cells("cPozymis").Column).Text

            If Val(sPozymis) > 0 And Val(sPozymis) < 100 Then
                ' The copy is made only if the row above the selection is also marked 1–99, so a
                ' selection directly under its item row does nothing.
                If Val(ActiveSheet.Cells(iFormulaRow1 - 1, ActiveSheet.Cells("cPozymis").Column).Text) > 0 And Val(ActiveSheet.Cells(iFormulaRow1 - 1, ActiveSheet.Cells("cPozymis").Column).Text) < 100 Then
                    ActiveSheet.Cells(iFormulaRow1, 1).EntireRow.Insert()
                    ' The insert at iFormulaRow1 is below iFormulaRow, so the source row keeps its
                    ' index for the Copy.
                    ActiveSheet.Cells(iFormulaRow, 1).EntireRow.Copy(ActiveSheet.Cells(iFormulaRow1, 1).EntireRow)
                    ' Appending to .Text and writing the result back stores the displayed text, so
                    ' a formula in either cell becomes a constant ending in "*".
                    ActiveSheet.Cells(iFormulaRow1, ActiveSheet.Cells("cPavadinimas").Column).FormulaR1C1 = ActiveSheet.Cells(iFormulaRow1, ActiveSheet.Cells("cPavadinimas").Column).Text & "*"
                    ActiveSheet.Cells(iFormulaRow1, ActiveSheet.Cells("cKodas").Column).FormulaR1C1 = ActiveSheet.Cells(iFormulaRow1, ActiveSheet.Cells("cKodas").Column).Text & "*"
                End If
            End If

            ActiveSheet = Nothing
        Catch ex As Exception
            Exit Sub
        Finally
            ChangeMetodics(1)
            WorkbookView1.ReleaseLock()
        End Try
        Exit Sub

    End Sub

#End Region

    ''' <summary>
    ''' Exports the currency and item codes to datatoautogeneral.txt in the startup folder and runs
    ''' InsertFromDB.exe on that file. When the process exits, datafromautogeneral.txt from the same
    ''' folder is passed to ReSetPositions.
    ''' </summary>
    Private Sub BarButtonItem7_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem7.ItemClick
        Dim sw As StreamWriter = Nothing
        Dim myProcess As Process
        Dim myProcessStartInfo As ProcessStartInfo
        Dim path As String
        Try
            path = Application.StartupPath
            ' False makes the writer overwrite the file on each run rather than append to it.
            sw = My.Computer.FileSystem.OpenTextFileWriter(path & "\datatoautogeneral.txt", False)
            WorkbookView1.GetLock()
            Dim ActiveSheet As IWorksheet = WorkbookView1.ActiveWorksheet
            ' The first line is the Valiuta_Kodas text and Valiuta_Kursas value joined by "|"; the
            ' same pair starts the process arguments below.
            sw.WriteLine(ActiveSheet.Cells("Valiuta_Kodas").Text & "|" & ActiveSheet.Cells("Valiuta_Kursas").Value)
            Dim row As Long = ActiveSheet.Cells("cPozymis").Row + 1
            If row > 0 Then
                Dim pozymis As String = ""
                ' row only grows, so this test stays true and the loop ends on the "4000-01" mark
                ' or on an error.
                While row > ActiveSheet.Cells("cPozymis").Row
                    Dim catName As String
                    pozymis = ActiveSheet.Cells(row, ActiveSheet.Cells("cPozymis").Column).Text
                    If pozymis = "4000-01" Then Exit While
                    ' A companion header (code "PR…", as InsertFromDB tells it) is not sent: its item's entry
                    ' gives it back as the picker's setting has it.
                    If pozymis = "" And Strings.Left(ActiveSheet.Cells(row, ActiveSheet.Cells("cKodas").Column).Text, 2) <> "PR" Then
                        catName = ActiveSheet.Cells(row, ActiveSheet.Cells("cKodas").Column).Text
                        ' Only the text before the first space of cKodas is sent, so "K1 x" goes
                        ' out as "K1"; a non-empty cKainosKodas is added after "|".
                        catName = Split(catName, " ")(0)
                        If ActiveSheet.Cells(row, ActiveSheet.Cells("cKainosKodas").Column).Text <> "" Then catName = catName & "|" & ActiveSheet.Cells(row, ActiveSheet.Cells("cKainosKodas").Column).Text
                        sw.WriteLine(catName)
                    End If
                    row = row + 1
                End While
            End If
            ActiveSheet = Nothing
            ' The writer is closed before the process starts so the file is complete on disk; the
            ' second Close in Finally then has no further effect.
            sw.Close()
            myProcessStartInfo = New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "InsertFromDB.exe")
            myProcessStartInfo.WindowStyle = ProcessWindowStyle.Normal
            ' The arguments are the currency pair, then "/AUTOG" followed directly by the full
            ' file path with no separator between them.
            myProcessStartInfo.Arguments = WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kodas").Text & "|" & WorkbookView1.ActiveWorksheet.Cells("Valiuta_Kursas").Value & "/AUTOG" & path & IO.Path.DirectorySeparatorChar & "datatoautogeneral.txt"
            myProcessStartInfo.UseShellExecute = False
            myProcessStartInfo.RedirectStandardOutput = True
            myProcessStartInfo.RedirectStandardInput = True
            myProcess = Process.Start(myProcessStartInfo)
            ' Waiting polls once a second on the form's thread with the lock held, so the form
            ' does not respond until the process exits.
            Do Until myProcess.HasExited
                Threading.Thread.Sleep(1000)
            Loop

            ReSetPositions(path & "\datafromautogeneral.txt")
        Catch Ex As Exception
            MsgBox(Ex.Message, vbCritical, "Dėmesio!")
        Finally
            If sw IsNot Nothing Then sw.Close()
            WorkbookView1.ReleaseLock()
        End Try
    End Sub
End Class
