' Loads one or more estimate workbooks (samata.xls) into frmDOC's view and passes each to
' ExtractDarbRed. ExtractWhat chooses whether that is a single estimate folder, every estimate
' folder under an object folder, or every estimate folder two levels under a complex folder. Names
' cut from the folder path then fill the @Kompleksas, @Objektas and @Samata placeholders on this
' form's active sheet, and the multi-folder modes reroute bISamata to SaveToManyEstimates.
' CollectDataDJAtask reads the estimate held by frmDOC and inserts one summary row into tSheet for
' each position that has labour, plus optional section and subtotal rows. It then fills total
' placeholders from the 4000-02 to 4000-04 rows, holding both workbook locks throughout.
Imports System.IO
Imports SpreadsheetGear
Imports SpreadsheetGear.Shapes
Imports SpreadsheetGear.Windows.Forms
Imports DevExpress.XtraBars
Imports DevExpress.XtraBars.Docking
Imports DevExpress.Utils.Menu
Imports Microsoft.VisualBasic

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Dispatches on ExtractWhat: "S" loads EstimateToLoad itself, "O" loads each matching
    ''' subfolder, and "K" loads each matching folder two levels down. Any other value runs
    ''' ExtractDarbRed on whatever frmDOC already holds.
    ''' </summary>
    Private Sub bDarboJegaRed_ItemClick(sender As Object, e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDarboJegaRed.ItemClick
        If ExtractWhat = "S" Then
            With frmDOC
                ' The lock is released in Finally, so a failed open does not leave frmDOC locked.
                .WorkbookView1.GetLock()
                Try
                    .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                    .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(EstimateToLoad & "\samata.xls")
                Finally
                    .WorkbookView1.ReleaseLock()
                End Try
            End With
            ' EstimateToSave points at the file just loaded, so a later save writes back into it.
            EstimateToSave = EstimateToLoad & "\samata.xls"
            ' True is the value the multi-folder modes pass only for their first file.
            ExtractDarbRed(True)
            Try
                ' A path segment is cut to a display name by taking the text after its first
                ' space, up to " -=". For "3 Roof works -= x", Mid gives "Roof works -= x" and
                ' Split gives "Roof works". With no space, InStr returns 0 and Mid keeps the whole
                ' segment.
                Dim CName As String = Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)(UBound(Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)))
                CName = Mid(CName, InStr(CName, " ") + 1, 999)
                CName = Split(CName, " -=")(0)
                ' The same cut is applied to the parent folder, which fills @Objektas.
                Dim TName As String = Split(FileIO.FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar)(UBound(Split(FileIO.FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar)))
                TName = Mid(TName, InStr(TName, " ") + 1, 999)
                TName = Split(TName, " -=")(0)

                ' The same cut is applied to the grandparent folder, which fills @Kompleksas; if
                ' any step throws, the Catch below shows the message.
                Dim BtName As String = Split(FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(EstimateToLoad)), IO.Path.DirectorySeparatorChar)(UBound(Split(FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(EstimateToLoad)), IO.Path.DirectorySeparatorChar)))
                BtName = Mid(BtName, InStr(BtName, " ") + 1, 999)
                BtName = Split(BtName, " -=")(0)

                ' These replacements act on this form's view, not frmDOC. LookAt.Part replaces a
                ' placeholder inside longer text, and False means case is not matched.
                WorkbookView1.GetLock()
                Try
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", BtName, LookAt.Part, SearchOrder.ByRows, False)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", TName, LookAt.Part, SearchOrder.ByRows, False)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", CName, LookAt.Part, SearchOrder.ByRows, False)
                Finally
                    WorkbookView1.ReleaseLock()
                End Try
            Catch ex As Exception
                MsgBox("Klaida formuojant išranką: " & ex.Message)
            End Try
        ElseIf ExtractWhat = "O" Then
            ' Kai čia objekto samatos.
            Dim first As Boolean = True
            ' Only direct subfolders whose names fit the wildcard are taken.
            Dim Dirs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(EstimateToLoad, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
            If Dirs.Count > 0 Then
                For Each Dr As String In Dirs
                    ' Folders without samata.xls are skipped and do not use up the first flag.
                    If FileIO.FileSystem.FileExists(Dr & "\samata.xls") Then
                        With frmDOC
                            .WorkbookView1.GetLock()
                            .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()

                            .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(Dr & "\samata.xls")
                            .WorkbookView1.ReleaseLock()
                        End With
                        ' Only the first estimate found gets True, and every later one gets False.
                        ' If no folder has the file, ExtractDarbRed is never called.
                        If first Then
                            ExtractDarbRed(True)
                        Else
                            ExtractDarbRed(False)
                        End If

                        first = False
                    End If
                Next Dr
                ' DocumentReady is cleared around SumEquals and the simulated bRusiuoti click,
                ' then set back. This runs once after all folders, and only if some subfolder
                ' matched.
                DocumentReady = False
                SumEquals()

                bRusiuoti.PerformClick()
                DocumentReady = True
            End If
            ' The object name comes from EstimateToLoad and the complex name from its parent.
            ' @Samata gets "..." because the sheet spans several estimates.
            Try
                Dim OName As String = Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)(UBound(Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)))
                OName = Mid(OName, InStr(OName, " ") + 1, 999)
                OName = Split(OName, " -=")(0)

                Dim BtName As String = Split(FileIO.FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar)(UBound(Split(FileIO.FileSystem.GetParentPath(EstimateToLoad), IO.Path.DirectorySeparatorChar)))
                BtName = Mid(BtName, InStr(BtName, " ") + 1, 999)
                BtName = Split(BtName, " -=")(0)

                WorkbookView1.GetLock()
                Try
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", BtName, LookAt.Part, SearchOrder.ByRows, False)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", OName, LookAt.Part, SearchOrder.ByRows, False)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", "...", LookAt.Part, SearchOrder.ByRows, False)
                Finally
                    WorkbookView1.ReleaseLock()
                End Try
            Catch ex As Exception
                MsgBox("Klaida formuojant išranką: " & ex.Message)
            End Try

            ' Removing both handlers before adding one leaves SaveToManyEstimates attached exactly
            ' once, however often this runs. RemoveHandler does nothing for a delegate that is not
            ' attached.
            RemoveHandler bISamata.ItemClick, AddressOf bISamata_ItemClick
            RemoveHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
            AddHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
        ElseIf ExtractWhat = "K" Then
            ' Kai Kompleksinės ištraukinėja ir objektinės ir sąmatinės.
            Dim first As Boolean = True
            ' One Try covers the whole scan, so an error in any folder stops all remaining
            ' folders.
            Try
                For Each Ds As String In My.Computer.FileSystem.GetDirectories(EstimateToLoad, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")

                    Dim SubDirs As System.Collections.ObjectModel.ReadOnlyCollection(Of String) = My.Computer.FileSystem.GetDirectories(Ds, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
                    If SubDirs.Count > 0 Then
                        For Each Dr As String In SubDirs
                            If FileIO.FileSystem.FileExists(Dr & "\samata.xls") Then
                                With frmDOC
                                    .WorkbookView1.GetLock()
                                    .WorkbookView1.ActiveWorkbookSet.Workbooks.Close()

                                    .WorkbookView1.ActiveWorkbookSet.Workbooks.Open(Dr & "\samata.xls")
                                    .WorkbookView1.ReleaseLock()
                                End With
                                ' first spans all object folders, so only the very first estimate
                                ' of the complex gets True.
                                If first Then
                                    ExtractDarbRed(True)
                                Else
                                    ExtractDarbRed(False)
                                End If
                                first = False
                            End If
                        Next Dr
                        ' Unlike object mode, totals and sorting run once for each object folder
                        ' that has matching subfolders.
                        DocumentReady = False
                        SumEquals()
                        bRusiuoti.PerformClick()
                        DocumentReady = True
                    End If
                Next Ds
            Catch ex As Exception
                MsgBox(ex.Message)
            End Try
            Try
                ' Here EstimateToLoad is the complex folder, so its name fills @Kompleksas and
                ' both lower levels get "...".
                Dim CName As String = Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)(UBound(Split(EstimateToLoad, IO.Path.DirectorySeparatorChar)))
                CName = Mid(CName, InStr(CName, " ") + 1, 999)
                CName = Split(CName, " -=")(0)

                WorkbookView1.GetLock()
                Try
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", CName, LookAt.Part, SearchOrder.ByRows, False)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", "...", LookAt.Part, SearchOrder.ByRows, False)
                    WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", "...", LookAt.Part, SearchOrder.ByRows, False)
                Finally
                    WorkbookView1.ReleaseLock()
                End Try
            Catch ex As Exception
                MsgBox("Klaida formuojant išranką: " & ex.Message)
            End Try

            RemoveHandler bISamata.ItemClick, AddressOf bISamata_ItemClick
            RemoveHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
            AddHandler bISamata.ItemClick, AddressOf SaveToManyEstimates
            ' Removing and then adding keeps exactly one RangeSelectionChanged subscription.
            RemoveHandler WorkbookView1.RangeSelectionChanged, AddressOf WorkbookView1_RangeSelectionChanged
            AddHandler WorkbookView1.RangeSelectionChanged, AddressOf WorkbookView1_RangeSelectionChanged
        Else
            ExtractDarbRed(True)
        End If
    End Sub

    ''' <summary>
    ''' Inserts rows into tSheet just below its cPavadinimas cell, keeping the source order. Named
    ''' cells such as cPozymis, cKiekis and cSuma locate the columns in both sheets.
    ''' sort_equal_thingie decides whether bRusiuoti is clicked at the end.
    ''' </summary>
    Public Sub CollectDataDJAtask(ByRef tSheet As IWorksheet, ByVal DivideToSections As Boolean, Optional sort_equal_thingie As Boolean = True)
        ' Section rows are produced only when checkSkyriai.Tag equals 1.
        Dim skyriaisBool As Boolean = checkSkyriai.Tag = 1
        Dim AmountFirstCell As Long = 0
        Dim SctRowA As Long = 0
        ' Per-position accumulators: DarboKaina sums cKiekis and DarboJega sums cDarbas. The other
        ' two keep the first row's cKaina and the factor taken from its code.
        Dim DarboKaina, DarboJega, DarboPapildoma, DarboPerskaciavimas As Double
        DarboKaina = 0 : DarboJega = 0 : DarboPapildoma = 0 : DarboPerskaciavimas = 0
        Try
            frmDOC.WorkbookView1.GetLock()
            tSheet.WorkbookSet.GetLock()
            DocumentReady = False
            Dim sPozymis As String = ""
            ' rowCounter is the last row written to tSheet; each insert goes one row below it.
            Dim rowCounter As Long = tSheet.Cells("cPavadinimas").Row
            With frmDOC.WorkbookView1.ActiveWorksheet
                ' Searches cPozymis from its header down UsedRange.RowCount rows for an exact,
                ' case-matched "4000-01". If nothing is found, .Row on Nothing throws and the
                ' Catch reports it.
                Dim esRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address). _
                                                                    Find("4000-01", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                ' The position scan runs only when the found row is not 10.
                If esRow <> 10 Then
                    For IRd As Long = .Cells("cPozymis").Row + 1 To esRow
                        sPozymis = .Cells(IRd, .Cells("cPozymis").Column).Text
                        SctRowA = IRd
                        ' A blank cPozymis marks a position row, and its resource rows follow
                        ' directly below it.
                        If Trim(sPozymis) = "" Then
                            DarboKaina = 0
                            DarboJega = 0
                            DarboPapildoma = 0
                            DarboPerskaciavimas = 0
                            IRd = IRd + 1
                            sPozymis = .Cells(IRd, .Cells("cPozymis").Column).Text
                            ' Val reads the leading number, so resource rows start with 1 to 19. A
                            ' blank row (Val 0) or a section code ends the group.
                            Do While Val(sPozymis) > 0 And Val(sPozymis) < 20
                                DarboKaina = DarboKaina + .Cells(IRd, .Cells("cKiekis").Column).Value
                                DarboJega = DarboJega + .Cells(IRd, .Cells("cDarbas").Column).Value
                                ' The first row sets the value, and each later row flips it
                                ' negative, so a negative result marks a multi-row position. A
                                ' zero on the first row leaves the value open for the next row.
                                If DarboPapildoma = 0 Then DarboPapildoma = .Cells(IRd, .Cells("cKaina").Column).Value Else DarboPapildoma = -1 * Math.Abs(DarboPapildoma)
                                ' Takes the last three characters of cKodas divided by 100: a code
                                ' ending "125" gives 1.25, and a second resource row turns this
                                ' into -1.25.
                                If DarboPerskaciavimas = 0 Then DarboPerskaciavimas = MyCDbl(Microsoft.VisualBasic.Right(.Cells(IRd, .Cells("cKodas").Column).Text, 3)) / 100 Else DarboPerskaciavimas = -1 * Math.Abs(DarboPerskaciavimas)
                                IRd = IRd + 1
                                sPozymis = .Cells(IRd, .Cells("cPozymis").Column).Text
                            Loop
                            ' A position whose summed cDarbas is not positive produces no row.
                            If DarboJega > 0 Then
                                rowCounter = rowCounter + 1
                                tSheet.Cells(rowCounter, 1).EntireRow.Insert()
                                tSheet.Cells(rowCounter, tSheet.Cells("cKodas").Column).Value = .Cells(SctRowA, .Cells("cKodas").Column).Text
                                tSheet.Cells(rowCounter, tSheet.Cells("cPavadinimas").Column).FormulaR1C1 = .Cells(SctRowA, .Cells("cPavadinimas").Column).Text
                                tSheet.Cells(rowCounter, tSheet.Cells("cMatoVnt").Column).FormulaR1C1 = .Cells(SctRowA, .Cells("cMatoVnt").Column).Text
                                tSheet.Cells(rowCounter, tSheet.Cells("cKiekis").Column).Value = .Cells(SctRowA, .Cells("cKiekis").Column).Value
                                tSheet.Cells(rowCounter, tSheet.Cells("cNorma").Column).FormulaR1C1 = DarboKaina
                                tSheet.Cells(rowCounter, tSheet.Cells("cVidKat").Column).FormulaR1C1 = DarboPerskaciavimas
                                tSheet.Cells(rowCounter, tSheet.Cells("cKaina").Column).Value = DarboPapildoma
                                tSheet.Cells(rowCounter, tSheet.Cells("cSuma").Column).Value = DarboJega
                                tSheet.Cells(rowCounter, tSheet.Cells("cEilNr").Column).FormulaR1C1 = .Cells(SctRowA, .Cells("cEilNr").Column).Text
                                ' Parašom aukščiau.
                            End If
                            ' The inner loop stopped on the first non-resource row. Stepping back
                            ' makes Next revisit that row, so it is checked as a new position or
                            ' section.
                            IRd = IRd - 1
                        Else
                            ' Section codes have a leading number from 1000 to 1999. Val stops at
                            ' "-", so "1000-1" counts too.
                            If Val(sPozymis) >= 1000 And Val(sPozymis) < 2000 And skyriaisBool Then
                                rowCounter = rowCounter + 1
                                tSheet.Cells(rowCounter, 1).EntireRow.Insert()
                                tSheet.Cells(rowCounter, tSheet.Cells("cPavadinimas").Column).FormulaR1C1 = .Cells(IRd, .Cells("cPavadinimas").Column).Text
                                tSheet.Cells(rowCounter, tSheet.Cells("cPozymis").Column).FormulaR1C1 = .Cells(IRd, .Cells("cPozymis").Column).Text
                                ' Stores the source row number in the LastCol column.
                                tSheet.Cells(rowCounter, tSheet.Cells("LastCol").Column).FormulaR1C1 = IRd
                                ' A code without "-" opens a section, and a code with "-" closes
                                ' the last one opened.
                                If InStr(sPozymis, "-") = 0 Then
                                    AmountFirstCell = rowCounter

                                    ' The address is built from the source sheet's columns but
                                    ' applied to tSheet, covering cEilNr up to the column left of
                                    ' cSuma.
                                    With tSheet.Range(.Cells(rowCounter, .Cells("cEilNr").Column).Address & ":" & .Cells(rowCounter, .Cells("cSuma").Column - 1).Address)
                                        .Font.Bold = True
                                        .HorizontalAlignment = HAlign.General
                                        .VerticalAlignment = VAlign.Bottom
                                        With .Borders(BordersIndex.EdgeBottom)
                                            .Color = System.Drawing.Color.Gray
                                            .LineStyle = LineStyle.Double
                                            .Weight = BorderWeight.Thin
                                        End With
                                        .RowHeight = .RowHeight + 10
                                    End With
                                Else
                                    ' Sums from the opening row to the row above. With
                                    ' AmountFirstCell 12 and rowCounter 17, this gives
                                    ' =SUM(R[-5]C:R[-1]C), covering rows 12 to 16.
                                    tSheet.Cells(rowCounter, tSheet.Cells("cSuma").Column).FormulaR1C1 = "=SUM(R[" & AmountFirstCell - rowCounter & "]C:R[-1]C)"
                                    tSheet.Cells(rowCounter, tSheet.Cells("cSuma").Column).NumberFormat = "0,00"
                                    SetVisuals(AmountFirstCell, rowCounter, True)

                                    With tSheet.Range(.Cells(rowCounter, .Cells("cEilNr").Column).Address & ":" & .Cells(rowCounter, .Cells("cSuma").Column - 1).Address)
                                        .Font.Bold = True
                                        .HorizontalAlignment = HAlign.General

                                        With .Borders(BordersIndex.EdgeTop)
                                            .Color = System.Drawing.Color.Gray
                                            .LineStyle = LineStyle.Double
                                            .Weight = BorderWeight.Thin
                                        End With
                                        .EntireRow.AutoFit()
                                    End With
                                    ' The single cell left of cSuma is bordered on every edge.
                                    With tSheet.Range(.Cells(rowCounter, .Cells("cSuma").Column - 1).Address & ":" & .Cells(rowCounter, .Cells("cSuma").Column - 1).Address)
                                        With .Borders
                                            .Color = System.Drawing.Color.Gray
                                            .LineStyle = LineStyle.Double
                                            .Weight = BorderWeight.Thin
                                        End With
                                        .EntireRow.AutoFit()
                                    End With
                                End If
                            End If
                        End If
                    Next
                    ' If any row was inserted, SetVisuals with False covers the whole output
                    ' block.
                    If rowCounter > tSheet.Cells("cPavadinimas").Row Then SetVisuals(tSheet.Cells("cPavadinimas").Row + 1, rowCounter, False)
                    ' The bottom border goes on the last output row; if nothing was added, that is
                    ' the cPavadinimas row itself.
                    With tSheet.Range(.Cells(rowCounter, .Cells("cEilNr").Column).Address & ":" & .Cells(rowCounter, .Cells("cSuma").Column - 1).Address)
                        With .Borders(BordersIndex.EdgeBottom)
                            .Color = System.Drawing.Color.Black
                            .LineStyle = LineStyle.Double
                            .Weight = BorderWeight.Thin
                        End With
                    End With
                End If

                ' These lookups run whether or not the scan above ran. Each value comes from the
                ' column matching its code, and only a cell equal to the whole placeholder is
                ' replaced.
                Dim medziagosRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address). _
                                                                    Find("4000-02", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                tSheet.UsedRange.Replace("@PMedV", CStr(.Cells(medziagosRow, .Cells("cMedziagos").Column).Value), LookAt.Whole, SearchOrder.ByRows, False)

                Dim mechanizmaiRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address). _
                                                                    Find("4000-03", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                tSheet.UsedRange.Replace("@PMechV", CStr(.Cells(mechanizmaiRow, .Cells("cMechanizmai").Column).Value), LookAt.Whole, SearchOrder.ByRows, False)

                Dim darbasRow As Long = .Range(.Cells("cPozymis").Address & ":" & .Cells("cPozymis").Offset(.UsedRange.RowCount, 0).Address). _
                                                                    Find("4000-04", .Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByRows, SearchDirection.Next, True).Row
                tSheet.UsedRange.Replace("@PDarbV", CStr(.Cells(darbasRow, .Cells("cDarbas").Column).Value), LookAt.Whole, SearchOrder.ByRows, False)

                ' SpreadsheetGear's Cells(0, 0) is zero-based, so this reads the top-left cell of
                ' the KainuLygis range.
                tSheet.UsedRange.Replace("@KainuLygis", CStr(.Cells("KainuLygis").Cells(0, 0).Value), LookAt.Part, SearchOrder.ByRows, False)
            End With
        Catch Ex As Exception
            ' SctRowA is the last source row reached, which points to the failing row.
            MsgBox("Klaida renkant duomenis į žiniaraštį (" & SctRowA & "eilutėje): " & Ex.Message)
        Finally
            tSheet.WorkbookSet.ReleaseLock()
            frmDOC.WorkbookView1.ReleaseLock()

            ' DocumentReady is restored and the optional sort runs even after an error.
            DocumentReady = True

            If sort_equal_thingie Then bRusiuoti.PerformClick()
        End Try
    End Sub
End Class
