' Builds an extract in this form's workbook view from one or many estimate workbooks chosen on the
' command line, and handles the ribbon commands that save and format that view. MakeExtract reads
' the command line as a path, optionally followed by "|" and a mode. Each source workbook is
' opened in frmDOC's view, one of the Extract routines is called, and then the @Kompleksas,
' @Objektas and @Samata markers in this form's active sheet are filled with names taken from named
' cells or from folder names. The multi-estimate modes walk sub-folders, pass True to the first
' extract call and False to later ones, run SumEquals and the sort button, and rewire bISamata to
' SaveToManyEstimates. Worksheet access is wrapped in GetLock and ReleaseLock on the view it
' touches.
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing
Imports SpreadsheetGear.Windows.Forms
Imports SpreadsheetGear.Advanced.Cells
Imports Microsoft.VisualBasic.FileIO
Imports DevExpress.XtraEditors
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Ribbon
Imports System.IO
Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' tWhat, when non-empty, picks the extract kind (MED, MECH, DARB, IRENG, DJA, POZ) and
    ''' overrides the mode part in the single-file path. In the S, O and K modes tWhat is the only
    ''' selector: empty means MED, and an unrecognized value runs no extract.
    ''' </summary>
    Public Sub MakeExtract(Optional ByVal tWhat As String = "")
        ' Command() is the raw argument text after the program name. When it is empty, no extract
        ' is made and the form closes at the end.
        If Command() <> "" Then
            ' With a pipe, the text before it is the path and the text after it is the mode; for
            ' example "X\K1|O" gives EstimateToLoad "X\K1" and ExtractWhat "O". Without a pipe,
            ' ExtractWhat keeps whatever value it already had.
            If InStr(Command, "|") > 0 Then
                EstimateToLoad = Split(Command(), "|")(0)
                ExtractWhat = Split(Command(), "|")(1)
            Else
                EstimateToLoad = Command()
            End If
            ' A path ending in samata.xls or aktas.xls is taken as a single workbook file, and
            ' this branch is chosen before ExtractWhat is looked at. Any other path is treated as
            ' a folder and handled by mode S, O or K.
            If Strings.Right(EstimateToLoad, 10) = "samata.xls" Or Strings.Right(EstimateToLoad, 9) = "aktas.xls" Then
                'Esto llama a estimaciones MED MECH y DARB
                'Es sin Loop, porque son archivos simples.
                MultipleEstimates = False
                With frmDOC
                    .WorkbookView1.GetLock()
                    Try
                        ' Closing every workbook in frmDOC's set first leaves the newly opened
                        ' file as the active workbook, and the name reads below depend on that.
                        .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                        .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(EstimateToLoad)
                        ' The three names come from the top-left cell of the named ranges Samata,
                        ' Objektas and Kompleksas on the source's active sheet, read while the
                        ' lock is still held.
                        sPavadinimas = frmDOC.WorkbookView1.ActiveWorksheet.Cells("Samata").Cells(0, 0).Value 'sąmatos pavadinimas
                        oPavadinimas = frmDOC.WorkbookView1.ActiveWorksheet.Cells("Objektas").Cells(0, 0).Value 'objekto pavadinimas
                        kPavadinimas = frmDOC.WorkbookView1.ActiveWorksheet.Cells("Kompleksas").Cells(0, 0).Value 'komplekso pavadinimas
                    Finally
                        .WorkbookView1.ReleaseLock()
                    End Try
                End With

                ' When tWhat is empty, the command-line mode picks the extract. Any value not
                ' listed falls through to MED, so this path always runs exactly one extract.
                Select Case IIf(tWhat = "", ExtractWhat, tWhat)
                    Case "MED"
                        ExtractMED(True)
                    Case "MECH"
                        ExtractMECH(True)
                    Case "DARB"
                        ExtractDarbRed(True)
                    Case "IRENG"
                        ExtractIreng(True)
                    Case "DJA"
                        ExtractDJa(True)
                    Case "POZ"
                        ExtractPoz(True)
                    Case Else
                        ExtractMED(True)
                End Select
                ' The markers are replaced in this form's own WorkbookView1, which holds the
                ' extract, not in frmDOC's source view. A failure here is shown in a message box
                ' and does not propagate.
                Try
                    WorkbookView1.GetLock()
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", sPavadinimas)
                Catch ex As Exception
                    MsgBox("Klaida formuojant išranką: " & ex.Message)
                Finally
                    WorkbookView1.ReleaseLock()
                End Try
            ElseIf ExtractWhat = "S" Then
                ' Mode S: EstimateToLoad is a single estimate folder, and the samata.xls inside it
                ' is opened as the source.
                With frmDOC
                    .WorkbookView1.GetLock()
                    Try
                        .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                        .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(EstimateToLoad & "\samata.xls")
                    Finally
                        .WorkbookView1.ReleaseLock()
                    End Try
                End With
                ' Within MakeExtract, only this mode sets EstimateToSave; it gets the full path of
                ' the opened file.
                EstimateToSave = EstimateToLoad & "\samata.xls"
                ' Only tWhat is tested here, because ExtractWhat is already known to be "S".
                If tWhat = "" Or tWhat = "MED" Then
                    ExtractMED(True)
                ElseIf tWhat = "MECH" Then
                    ExtractMECH(True)
                ElseIf tWhat = "DARB" Then
                    ExtractDarbRed(True)
                ElseIf tWhat = "IRENG" Then
                    ExtractIreng(True)
                ElseIf tWhat = "DJA" Then
                    ExtractDJa(True)
                ElseIf tWhat = "POZ" Then
                    ExtractPoz(True)
                End If
                Try
                    ' The estimate name is the last path segment with everything up to and
                    ' including its first space removed, then cut at " -=". For example, a folder
                    ' "07 Roof works -=xax" gives "Roof works". Without a space, InStr returns 0,
                    ' so Mid starts at 1 and keeps the whole segment.
                    sPavadinimas = Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)(UBound(Split(EstimateToLoad, IO.Path.DirectorySeparatorChar))) 'išskiriamas sąmatos pavadinimas
                    sPavadinimas = Mid(sPavadinimas, InStr(sPavadinimas, " ") + 1, 999)
                    sPavadinimas = Split(sPavadinimas, " -=")(0)
                    ' The same rule applied to the parent folder gives the object name, and
                    ' applied to the grandparent gives the complex name.
                    oPavadinimas = Split(FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar)(UBound(Split(FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar))) 'išskiriamas objekto pavadinimas
                    oPavadinimas = Mid(oPavadinimas, InStr(oPavadinimas, " ") + 1, 999)
                    oPavadinimas = Split(oPavadinimas, " -=")(0)
                    kPavadinimas = Split(FileSystem.GetParentPath(FileSystem.GetParentPath(EstimateToLoad)), IO.Path.DirectorySeparatorChar)(UBound(Split(FileSystem.GetParentPath(FileSystem.GetParentPath(EstimateToLoad)), IO.Path.DirectorySeparatorChar))) 'išskiriamas komplekso pavadinimas
                    kPavadinimas = Mid(kPavadinimas, InStr(kPavadinimas, " ") + 1, 999)
                    kPavadinimas = Split(kPavadinimas, " -=")(0)
                    ' The lock is taken only after the names are built, so a path that cannot be
                    ' split fails before the view is locked.
                    WorkbookView1.GetLock()
                    Try
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas)
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas)
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", sPavadinimas)
                    Finally
                        WorkbookView1.ReleaseLock()
                    End Try
                Catch ex As Exception
                    MsgBox("Klaida formuojant išranką: " & ex.Message)
                End Try

            ElseIf ExtractWhat = "O" Then
                ' Mode O: EstimateToLoad is an object folder. Each of its direct sub-folders that
                ' matches the wildcard and contains samata.xls is extracted in turn into the same
                ' target.
                MultipleEstimates = True
                ' TempVar stays True until the first folder with samata.xls has been processed.
                ' That one call gets True and every later call gets False.
                Dim TempVar As Boolean
                TempVar = True
                ' The search covers the top level only, and the pattern "* -=?a?" is used as
                ' written for the folder-name filter.
                Dim allDirs = My.Computer.FileSystem.GetDirectories(EstimateToLoad, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                If allDirs.Count > 0 Then
                    For Each foundDir As String In allDirs                          'dabartinio objekto per aplanką eina į kitą bylą
                        ' A folder without samata.xls is skipped and does not use up the True
                        ' call.
                        If FileSystem.FileExists(foundDir & "\samata.xls") Then
                            With frmDOC
                                .WorkbookView1.GetLock()
                                .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                                .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(foundDir & "\samata.xls")
                                .WorkbookView1.ReleaseLock()
                            End With
                            If TempVar = True Then
                                If tWhat = "" Or tWhat = "MED" Then
                                    ExtractMED(True)
                                ElseIf tWhat = "MECH" Then
                                    ExtractMECH(True)
                                ElseIf tWhat = "DARB" Then
                                    ExtractDarbRed(True)
                                ElseIf tWhat = "IRENG" Then
                                    ExtractIreng(True)
                                ElseIf tWhat = "DJA" Then
                                    ExtractDJa(True)
                                ElseIf tWhat = "POZ" Then
                                    ExtractPoz(True)
                                End If
                            Else
                                If tWhat = "" Or tWhat = "MED" Then
                                    ExtractMED(False)
                                ElseIf tWhat = "MECH" Then
                                    ExtractMECH(False)
                                ElseIf tWhat = "DARB" Then
                                    ExtractDarbRed(False)
                                ElseIf tWhat = "IRENG" Then
                                    ExtractIreng(False)
                                ElseIf tWhat = "DJA" Then
                                    ExtractDJa(False)
                                ElseIf tWhat = "POZ" Then
                                    ExtractPoz(False)
                                End If
                            End If
                            TempVar = False
                        End If
                    Next

                    ' Runs once after all estimates are in. DocumentReady is False while SumEquals
                    ' (skipped for DJA) and the sort button's click handler run, and is set back
                    ' to True afterwards. None of this happens when no sub-folder matches.
                    DocumentReady = False
                    If tWhat <> "DJA" Then SumEquals()
                    ' PerformClick fires bRusiuoti's own click handlers, so sorting follows
                    ' whatever those handlers do.
                    bRusiuoti.PerformClick()
                    DocumentReady = True
                End If
                ' In mode O the folder itself gives the object name and its parent gives the
                ' complex name, using the space and " -=" rule. @Samata becomes "..." because
                ' several estimates are combined. This step runs even when no sub-folder matched.
                Try
                    oPavadinimas = Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)(UBound(Split(EstimateToLoad, IO.Path.DirectorySeparatorChar))) 'išskiriamas objekto pavadinimas
                    oPavadinimas = Mid(oPavadinimas, InStr(oPavadinimas, " ") + 1, 999)
                    oPavadinimas = Split(oPavadinimas, " -=")(0)
                    kPavadinimas = Split(FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar)(UBound(Split(FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar))) 'išskiriamas komplekso pavadinimas
                    kPavadinimas = Mid(kPavadinimas, InStr(kPavadinimas, " ") + 1, 999)
                    kPavadinimas = Split(kPavadinimas, " -=")(0)
                    WorkbookView1.GetLock()
                    Try
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas)
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas)
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", "...")
                    Finally
                        WorkbookView1.ReleaseLock()
                    End Try
                Catch ex As Exception
                    MsgBox("Klaida formuojant išranką: " & ex.Message)
                End Try

                ' RemoveHandler does nothing when the handler is already detached, so SaveToManyEstimates
                ' stays attached once however often MakeExtract runs.
                RemoveHandler bISamata.ItemClick, AddressOf bISamata_ItemClick
                RemoveHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
                AddHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
            ElseIf ExtractWhat = "K" Then
                ' Mode K: EstimateToLoad is a complex folder. Its matching sub-folders are
                ' objects, and their matching sub-folders are estimates, so the walk goes two
                ' levels deep.
                MultipleEstimates = True
                ' TempVar spans both loops, so only the first estimate found in the whole complex
                ' gets True.
                Dim TempVar As Boolean
                TempVar = True
                Try
                    Dim allDirs = My.Computer.FileSystem.GetDirectories(EstimateToLoad, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                    If allDirs.Count > 0 Then
                        For Each foundDir As String In allDirs          'dabartinio komplekso per aplanką eina į kitą kompleksą
                            ' Each object folder is filtered with the same wildcard, top level
                            ' only.
                            Dim allDirsObj = My.Computer.FileSystem.GetDirectories(foundDir, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                            If allDirsObj.Count > 0 Then
                                For Each foundDir2 As String In allDirsObj          'dabartinio komplekso per aplanką eina į kitą objektą
                                    If FileSystem.FileExists(foundDir2 & "\samata.xls") Then
                                        With frmDOC
                                            .WorkbookView1.GetLock()
                                            .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                                            .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(foundDir2 & "\samata.xls")
                                            .WorkbookView1.ReleaseLock()
                                        End With
                                        If TempVar = True Then
                                            If tWhat = "" Or tWhat = "MED" Then
                                                ExtractMED(True)
                                            ElseIf tWhat = "MECH" Then
                                                ExtractMECH(True)
                                            ElseIf tWhat = "DARB" Then
                                                ExtractDarbRed(True)
                                            ElseIf tWhat = "IRENG" Then
                                                ExtractIreng(True)
                                            ElseIf tWhat = "DJA" Then
                                                ExtractDJa(True)
                                            ElseIf tWhat = "POZ" Then
                                                ExtractPoz(True)
                                            End If
                                        Else
                                            If tWhat = "" Or tWhat = "MED" Then
                                                ExtractMED(False)
                                            ElseIf tWhat = "MECH" Then
                                                ExtractMECH(False)
                                            ElseIf tWhat = "DARB" Then
                                                ExtractDarbRed(False)
                                            ElseIf tWhat = "IRENG" Then
                                                ExtractIreng(False)
                                            ElseIf tWhat = "DJA" Then
                                                ExtractDJa(False)
                                            ElseIf tWhat = "POZ" Then
                                                ExtractPoz(False)
                                            End If
                                        End If
                                        TempVar = False
                                    End If
                                Next
                                ' Unlike mode O, totals and sorting run inside the outer loop.
                                ' They repeat once for each object folder that has matching
                                ' sub-folders, even if none of those holds samata.xls.
                                DocumentReady = False
                                If tWhat <> "DJA" Then SumEquals()
                                bRusiuoti.PerformClick()
                                DocumentReady = True
                            End If
                        Next
                    End If
                Catch ex As Exception
                    ' Any failure while enumerating or extracting ends the whole walk and shows
                    ' only the bare message. The naming step below still runs.
                    MsgBox(ex.Message)
                End Try
                Try
                    ' Only the complex name is derived, from the folder itself. The object and
                    ' estimate markers both become "...".
                    kPavadinimas = Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)(UBound(Split(EstimateToLoad, IO.Path.DirectorySeparatorChar))) 'išskiriamas komplekso pavadinimas
                    kPavadinimas = Mid(kPavadinimas, InStr(kPavadinimas, " ") + 1, 999)
                    kPavadinimas = Split(kPavadinimas, " -=")(0)
                    WorkbookView1.GetLock()
                    Try
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas)
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", "...")
                        WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", "...")
                    Finally
                        WorkbookView1.ReleaseLock()
                    End Try
                Catch ex As Exception
                    MsgBox("Klaida formuojant išranką: " & ex.Message)
                End Try

                ' This is the same bISamata rewiring as in mode O.
                RemoveHandler bISamata.ItemClick, AddressOf bISamata_ItemClick
                RemoveHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
                AddHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
                ' Removing the handler before adding it keeps exactly one subscription to
                ' RangeSelectionChanged, however many times this mode runs.
                RemoveHandler WorkbookView1.RangeSelectionChanged, AddressOf WorkbookView1_RangeSelectionChanged
                AddHandler WorkbookView1.RangeSelectionChanged, AddressOf WorkbookView1_RangeSelectionChanged
            End If
        Else
            ' With no command line there is nothing to extract, so the form closes.
            Me.Close()
        End If

    End Sub


    ''' <summary>
    ''' FilterIndex is 1-based and follows the order of the Filter pairs: 1 xls, 2 xlsx, 3 PDF, 4
    ''' text. Any exception in any format is shown in a message box.
    ''' </summary>
    Private Sub bSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSaveAsNew.ItemClick
        Try
            Dim dialog As New SaveFileDialog
            dialog.Filter = "Microsoft Excel|*.xls|OpenXMLWorkbook|*.xlsx|Adobe PDF|*.pdf|Tekstinis|*.txt"
            dialog.Title = "Išsaugoti kaip..."
            dialog.ShowDialog()
            ' A new dialog starts with an empty FileName, so a cancelled dialog leaves it empty
            ' and nothing is saved.
            If dialog.FileName = "" Then Exit Sub
            Select Case dialog.FilterIndex
                Case 1
                    With WorkbookView1
                        .GetLock()
                        Try
                            .ActiveWorkbook.SaveAs(dialog.FileName, FileFormat.Excel8)
                        Finally
                            .ReleaseLock()
                        End Try
                    End With
                Case 2
                    With WorkbookView1
                        .GetLock()
                        Try
                            .ActiveWorkbook.SaveAs(dialog.FileName, FileFormat.OpenXMLWorkbook)
                        Finally
                            .ReleaseLock()
                        End Try
                    End With
                ' PDF export goes through an external program, so the workbook is first written as
                ' an .xls copy.
                Case 3 'PDF
                    ' This local hides the form's EstimateToLoad field and only keeps the current
                    ' name so it can be restored.
                    Dim EstimateToLoad As String = WorkbookView1.ActiveWorkbook.FullName
                    ' The temp file goes in TEMP under the parent of the startup folder; for
                    ' example, startup path X\bin gives X\TEMP\forexport.xls.
                    Dim SavedFileName As String = IO.Path.Combine(FileSystem.GetParentPath(Application.StartupPath), "TEMP", "forexport.xls")
                    With WorkbookView1
                        .GetLock()
                        Try
                            .ActiveWorkbook.SaveAs(SavedFileName, FileFormat.Excel8)
                            ' SaveAs renames the workbook to the temp file, so setting FullName
                            ' back keeps the view tied to its original path for later saves.
                            .ActiveWorkbook.FullName = EstimateToLoad
                        Finally
                            .ReleaseLock()
                        End Try
                    End With

                    ' exportimport.exe, in the startup folder, gets one pipe-separated argument:
                    ' E, the temp file, PDF, and the chosen target. The process is started but not
                    ' waited on, so this handler returns before the PDF exists and reports no
                    ' converter errors.
                    Dim psi As New ProcessStartInfo(Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
                    psi.WindowStyle = ProcessWindowStyle.Normal
                    psi.Arguments = "E|" & SavedFileName & "|PDF|" & dialog.FileName
                    psi.UseShellExecute = False
                    psi.RedirectStandardOutput = True
                    psi.RedirectStandardInput = True
                    Dim p As Process
                    p = Process.Start(psi)

                Case 4
                    With WorkbookView1
                        .GetLock()
                        Try
                            .ActiveWorkbook.SaveAs(dialog.FileName, FileFormat.Text)
                        Finally
                            .ReleaseLock()
                        End Try
                    End With
            End Select
        Catch ex As Exception
            MsgBox("Klaida išsaugant: " & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' The insert happens at the active cell's column only, whereas delete and hide act on every
    ''' column of the current selection.
    ''' </summary>
    Private Sub bInsertColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsertColumn.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireColumn.Insert()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bDeleteColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDeleteColumn.ItemClick
        With WorkbookView1
            .GetLock()
            ' This removes all columns touched by the selection, and the columns to the right
            ' shift left.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Delete()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bHideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideColumn.ItemClick
        With WorkbookView1
            .GetLock()
            ' Hiding keeps the columns and their data, and the unhide handler reverses it for the
            ' selected columns.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = True
            .ReleaseLock()
        End With
    End Sub

    Private Sub bUnhideColumn_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideColumn.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireColumn.Hidden = False
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' sender is read late-bound, so this line compiles only with Option Strict Off. The edited
    ''' value goes straight to the font name of the selection.
    ''' </summary>
    Private Sub eFontName_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontName.EditValueChanged
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Name = sender.editvalue
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' The edited value is assigned as the font size through the same late-bound read, so a value
    ''' that does not convert throws at run time.
    ''' </summary>
    Private Sub eFontSize_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontSize.EditValueChanged
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Size = sender.editvalue
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' The button's Down state after the click becomes the Bold setting, so the button acts as a
    ''' toggle for the selection.
    ''' </summary>
    Private Sub bFontBold_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFontBold.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Bold = bFontBold.Down
            .ReleaseLock()
        End With
    End Sub

    Private Sub bFontItalic_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFontItalic.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Italic = bFontItalic.Down
            .ReleaseLock()
        End With
    End Sub

    Private Sub bFontUnderline_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFontUnderline.ItemClick
        With WorkbookView1
            .GetLock()
            ' In Visual Basic CInt(True) is -1, so Math.Abs maps Down to 1 and Up to 0 before the
            ' value is set as the selection's underline.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Underline = Math.Abs(CInt(bFontUnderline.Down))
            .ReleaseLock()
        End With
    End Sub

    Private Sub eFontColor_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eFontColor.EditValueChanged
        With WorkbookView1
            .GetLock()
            ' EditValue is converted to System.Drawing.Color first and then assigned to the font
            ' color of the selection.
            Dim dFontColor As System.Drawing.Color = eFontColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Font.Color = dFontColor
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' This uses the same conversion as the font color but sets the cells' Interior (fill) instead.
    ''' The local is named dFontColor even though it holds the fill color.
    ''' </summary>
    Private Sub eCellColor_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles eCellColor.EditValueChanged
        With WorkbookView1
            .GetLock()
            Dim dFontColor As System.Drawing.Color = eCellColor.EditValue
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.Interior.Color = dFontColor
            .ReleaseLock()
        End With
    End Sub
End Class
