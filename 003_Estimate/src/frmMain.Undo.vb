' Keeps a file-based undo and redo history for the estimate workbook shown in WorkbookView1, and
' holds ribbon handlers that edit that workbook. SaveForUndo raises UndoIndex and saves a numbered
' copy next to the workbook (name.N.xls), then points FullName back at the original so later saves
' still go there. MyUndo and MyRedo replace the open workbook with one of those copies and move
' UndoIndex down or up. If the workbook's folder no longer exists, GetChangedDirectory tries to
' find a renamed folder before a timestamped temp file is used instead. The coefficient handlers
' call SaveForUndo before editing, so each move can be undone, and they work on the sheet only
' between GetLock and ReleaseLock.
Imports DevExpress.XtraEditors
Imports DevExpress.Utils
Imports System.Data.SqlClient
Imports SpreadsheetGear
Imports SpreadsheetGear.Styles
Imports SpreadsheetGear.Drawing

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Works like SaveForUndo, but when the folder is missing it goes straight to the temp
    ''' fallback. The temp name joins Hour, Minute and Second without padding, so 9:05:07 gives
    ''' "samata957.xls".
    ''' </summary>
    Sub SaveForUndo_old()
        UndoIndex = UndoIndex + 1
        Dim f As String = WorkbookView1.ActiveWorkbook.FullName
        ' With UndoIndex 3, "C:\E\a.xls" becomes "C:\E\a.3.xls". Replace changes every ".xls" in
        ' the path, and if the name has no ".xls" then fundo equals f and the copy is written over
        ' the workbook itself.
        Dim fundo As String = Replace(f, ".xls", "." & UndoIndex & ".xls")
        If FileIO.FileSystem.DirectoryExists(FileIO.FileSystem.GetParentPath(f)) Then
            Try
                WorkbookView1.GetLock()
                WorkbookView1.ActiveWorkbook.SaveAs(fundo, FileFormat.Excel8)
                ' SaveAs moves the workbook's FullName to the copy, so it is set back here to keep
                ' later saves and undo names based on the original path.
                WorkbookView1.ActiveWorkbook.FullName = f
            Catch ex As Exception

            Finally
                WorkbookView1.ReleaseLock()
            End Try
        Else
            MsgBox("Kažkas netvarkoj su sąmatos direktorija (" & FileIO.FileSystem.GetParentPath(f) &
                   ")! Nedelsiant skambinkite +37060000000", vbCritical, "Dėmesio!")
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorkbook.SaveAs(FileIO.SpecialDirectories.Temp & "\samata" & Hour(Now) & Minute(Now) & Second(Now) & ".xls", FileFormat.Excel8)
            WorkbookView1.ReleaseLock()
        End If
    End Sub
    ''' <summary>
    ''' Must run before a change, because the copy holds the state MyUndo will go back to. Copy N is
    ''' the state before the Nth recorded change.
    ''' </summary>
    Sub SaveForUndo()
        ' The index rises before the save and stays raised even if the save fails, because the
        ' exception is swallowed.
        UndoIndex = UndoIndex + 1
        Dim f As String = WorkbookView1.ActiveWorkbook.FullName
        Dim fundo As String = Replace(f, ".xls", "." & UndoIndex & ".xls")
        If FileIO.FileSystem.DirectoryExists(FileIO.FileSystem.GetParentPath(f)) Then
            Try
                WorkbookView1.GetLock()
                WorkbookView1.ActiveWorkbook.SaveAs(fundo, FileFormat.Excel8)
                WorkbookView1.ActiveWorkbook.FullName = f
            Catch ex As Exception

            Finally
                WorkbookView1.ReleaseLock()
            End Try
        Else

            ' If the folder was renamed, the copy is written into the new folder and FullName
            ' becomes the new path, so later saves and undo copies follow it.
            Dim fnew As String = GetChangedDirectory(f)
            If fnew <> "" Then
                fundo = Replace(fnew, ".xls", "." & UndoIndex & ".xls")
                Try
                    WorkbookView1.GetLock()
                    WorkbookView1.ActiveWorkbook.SaveAs(fundo, FileFormat.Excel8)
                    WorkbookView1.ActiveWorkbook.FullName = fnew
                Catch ex As Exception

                Finally
                    WorkbookView1.ReleaseLock()
                End Try

            Else

                MsgBox("Kažkas netvarkoj su sąmatos direktorija (" & FileIO.FileSystem.GetParentPath(f) &
                   ")! Nedelsiant skambinkite +37060000000", vbCritical, "Dėmesio!")
                ' This SaveAs leaves FullName on the temp file and does not set it back, so later
                ' saves and undo copies follow the temp path.
                WorkbookView1.GetLock()
                Try
                    WorkbookView1.ActiveWorkbook.SaveAs(FileIO.SpecialDirectories.Temp & "\samata" & Now.ToString("yyyyMMddHHmmss") & ".xls", FileFormat.Excel8)
                Finally
                    WorkbookView1.ReleaseLock()
                End Try
            End If

        End If
    End Sub
    ''' <summary>
    ''' Rebuilds a path whose folders with " -=" in their names were renamed. Each such folder is
    ''' matched in its parent by replacing its last two characters with "??", and the first match is
    ''' taken. For example, "C:\Est -=01\a.xls" becomes "C:\Est -=07\a.xls" when "C:\Est -=07"
    ''' exists. Returns "" when any marked folder has no match, or when the path has folders but
    ''' none is marked.
    ''' </summary>
    Function GetChangedDirectory(ByVal OriPath As String) As String
        Dim NewPath As String
        Dim dir As String
        Dim dirb As String
        Dim dirb_i As Long
        Dim s1 As String()
        Dim i As Integer
        Dim j As Long
        ' Segments are split on the platform separator but joined again with "\"; s1(0) is the
        ' root, such as "C:".
        s1 = Microsoft.VisualBasic.Split(OriPath, IO.Path.DirectorySeparatorChar)

        dir = s1(0)
        dirb_i = 0
        For i = 1 To UBound(s1)
            If InStr(s1(i), " -=") = 0 Then
                dir = dir & "\" & s1(i)
            Else
                dirb_i = i
                Exit For
            End If
        Next
        ' More than one segment with none marked means there is no renamed folder to look for.
        If dirb_i = 0 And UBound(s1) > 0 Then GetChangedDirectory = "" : Exit Function

        dirb = ""
        For j = dirb_i To UBound(s1)
            If InStr(s1(j), " -=") > 0 Then
                dirb = Microsoft.VisualBasic.Left(s1(j), Len(s1(j)) - 2) & "??"
                Dim subdirs As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
                ' Only the direct children of the folder rebuilt so far are searched. subdirs(0)
                ' is a full path, so dir stays absolute for the next segment.
                subdirs = My.Computer.FileSystem.GetDirectories(dir, FileIO.SearchOption.SearchTopLevelOnly, dirb)

                If subdirs.Count > 0 Then
                    dir = subdirs(0)
                Else
                    GetChangedDirectory = ""
                    Exit Function
                End If
            Else
                ' The first unmarked segment after the marked ones ends the search, and it and the
                ' segments after it are appended unchanged.
                GetChangedDirectory = dir & "\" & String.Join("\", s1, CInt(j), UBound(s1) - CInt(j) + 1)
                Exit Function
            End If
        Next

        ' Reached when every segment from the first marked one to the end is marked, including the
        ' file name.
        GetChangedDirectory = dir
    End Function
    ''' <summary>
    ''' Before stepping back, saves the current state as copy UndoIndex+1 so MyRedo can return to
    ''' it. Example: after two changes UndoIndex is 2; undo saves .3, opens .2 and sets UndoIndex to
    ''' 1, then redo opens .3 and sets it back to 2.
    ''' </summary>
    Sub MyUndo()
        ' No copy has been recorded, so there is nothing to go back to.
        If UndoIndex <= 0 Then Exit Sub
        Dim f As String = WorkbookView1.ActiveWorkbook.FullName
        Dim fundo As String = Replace(f, ".xls", "." & UndoIndex & ".xls")
        Try

            WorkbookView1.GetLock()

            ' "+" binds tighter than "&", so the number in the name is UndoIndex+1, not UndoIndex
            ' followed by "1".
            WorkbookView1.ActiveWorkbook.SaveAs(Replace(f, ".xls", "." & UndoIndex + 1 & ".xls"), FileFormat.Excel8)
            WorkbookView1.ActiveWorkbook.FullName = f

            If FileIO.FileSystem.FileExists(fundo) Then
                ' Every workbook in the set is closed before the copy is opened. FullName is then
                ' set back so the restored state saves over the original file.
                WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                WorkbookView1.ActiveWorkbookSet.Workbooks.Open(fundo)
                WorkbookView1.ActiveWorkbook.FullName = f
                ' The index falls only when the copy exists; if it is missing, the extra copy at
                ' UndoIndex+1 has still been written.
                UndoIndex = UndoIndex - 1
            End If


        Catch ex As Exception

        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub
    ''' <summary>
    ''' Loads copy UndoIndex+2, the state MyUndo saved before stepping back, and steps forward only if
    ''' that file exists.
    ''' </summary>
    Sub MyRedo()
        Dim f As String = WorkbookView1.ActiveWorkbook.FullName
        Dim fundo As String = Replace(f, ".xls", "." & UndoIndex + 2 & ".xls")
        Try

            WorkbookView1.GetLock()
            If FileIO.FileSystem.FileExists(fundo) Then
                WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                WorkbookView1.ActiveWorkbookSet.Workbooks.Open(fundo)
                WorkbookView1.ActiveWorkbook.FullName = f
                ' The index rises only after a copy has been loaded, keeping the count in step
                ' with MyUndo's numbering.
                UndoIndex = UndoIndex + 1
            End If

        Catch ex As Exception

        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Makes the two buttons act as a radio pair. The clicked one gets Tag 1 and the other Tag 0,
    ''' and the glyph index is 1 - Tag, so the selected button shows image 0. The Tag of
    ''' bPriskaiciavimai_ikiPVM picks the end marker in both coefficient handlers.
    ''' </summary>
    Private Sub bPriskaiciavimai_ikiPVM_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPriskaiciavimai_ikiPVM.ItemClick, bPriskaiciavimai_IkiTeisioginiu.ItemClick
        Try
            Dim bl As DevExpress.XtraBars.BarButtonItem = e.Item
            bl.Tag = 1
            bl.Glyph = ImageCollectionRadio.Images(1 - CInt(bl.Tag))
            If bl.Name = "bPriskaiciavimai_ikiPVM" Then
                bPriskaiciavimai_IkiTeisioginiu.Tag = 0
                bPriskaiciavimai_IkiTeisioginiu.Glyph = ImageCollectionRadio.Images(1 - CInt(bPriskaiciavimai_IkiTeisioginiu.Tag))
            Else
                bPriskaiciavimai_ikiPVM.Tag = 0
                bPriskaiciavimai_ikiPVM.Glyph = ImageCollectionRadio.Images(1 - CInt(bPriskaiciavimai_ikiPVM.Tag))
            End If
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Finds the start row by "4000-01" and the end row by DFrom in the cPozymis column, and
    ''' divides the end row's totals by the start row's in cDarbas, cMedziagos and cMechanizmai to
    ''' get three coefficients. Rows above the start row have cBazineKaina scaled by one of these.
    ''' Rows in between have their three values packed into cBazineNorma and set to zero.
    ''' </summary>
    Private Sub bPriskaiciavimai_iskaiciuoti_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPriskaiciavimai_iskaiciuoti.ItemClick
        Dim s As String = ""
        Dim DFrom As String = ""
        Dim DTo As String
        If bPriskaiciavimai_ikiPVM.Tag = 1 Then
            DFrom = "4000-13"
        Else
            DFrom = "4000-20"
        End If

        ' SaveForUndo takes and releases the lock itself, so it runs before this handler's
        ' GetLock.
        SaveForUndo()
        With WorkbookView1
            Dim i As Long
            Dim d_All As Double
            Dim k_Med As Double
            Dim k_Mec As Double
            Dim ik_All As Long
            Dim ib_All As Long
            Dim ik_Med As Long
            Dim ib_Med As Long
            Dim ik_Dar As Long
            Dim ib_Dar As Long
            Dim ik_Mec As Long
            Dim ib_Mec As Long
            .GetLock()
            With .ActiveWorksheet
                ' Find searches the used range by columns for a whole-cell match after the cell
                ' named cPozymis. "?.Row" gives Nothing when nothing is found, and If turns that
                ' into 0.
                ib_All = If(.UsedRange.Find("4000-01", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False)?.Row, 0)
                ik_All = If(.UsedRange.Find(DFrom, .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False)?.Row, 0)
                If ib_All = 0 Or ik_All = 0 Then WorkbookView1.ReleaseLock() : Exit Sub

                ' A non-empty cBazineNorma between the markers means the move was already done; a
                ' second run would scale prices twice.
                For i = ib_All + 1 To ik_All - 1
                    If .Cells(i, .Cells("cBazineNorma").Column).Text <> "" Then
                        MsgBox("Priskaičiavimai jau įskaičiuoti!", vbExclamation, "Dėmesio!")
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If
                Next
                If ik_All > ib_All And ib_All > 0 Then 'bendra pradzia

                    d_All = 1
                    k_Med = 1
                    k_Mec = 1

                    ' A ratio is taken only when both values are non-zero, otherwise the
                    ' coefficient stays 1. Example: cDarbas 200 at the start row and 260 at the
                    ' end row give d_All = 1.3.
                    If .Cells(ib_All, .Cells("cDarbas").Column).Value * .Cells(ik_All, .Cells("cDarbas").Column).Value <> 0 Then d_All = .Cells(ik_All, .Cells("cDarbas").Column).Value / .Cells(ib_All, .Cells("cDarbas").Column).Value
                    If .Cells(ik_All, .Cells("cMedziagos").Column).Value * .Cells(ib_All, .Cells("cMedziagos").Column).Value <> 0 Then k_Med = .Cells(ik_All, .Cells("cMedziagos").Column).Value / .Cells(ib_All, .Cells("cMedziagos").Column).Value
                    If .Cells(ik_All, .Cells("cMechanizmai").Column).Value * .Cells(ib_All, .Cells("cMechanizmai").Column).Value <> 0 Then k_Mec = .Cells(ik_All, .Cells("cMechanizmai").Column).Value / .Cells(ib_All, .Cells("cMechanizmai").Column).Value

                    For ib_Dar = .Cells("cPozymis").Row + 1 To ib_All - 1
                        s = .Cells(ib_Dar, .Cells("cPozymis").Column).Text
                        ' Val reads the leading number of cPozymis. Values from 1 up to but not
                        ' including 20 use d_All, 20–69 use k_Med and 70–89 use k_Mec. For example
                        ' "25" is scaled by k_Med, while 0 and 90 or more are left as they are.
                        If Val(s) > 0 And Val(s) < 20 Then
                            .Cells(ib_Dar, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(ib_Dar, .Cells("cBazineKaina").Column).FormulaR1C1 * d_All
                        ElseIf Val(s) >= 20 And Val(s) < 70 Then
                            .Cells(ib_Dar, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(ib_Dar, .Cells("cBazineKaina").Column).FormulaR1C1 * k_Med
                        ElseIf Val(s) >= 70 And Val(s) < 90 Then
                            .Cells(ib_Dar, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(ib_Dar, .Cells("cBazineKaina").Column).FormulaR1C1 * k_Mec
                        End If
                    Next ib_Dar

                    For ib_Dar = ib_All + 1 To ik_All - 1
                        ' Rows where any of the three cells holds a formula are left unchanged.
                        If Not (.Cells(ib_Dar, .Cells("cDarbas").Column).HasFormula Or .Cells(ib_Dar, .Cells("cMedziagos").Column).HasFormula Or .Cells(ib_Dar, .Cells("cMechanizmai").Column).HasFormula) Then
                            .Cells(ib_Dar, .Cells("cBazineNorma").Column).WrapText = False
                            ' Packed as "work|materials|machines". bPriskaiciavimai_grazinti
                            ' splits this text back into the three columns.
                            s = .Cells(ib_Dar, .Cells("cDarbas").Column).Value & "|" & .Cells(ib_Dar, .Cells("cMedziagos").Column).Value & "|" & .Cells(ib_Dar, .Cells("cMechanizmai").Column).Value

                            .Cells(ib_Dar, .Cells("cBazineNorma").Column).FormulaR1C1 = s

                            .Cells(ib_Dar, .Cells("cDarbas").Column).Value = 0
                            .Cells(ib_Dar, .Cells("cMedziagos").Column).Value = 0
                            .Cells(ib_Dar, .Cells("cMechanizmai").Column).Value = 0
                        End If
                    Next
                    ' The coefficients are stored at the start row, e.g. "1.3|1|1".
                    ' bPriskaiciavimai_grazinti reads them to divide the prices back and checks
                    ' this cell to see whether a move was made.
                    .Cells(ib_All, .Cells("cBazineNorma").Column).FormulaR1C1 = d_All & "|" & k_Med & "|" & k_Mec
                    ' The end row's cSuma becomes a relative reference to the start row. With
                    ' start 10 and end 40 it is "=R[-30]C".
                    .Cells(ik_All, .Cells("cSuma").Column).FormulaR1C1 = "=R[" & ib_All - ik_All & "]C"
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Reverses the coefficient move. The end row is found by the marker the selected option
    ''' gives, as in the move: "4000-13" or "4000-20".
    ''' </summary>
    Private Sub bPriskaiciavimai_grazinti_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPriskaiciavimai_grazinti.ItemClick
        Dim s As String = ""
        ' Recorded before reversing, so the reversal can itself be undone.
        SaveForUndo()

        With WorkbookView1
            Dim i As Long
            Dim d_All As Double
            Dim k_Med As Double
            Dim k_Mec As Double
            Dim ib_All As Long
            Dim ik_All As Long
            Dim j As Long
            .GetLock()
            With .ActiveWorksheet
                ib_All = If(.UsedRange.Find("4000-01", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False)?.Row, 0)
                ik_All = If(.UsedRange.Find(If(bPriskaiciavimai_ikiPVM.Tag = 1, "4000-13", "4000-20"), .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False)?.Row, 0)
                If ib_All = 0 Or ik_All = 0 Then WorkbookView1.ReleaseLock() : Exit Sub

                If ik_All > ib_All And ib_All > 0 Then 'bendra pradzia

                    ' An empty coefficient cell means no move was recorded, so nothing is
                    ' reversed.
                    If .Cells(ib_All, .Cells("cBazineNorma").Column).Text = "" Then
                        WorkbookView1.ReleaseLock()
                        Exit Sub
                    End If

                    ' Dividing by the stored coefficients reverses the earlier multiplication,
                    ' e.g. 260 / 1.3 = 200, using the same cPozymis ranges.
                    d_All = Split(.Cells(ib_All, .Cells("cBazineNorma").Column).Text, "|")(0)
                    k_Med = Split(.Cells(ib_All, .Cells("cBazineNorma").Column).Text, "|")(1)
                    k_Mec = Split(.Cells(ib_All, .Cells("cBazineNorma").Column).Text, "|")(2)
                    For j = .Cells("cPozymis").Row + 1 To ib_All - 1
                        s = .Cells(j, .Cells("cPozymis").Column).Text

                        If Val(s) > 0 And Val(s) < 20 Then
                            .Cells(j, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(j, .Cells("cBazineKaina").Column).FormulaR1C1 / d_All
                        ElseIf Val(s) >= 20 And Val(s) < 70 Then
                            .Cells(j, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(j, .Cells("cBazineKaina").Column).FormulaR1C1 / k_Med
                        ElseIf Val(s) >= 70 And Val(s) < 90 Then
                            .Cells(j, .Cells("cBazineKaina").Column).FormulaR1C1 = .Cells(j, .Cells("cBazineKaina").Column).FormulaR1C1 / k_Mec
                        End If
                    Next j

                    ' Only rows holding a packed value are restored; MyCDbl turns an empty part
                    ' into 0.
                    For j = ib_All + 1 To ik_All - 1
                        s = .Cells(j, .Cells("cBazineNorma").Column).Text

                        If s <> "" Then
                            .Cells(j, .Cells("cDarbas").Column).Value = MyCDbl(Split(s, "|")(0))
                            .Cells(j, .Cells("cMedziagos").Column).Value = MyCDbl(Split(s, "|")(1))
                            .Cells(j, .Cells("cMechanizmai").Column).Value = MyCDbl(Split(s, "|")(2))
                            .Cells(j, .Cells("cBazineNorma").Column).FormulaR1C1 = ""
                        End If
                    Next j
                    .Cells(ib_All, .Cells("cBazineNorma").Column).FormulaR1C1 = ""
                    ' The end row's cSuma again adds the three cells to its right in the same row.
                    .Cells(ik_All, .Cells("cSuma").Column).FormulaR1C1 = "=RC[1]+RC[2]+RC[3]"
                End If
            End With
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text gives 0. Any other text goes through VB's implicit
    ''' String-to-Double conversion, which throws on text that is not numeric.
    ''' </summary>
    Function MyCDbl(ByVal s As String) As Double
        If Trim(s) = "" Then
            MyCDbl = 0
        Else
            MyCDbl = s
        End If
    End Function

    Private Sub bBePaklaidu_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bBePaklaidu.ItemClick
        ' The calculation-error check is done by frmDOC.CheckForCalcErrors.
        frmDOC.CheckForCalcErrors()
    End Sub

    Private Sub bIterpti_FiktyvusResursas_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIterpti_FiktyvusResursas.ItemClick
        Dim Valiuta As String = ""
        Dim par As String = ""
        Dim par_1 As String = ""
        Try
            SaveForUndo()

            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                Valiuta = .Cells("Valiuta_Kodas").Value & "|" & _
                          .Cells("Valiuta_Kursas").Value

                par = .Cells(.WindowInfo.ActiveCell.Row, .Cells("cPozymis").Column).Text
                par_1 = .Cells(.WindowInfo.ActiveCell.Row - 1, .Cells("cPozymis").Column).Text

            End With
            ' "And" binds tighter than "Or": insertion happens when the active row's cPozymis, or
            ' the row above's, reads as a number greater than 0 and below 100.
            If Val(par) > 0 And Val(par) < 100 Or Val(par_1) > 0 And Val(par_1) < 100 Then
                ' The code part is "f" plus Rnd()*10000 rounded to an integer (0 to 10000), so two
                ' inserted resources can get the same code.
                mInsertResource("Resursas" & "|" & "f" & CInt(Rnd() * 10000) & "|" & "vnt" & "||" & "20" & "|" & 199999000 & "|" & 1 & "|" & 1 & "|" & 1 & "|" & 1 & "|" & 1 & "|" & 1 & "|" & 1 & "|" & 1 & "|" & 1)
            End If
        Catch ex As Exception

        Finally

            WorkbookView1.ReleaseLock()

        End Try

    End Sub
    Private Sub bIterpti_FiktyvusResursasAtskiraPozicija_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIterpti_FiktyvusResursasAtskiraPozicija.ItemClick
        Dim Valiuta As String = ""
        Dim par As String = ""
        Dim par_1 As String = ""
        Try
            SaveForUndo()

            WorkbookView1.GetLock()
            With WorkbookView1.ActiveWorksheet
                Valiuta = .Cells("Valiuta_Kodas").Value & "|" & _
                          .Cells("Valiuta_Kursas").Value

                par = .Cells(.WindowInfo.ActiveCell.Row, .Cells("cPozymis").Column).Text
                par_1 = .Cells(.WindowInfo.ActiveCell.Row - 1, .Cells("cPozymis").Column).Text

            End With
            ' Inserts when the active row's cPozymis reads as 0 (including non-numeric text), when
            ' it is from 1000 up to but not including 4000, or when it is exactly "4000-01".
            If Val(par) = 0 Or Val(par) >= 1000 And Val(par) < 4000 Or par = "4000-01" Then

                ' The record is pipe-delimited, with "~" separating its parts, and is passed whole
                ' to mInsertIkainis.
                mInsertIkainis("Resursas" & "|" & "R1" & "|" & "vnt" & "|" & "1" & "|" & "1" & "|" & "1~=R[-1]C" & "|" & "20000" & "|" & _
                "vnt" & "|" & "=U5*O5*O2*P5*Q5*R5" & "|" & "20" & "|" & 199999000 & "|" & _
                1 & "|" & 1 & "|" & 1 & "|" & 1 & "|" & _
                1 & "|" & 1 & "|" & 1 & "|" & 1 & "~")

            End If
        Catch ex As Exception

        Finally

            WorkbookView1.ReleaseLock()

        End Try

    End Sub

    Private Sub bSection_delete_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSection_delete.ItemClick
        ' Deleting a section does exactly what the bDelete button does.
        bDelete.PerformClick()
    End Sub

End Class
