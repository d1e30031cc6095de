' Builds printable act forms from the estimate worksheet open in frmMain, and reconciles that
' worksheet against other workbooks on disk. MakeF3, MakeF29 and MakeF30 each open a template into
' this form's WorkbookView1, copy or total values from frmMain's active sheet into it, pass the
' result to frmMain.ReplaceEtas and show the form modally. The ribbon handlers then print the form
' or export it to XLS, XML or PDF. CheckForCalcErrors asks frmPaklaidos which row groups to
' process and calls IstraukiamSumas. That call writes into column 30 of frmMain's sheet the
' samata.xls sum less every other act's sum and this act's own. CheckForCalcErrors then folds
' those differences into quantities or sums. IstraukiamSumas and ReloadLikuciai load each other
' workbook into frmTempDOC.WorkbookView1 one at a time; their While scans start just below the
' cPozymis header cell and run until a "4000-01" marker row.
Imports SpreadsheetGear.Windows.Forms
Imports System.Globalization
Imports System.IO
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing.Printing
Imports SautinSoft

''' <summary>
''' Form whose WorkbookView1 holds the generated act. The code here locks this view,
''' frmMain.WorkbookView1 and frmTempDOC.WorkbookView1 with GetLock before reading or changing their
''' workbooks, and pairs each lock with a ReleaseLock.
''' </summary>
Public Class frmDOC

    ''' <summary>
    ''' Flips the item's Tag between 0 and 1 and shows the image with that index, so the Tag serves
    ''' as both the toggle state and the image index. For example, Tag 0 becomes 1 and image 1 of
    ''' imglistCheck is shown.
    ''' </summary>
    Private Sub bDontShow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDontShow.ItemClick
        e.Item.Tag = 1 - e.Item.Tag
        e.Item.Glyph = imglistCheck.Images(CInt(e.Item.Tag))
    End Sub

    ''' <summary>
    ''' Registers the extra DevExpress skins and turns on form skinning and visual styles each time
    ''' this form loads.
    ''' </summary>
    Private Sub frmDOC_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        DevExpress.UserSkins.BonusSkins.Register()
        DevExpress.Skins.SkinManager.EnableFormSkins()
        Application.EnableVisualStyles()
    End Sub

    ''' <summary>
    ''' Runs only when frmPaklaidos closes with OK. Each checked checkbox selects a row group, and
    ''' its radio group chooses how the column 30 difference is absorbed: 0 adds it to the quantity
    ''' and 1 adds it to the sum. IstraukiamSumas runs before any change so that column 30 holds
    ''' current differences. It runs again after each group so the column reflects the edits just
    ''' made.
    ''' </summary>
    Sub CheckForCalcErrors()
        If frmPaklaidos.ShowDialog = DialogResult.OK Then
            Call IstraukiamSumas()
            ' The main view stays locked for the whole pass. Finally releases it even if a Find or
            ' a cell conversion throws.
            frmMain.WorkbookView1.GetLock()
            Try
            Dim cKiekis As Long
            Dim cNormaColumn As Long
            Dim cPozymisColumn As Long
            Dim cKainaColumn As Long
            'get column numbers of above fields
            cPozymisColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
            cKiekis = frmMain.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column
            Dim cSumaColumn As Long = frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column
            cNormaColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cNorma").Column
            cKainaColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column
            ' Column 30 is the fixed column where IstraukiamSumas writes each row's remaining
            ' difference. It is an index, not a named cell.
            Dim cEilNr As Long = 30

            Dim DimCurrentRow As Long = 0
            Dim DimCurrentPozymis As String = ""
            'MarkPaklaidos
            If frmPaklaidos.CheckBox1.Checked = True Then

                ' Rows directly below the cPozymis header are scanned until the marker text is
                ' exactly "4000-01". The sheet must contain that marker below the header for the
                ' scan to end.
                DimCurrentRow = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
                DimCurrentPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cPozymisColumn).Text
                While DimCurrentPozymis <> "4000-01"

                    ' Group 1 covers rows whose marker's leading number is 1 to 99. Val("12a")
                    ' gives 12, while empty or non-numeric text gives 0 and is skipped. Rows with
                    ' a zero difference are left alone.
                    If Val(DimCurrentPozymis) > 0 And Val(DimCurrentPozymis) < 100 Then
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value <> 0 Then
                            If frmPaklaidos.RadioGroup2.EditValue = 0 Then
                                ' Quantity mode appends "+difference/price" to the quantity cell's
                                ' formula text. For example, a difference of 10 at price 2.5
                                ' appends "+4".
                                frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cKiekis).FormulaR1C1 = (frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cKiekis).FormulaR1C1 & "+" & frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cKainaColumn).Value)
                            ElseIf frmPaklaidos.RadioGroup2.EditValue = 1 Then

                                ' Sum mode appends "+difference" to the sum cell's formula text
                                ' instead, so the price and quantity stay as they are.
                                frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cSumaColumn).FormulaR1C1 = (frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cSumaColumn).FormulaR1C1 & "+" & frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value)
                            End If

                        End If

                    End If
                    DimCurrentRow += 1
                    DimCurrentPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cPozymisColumn).Text
                End While
                Call IstraukiamSumas()
            End If 'frmPaklaidos.Checkbox1.cheked=true

            ' Group 2 covers rows with an empty marker and uses the RadioGroup1 choice.
            If frmPaklaidos.CheckBox2.Checked = True Then
                DimCurrentRow = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
                DimCurrentPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cPozymisColumn).Text
                While DimCurrentPozymis <> "4000-01"

                    If DimCurrentPozymis = "" Then
                        If frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value <> 0 Then
                            If frmPaklaidos.RadioGroup1.EditValue = 0 Then
                                ' Unlike group 1, quantity mode here writes the computed number
                                ' rather than extending the formula. Quantity 5, difference 10 and
                                ' price 2.5 store 9, which replaces any formula in the cell.
                                frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cKiekis).FormulaR1C1 = (frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cKiekis).Value + frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cKainaColumn).Value)
                            ElseIf frmPaklaidos.RadioGroup1.EditValue = 1 Then

                                frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cSumaColumn).FormulaR1C1 = (frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cSumaColumn).FormulaR1C1 & "+" & frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value)
                            End If

                        End If

                    End If
                    DimCurrentRow += 1
                    DimCurrentPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cPozymisColumn).Text
                End While
                Call IstraukiamSumas()
            End If

            ' Group 3 covers the rows from "4000-01" onward and uses RadioGroup3 with the cDarbas
            ' column.
            If frmPaklaidos.CheckBox3.Checked = True Then
                Dim cDarbasColumn As Long = frmMain.WorkbookView1.ActiveWorksheet.Cells("cDarbas").Column
                Dim cMedziagosColumn As Long = frmMain.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column
                Dim cMechanizmaiColumn As Long = frmMain.WorkbookView1.ActiveWorksheet.Cells("cMechanizmai").Column

                ' Find starts after the cPozymis header and searches by columns for an exact,
                ' case-sensitive "4000-01". If there is none, Find returns Nothing and reading Row
                ' throws; the Finally below still releases the lock.
                DimCurrentRow = frmMain.WorkbookView1.ActiveWorksheet.UsedRange.Find("4000-01", frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, True).Row
                DimCurrentPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cPozymisColumn).Text


                ' Val reads only the leading digits, so "4000-01" and "4000-09" both give 4000 and
                ' keep the loop going. The first row whose marker reads below 4000, including an
                ' empty one, ends it.
                While Val(DimCurrentPozymis) >= 4000
                    If frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value <> 0 Then
                        If frmPaklaidos.RadioGroup3.EditValue = 0 Then
                            ' In quantity mode only the 4000-04, 4000-08 and 4000-09 rows change,
                            ' and cDarbas is raised in proportion, with f being the sum per unit
                            ' of cDarbas. With sum 200 and cDarbas 100, f is 2, and a difference
                            ' of 10 makes cDarbas 105. Other rows in this group are left alone in
                            ' this mode.
                            If DimCurrentPozymis = "4000-04" Or DimCurrentPozymis = "4000-09" Or DimCurrentPozymis = "4000-08" Then
                                Dim f As Double = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cSumaColumn).Value / frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cDarbasColumn).Value
                                frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cDarbasColumn).Value = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cDarbasColumn).Value + frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value / f
                            End If
                        ElseIf frmPaklaidos.RadioGroup3.EditValue = 1 Then
                            ' Sum mode appends "+difference" to the sum formula text of any row in
                            ' this group, as in the other groups.
                            frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cSumaColumn).FormulaR1C1 = (frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cSumaColumn).FormulaR1C1 & "+" & frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cEilNr).Value)
                        End If
                    End If
                    DimCurrentRow += 1
                    DimCurrentPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells(DimCurrentRow, cPozymisColumn).Text
                End While
                Call IstraukiamSumas()
            End If

            Finally
                frmMain.WorkbookView1.ReleaseLock()
            End Try
        End If 'Ok

    End Sub

    ''' <summary>
    ''' For each row group checked in frmPaklaidos, writes into column 30 of frmMain's sheet
    ''' samata.xls's sum for that row, minus the cSuma of every other act, minus this act's own
    ''' cSuma. For example, a samata sum of 1000, another act's 300 and this act's 600 leave 100.
    ''' Rows are matched by index only, so all the workbooks must share the same row layout. The
    ''' main view stays locked throughout, and frmTempDOC's view is locked around each workbook it
    ''' loads.
    ''' </summary>
    Sub IstraukiamSumas()
        Dim DirectoriesFound As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim Direktorija As String
        Dim Dim_cSuma As Long
        Dim Dim_cKiekis As Long
        Dim Dim_cPozymis As Long
        Dim Eilute As Long
        Dim cSuma As Long
        Dim cKiekis As Long
        Dim cPozymis As Long
        Dim cEilNr As Long
        Dim psw As String
        ' Two levels up from the current workbook. With the act at C:\Obj\Act1\aktas.xls,
        ' ParentDir is C:\Obj, where samata.xls and the other act folders are looked up.
        Dim ParentDir As String = FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(frmMain.WorkbookView1.ActiveWorkbook.FullName))

        Eilute = 0
        frmMain.WorkbookView1.GetLock()
        cPozymis = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
        cKiekis = frmMain.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column
        cSuma = frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column
        cEilNr = 30
        psw = ""
        frmTempDOC.WorkbookView1.GetLock()
        Try
            ' Whatever frmTempDOC had open is closed first, so samata.xls becomes its active
            ' workbook. If opening fails, both locks are released and the error is rethrown to the
            ' caller.
            frmTempDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
            frmTempDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(ParentDir & "\samata.xls")
        Catch
            frmTempDOC.WorkbookView1.ReleaseLock()
            frmMain.WorkbookView1.ReleaseLock()
            Throw
        End Try

        'get column numbers of above fields
        Dim_cPozymis = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
        Dim_cKiekis = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column
        Dim_cSuma = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column

        ' The first pass seeds column 30 from samata.xls, reading the samata row that has the same
        ' index as the main row.
        Eilute = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
        psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
        While psw <> "4000-01"
            ' An empty-marker row takes the samata.xls sum only when the same row is also
            ' empty-marked there; otherwise it starts from 0.
            If psw = "" And frmPaklaidos.CheckBox2.Checked = True AndAlso frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text = "" Then
                frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cSuma).Value
            ElseIf psw = "" And frmPaklaidos.CheckBox2.Checked = True Then
                frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = 0
            End If 'sum=""
            ' Group 1 rows take samata's sum only when the samata row's marker is also 1 to 99.
            ' Otherwise column 30 keeps its earlier value for that row.
            If Val(psw) > 0 And Val(psw) < 100 And frmPaklaidos.CheckBox1.Checked = True Then

                If Val(frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text) > 0 And Val(frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text) < 100 Then
                    frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cSuma).Value

                End If

            End If 'Val(psw)>0...

            Eilute += 1
            psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
        End While 'psw<>4000-01
        ' Group 3 continues from the "4000-01" row where the loop above stopped. It copies
        ' samata's sum for each row while the main marker reads at least 4000.
        If frmPaklaidos.CheckBox3.Checked = True Then
            While Val(psw) >= 4000
                frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cSuma).Value

                Eilute += 1
                psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
            End While
        End If 'frmpaklaidos.check3
        ' The samata.xls lock is dropped before the folder loop, which locks frmTempDOC again for
        ' each act it opens.
        frmTempDOC.WorkbookView1.ReleaseLock()
        ' The other acts are the top-level subfolders of ParentDir whose names match the wildcard
        ' pattern; each is opened through its aktas.xls.
        DirectoriesFound = My.Computer.FileSystem.GetDirectories(ParentDir, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
        For Each Direktorija In DirectoriesFound
            ' The current act's own folder is skipped by an exact string comparison of full paths.
            ' Its sums are subtracted in the final pass instead.
            If Direktorija & IO.Path.DirectorySeparatorChar & "aktas.xls" <> frmMain.WorkbookView1.ActiveWorkbook.FullName Then

                frmTempDOC.WorkbookView1.GetLock()
                frmTempDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                frmTempDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(Direktorija & IO.Path.DirectorySeparatorChar & "aktas.xls")
                'get column numbers of above fields
                Dim_cPozymis = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
                Dim_cSuma = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column

                ' The second pass subtracts each other act's cSuma from column 30, using the same
                ' row index, for rows whose marker group matches on both sides. Column 30 ends up
                ' holding a number, not a formula.
                Eilute = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
                psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
                While psw <> "4000-01"

                    If psw = "" And frmPaklaidos.CheckBox2.Checked = True AndAlso frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text = "" Then
                        frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).Value - frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cSuma).Value
                    End If 'sum=""
                    If Val(psw) > 0 And Val(psw) < 100 And frmPaklaidos.CheckBox1.Checked = True Then
                        If Val(frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text) > 0 And Val(frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text) < 100 Then
                            frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).Value - frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cSuma).Value


                        End If

                    End If 'Val(psw)>0 and Val(psw)<100...
                    Eilute += 1
                    psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text

                End While 'psw<>4000-01

                ' These rows are subtracted while the main marker reads at least 4000, without
                ' checking the other act's marker.
                If frmPaklaidos.CheckBox3.Checked = True Then
                    While Val(psw) >= 4000
                        frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).Value - frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cSuma).Value
                        Eilute += 1
                        psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
                    End While
                End If 'frmpaklaidos.check3

                frmTempDOC.WorkbookView1.ReleaseLock()

            End If
        Next

        ' The last pass subtracts this act's own cSuma, leaving the amount still open after all
        ' acts.
        Eilute = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
        psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
        While psw <> "4000-01"
            If psw = "" And frmPaklaidos.CheckBox2.Checked = True AndAlso frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text = "" Then

                frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).Value - frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cSuma).Value

            End If   'psw=""
            If Val(psw) > 0 And Val(psw) < 100 And frmPaklaidos.CheckBox1.Checked = True Then

                If Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text) > 0 And Val(frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text) < 100 Then

                    frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).Value - frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cSuma).Value

                End If
            End If  'val(psw)>0...
            Eilute += 1
            psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
        End While 'psw<>4000-01
        If frmPaklaidos.CheckBox3.Checked = True Then
            While Val(psw) >= 4000
                frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cEilNr).Value - frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cSuma).Value

                Eilute += 1
                psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymis).Text
            End While
        End If 'frmpaklaidos.check3
        frmMain.WorkbookView1.ReleaseLock()

    End Sub

    ''' <summary>
    ''' Lowers the cLikutis formula of each matched row by the cKiekis recorded in every other act,
    ''' by appending "-quantity" terms; a formula =12 becomes =12-5 after an act with 5. Terms are
    ''' appended to whatever the formula already holds, so a second call appends each term again.
    ''' With LType 3 the resulting cLikutis value is then copied into cKiekis for empty-marker rows.
    ''' </summary>
    Sub ReloadLikuciai(ByVal LType As Integer)

        Dim DirectoriesFound As System.Collections.ObjectModel.ReadOnlyCollection(Of String)
        Dim ParentDir As String = FileIO.FileSystem.GetParentPath(FileIO.FileSystem.GetParentPath(frmMain.WorkbookView1.ActiveWorkbook.FullName))

        Dim Direktorija As String
        Dim Eilute As Long
        Dim cPozymisColumn As Long
        Dim cLikutisColumn As Long
        Dim cKiekisColumn As Long
        Dim psw As String
        Dim Dim_cPozymis As Long
        Dim Dim_cKiekis As Long
        Dim Dim_Pozymis_Value As String

        Eilute = 0
        cPozymisColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
        cLikutisColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cLikutis").Column
        cKiekisColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column
        psw = ""
        Dim_Pozymis_Value = ""
        DirectoriesFound = My.Computer.FileSystem.GetDirectories(ParentDir, FileIO.SearchOption.SearchTopLevelOnly, "* -=?a?")
        For Each Direktorija In DirectoriesFound
            If Direktorija & IO.Path.DirectorySeparatorChar & "aktas.xls" <> frmMain.WorkbookView1.ActiveWorkbook.FullName Then
                frmTempDOC.WorkbookView1.GetLock()
                frmTempDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Close()
                frmTempDOC.WorkbookView1.ActiveWorkbookSet.Workbooks.Open(Direktorija & IO.Path.DirectorySeparatorChar & "aktas.xls")
                'get column numbers of above fields
                Dim_cPozymis = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column
                Dim_cKiekis = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column

                Eilute = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
                psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymisColumn).Text
                While psw <> "4000-01"

                    ' An empty-marker row matches only when the other act's row is also empty. The
                    ' main row's cKiekis is then cleared before the subtraction term is added.
                    If psw = "" Then
                        Dim_Pozymis_Value = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text
                        If Dim_Pozymis_Value = "" Then

                            frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cKiekisColumn).FormulaR1C1 = ""
                            ' MyCDBL turns a blank quantity in the other act into 0, so "-0" is
                            ' appended instead of the conversion failing.
                            frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cLikutisColumn).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cLikutisColumn).FormulaR1C1 & "-" & MyCDBL(frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cKiekis).Value)

                        End If
                    ElseIf Val(psw) < 100 Then
                        Dim_Pozymis_Value = frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cPozymis).Text
                        If Val(Dim_Pozymis_Value) = Val(psw) Then
                            frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cLikutisColumn).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cLikutisColumn).FormulaR1C1 & "-" & MyCDBL(frmTempDOC.WorkbookView1.ActiveWorksheet.Cells(Eilute, Dim_cKiekis).Value)

                        End If
                    End If
                    Eilute += 1
                    psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymisColumn).Text
                End While

                frmTempDOC.WorkbookView1.ReleaseLock()
            End If
        Next

        ' The second pass runs once, after every other act has been processed.
        cKiekisColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column
        cLikutisColumn = frmMain.WorkbookView1.ActiveWorksheet.Cells("cLikutis").Column

        Eilute = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1
        psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymisColumn).Text
        While psw <> "4000-01"
            If psw = "" Then
                ' Only LType 3 uses this pass; for other values the method ends with just cLikutis
                ' updated.
                If LType = 3 Then

                    ' The evaluated cLikutis value is written into cKiekis as a constant.
                    frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cKiekisColumn).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cLikutisColumn).Value

                End If
            End If
            Eilute += 1
            psw = frmMain.WorkbookView1.ActiveWorksheet.Cells(Eilute, cPozymisColumn).Text
        End While
    End Sub

    ''' <summary>
    ''' Blank or whitespace-only text, including an empty cell, gives 0. Other text goes through
    ''' CDbl, which uses the current culture and throws InvalidCastException on text that is not a
    ''' number.
    ''' </summary>
    Function MyCDBL(ByVal s As String) As Double
        If Trim(s) = "" Then
            MyCDBL = 0
        Else
            MyCDBL = CDbl(s)
        End If
    End Function

    ''' <summary>
    ''' Fills the template chosen by plati with totals from the main sheet's 4000-14 to 4000-17
    ''' marker rows and the sums from AcquireSums, then shows this form modally.
    ''' </summary>
    Sub MakeF3(ByVal plati As Boolean)
        Dim SuLt As Boolean
        Dim AktoForma As String = "AktoF3p.Standartinė.xls"

        Me.Text = "Akto forma Nr. 3 (plati)"
        If plati = False Then
            AktoForma = "AktoF3s.Standartinė.xls"
            Me.Text = "Akto forma Nr. 3 (siaura)"
        End If
        With WorkbookView1
            .GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            ' Templates sit beside the folder that holds the executable: a StartupPath of
            ' C:\App\bin gives C:\App\Templates\. Any workbook already in this view is closed
            ' first.
            .ActiveWorkbookSet.Workbooks.Open(Directory.GetParent(Application.StartupPath).FullName & "\Templates\" & AktoForma)

            Dim irengimaiSuma As Double
            Dim iseVISO As Long
            Dim VisiDarbai As Long
            Dim VisiDarbaiSuma As Double
            Dim PVMas As Long
            Dim PVMSuma As Double
            Dim MedziagosIsViso As Double
            Dim visoSuPVM As Long
            Dim visoSuPVMSuma As Double

            'find values to fill the form
            frmMain.WorkbookView1.GetLock()
            Try
            ' Each total row is found by an exact, case-insensitive search for its marker after
            ' the cPozymis cell. A missing marker makes Find return Nothing and the Row read
            ' throw; the outer Catch then releases both locks and rethrows.
            iseVISO = frmMain.WorkbookView1.ActiveWorksheet.UsedRange.Find _
                ("4000-14", frmMain.WorkbookView1.ActiveWorksheet.Range("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False).Row
            irengimaiSuma = frmMain.WorkbookView1.ActiveWorksheet.Cells(iseVISO, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value
            VisiDarbai = frmMain.WorkbookView1.ActiveWorksheet.UsedRange.Find _
                ("4000-15", frmMain.WorkbookView1.ActiveWorksheet.Range("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False).Row
            VisiDarbaiSuma = frmMain.WorkbookView1.ActiveWorksheet.Cells(VisiDarbai, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value
            PVMas = frmMain.WorkbookView1.ActiveWorksheet.UsedRange.Find _
                ("4000-16", frmMain.WorkbookView1.ActiveWorksheet.Range("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False).Row
            PVMSuma = frmMain.WorkbookView1.ActiveWorksheet.Cells(PVMas, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value
            ' The cMedziagos value of the 4000-16 row is the value later written to PVMproc.
            MedziagosIsViso = frmMain.WorkbookView1.ActiveWorksheet.Cells(PVMas, frmMain.WorkbookView1.ActiveWorksheet.Cells("cMedziagos").Column).Value
            visoSuPVM = frmMain.WorkbookView1.ActiveWorksheet.UsedRange.Find _
                ("4000-17", frmMain.WorkbookView1.ActiveWorksheet.Range("cPozymis"), FindLookIn.Values, LookAt.Whole, SearchOrder.ByColumns, SearchDirection.Next, False).Row
            visoSuPVMSuma = frmMain.WorkbookView1.ActiveWorksheet.Cells(visoSuPVM, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value

            Try
                ' SuLt becomes True when any cell text contains "Lt/€". When nothing matches, Find
                ' returns Nothing, the Row read throws, and the empty Catch leaves SuLt False.
                If frmMain.WorkbookView1.ActiveWorksheet.UsedRange.Find _
                  ("Lt/€", frmMain.WorkbookView1.ActiveWorksheet.Cells(1, 1), FindLookIn.Values, LookAt.Part, SearchOrder.ByRows, SearchDirection.Next, True).Row > 0 Then
                    SuLt = True
                End If
            Catch ex As Exception
            End Try
            Catch
                frmMain.WorkbookView1.ReleaseLock()
                .ReleaseLock()
                Throw
            End Try
            ' The main view is unlocked before AcquireSums runs; this view stays locked until the
            ' form is filled.
            frmMain.WorkbookView1.ReleaseLock()

            Dim sumaNuoMetuPradzios As Double
            Dim sumaNuoMetuPradziosPVM As Double
            Dim sumaAtliktuDarbuVerte As Double
            Dim sumaNuoStatybosPradzios As Double
            Dim sumaNuoStatybosPradziosPVM As Double
            Dim sumaAtliktuDarbuVertePVM As Double
            Dim sumaAtliktuDarbuVerteSuPVM As Double
            Dim sumaNuoStatybosPradziosSuPVM As Double
            Dim sumaNuoMetuPradziosSuPVM As Double
            ' The nine sums start at 0 and are passed with SuLt to AcquireSums along with the
            ' current workbook's path. The form receives whatever they hold after the call.
            AcquireSumsM.AcquireSums(frmMain.WorkbookView1.ActiveWorkbook.FullName, _
                    sumaAtliktuDarbuVerte, sumaAtliktuDarbuVertePVM, sumaAtliktuDarbuVerteSuPVM, _
                    sumaNuoStatybosPradzios, sumaNuoStatybosPradziosPVM, sumaNuoStatybosPradziosSuPVM, _
                    sumaNuoMetuPradzios, sumaNuoMetuPradziosPVM, sumaNuoMetuPradziosSuPVM, SuLt)
            'Fill data to ActiveSheet
            With .ActiveWorksheet
                'fill atliktu darbu verte
                .Cells(.Cells("IsVisoPriesPVM").Row, .Cells("cAtliktuDarbuVerte").Column).FormulaR1C1 = VisiDarbaiSuma
                ' Each value lands where the row of IsVisoPriesPVM, PVM or IsVisoSuPVM crosses the
                ' value's named column, so the template's named cells decide placement.
                .Cells(.Cells("PVM").Row, .Cells("cAtliktuDarbuVerte").Column).FormulaR1C1 = PVMSuma
                .Cells(.Cells("IsVisoSuPVM").Row, .Cells("cAtliktuDarbuVerte").Column).FormulaR1C1 = visoSuPVMSuma

                'fill irengimai column
                .Cells(.Cells("IsVisoPriesPVM").Row, .Cells("cIrengimai").Column).FormulaR1C1 = irengimaiSuma
                'fill PVM proc
                .Cells("PVMproc").FormulaR1C1 = MedziagosIsViso
                ' If a name used here is missing from the template, the lookup throws. The empty
                ' Catch skips the rest of this block and the fill continues.
                Try
                    'fill samatine verte
                    .Cells(.Cells("IsVisoPriesPVM").Row, .Cells("cSamatineVerte").Column).FormulaR1C1 = sumaAtliktuDarbuVerte
                    .Cells(.Cells("PVM").Row, .Cells("cSamatineVerte").Column).FormulaR1C1 = sumaAtliktuDarbuVertePVM
                    .Cells(.Cells("IsVisoSuPVM").Row, .Cells("cSamatineVerte").Column).FormulaR1C1 = sumaAtliktuDarbuVerteSuPVM
                Catch ex As Exception

                End Try

                'fill Nuo statybos pradzios
                .Cells(.Cells("IsVisoPriesPVM").Row, .Cells("cNuoStatybosPradzios").Column).FormulaR1C1 = sumaNuoStatybosPradzios
                .Cells(.Cells("PVM").Row, .Cells("cNuoStatybosPradzios").Column).FormulaR1C1 = sumaNuoStatybosPradziosPVM
                .Cells(.Cells("IsVisoSuPVM").Row, .Cells("cNuoStatybosPradzios").Column).FormulaR1C1 = sumaNuoStatybosPradziosSuPVM
                ' Same handling as the block above: a failed lookup skips only these three cells.
                Try
                    'fill Nuo metu    
                    .Cells(.Cells("IsVisoPriesPVM").Row, .Cells("cNuoMetuPradzios").Column).FormulaR1C1 = sumaNuoMetuPradzios
                    .Cells(.Cells("PVM").Row, .Cells("cNuoMetuPradzios").Column).FormulaR1C1 = sumaNuoMetuPradziosPVM
                    .Cells(.Cells("IsVisoSuPVM").Row, .Cells("cNuoMetuPradzios").Column).FormulaR1C1 = sumaNuoMetuPradziosSuPVM
                Catch ex As Exception

                End Try
                'write sum in words
                Try
                    ' Cells(0, 0) is the top-left cell of the IsVisoApmokejimui range, and the
                    ' currency code is the upper-cased Valiuta value. Any failure, such as a
                    ' missing Valiuta name, retries once with "LTL".
                    .Cells("SumaZodziais").FormulaR1C1 = SumaZodziais.SumLT(.Cells("IsVisoApmokejimui").Cells(0, 0).Value, 0, UCase(.Cells("Valiuta").Value))
                Catch ex As Exception
                    .Cells("SumaZodziais").FormulaR1C1 = SumaZodziais.SumLT(.Cells("IsVisoApmokejimui").Cells(0, 0).Value, 0, "LTL")

                End Try

            End With
            ' ReplaceEtas receives the main workbook's path and the filled sheet while this view
            ' is still locked.
            frmMain.ReplaceEtas(frmMain.WorkbookView1.ActiveWorkbook.FullName, .ActiveWorksheet)
            .ReleaseLock()

        End With
        ' The form is shown modally only after this view's lock has been released.
        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Copies each main-sheet row whose marker's leading number is 20–69 or 90–99 and whose cSuma
    ''' is not 0 into the template chosen by gamybine. It then sorts the block, merges duplicate
    ''' lines and draws borders.
    ''' </summary>
    Sub MakeF29(ByVal gamybine As Boolean)
        Dim AktoForma As String = "AktoF29g.Standartinė.xls"
        Dim PozymisTxt As String
        Me.Text = "Akto forma Nr. 29 (gamybinė)"
        If gamybine = False Then
            AktoForma = "AktoF29buh.Standartinė.xls"
            Me.Text = "Akto forma Nr. 29 (buhalterinė)"
        End If
        With WorkbookView1
            .GetLock()
            Dim Kodas As Long
            Dim cLastRowCol As Long
            Dim cLastColumnCol As Long
            frmMain.WorkbookView1.GetLock()
            ' The main cKodas column is read before the template replaces this view's workbook.
            ' The template's own columns are looked up by name for each write.
            Kodas = frmMain.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(Directory.GetParent(Application.StartupPath).FullName & "\Templates\" & AktoForma)
            ' New lines go straight below the template's cPavadinimas header, and each insert
            ' pushes the template's remaining rows down.
            Dim cCurrentRow As Long = .ActiveWorksheet.Cells("cPavadinimas").Row + 1
            Dim i As Integer
            'filter zeros
            For i = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1 To frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount - 1
                PozymisTxt = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Value
                ' Markers "25" and "95" qualify, while "15", "70" and "4000-01" do not. A row in
                ' range whose cSuma is 0 is also left out.
                If ((Val(PozymisTxt) > 19 And Val(PozymisTxt) < 70) Or (Val(PozymisTxt) > 89 And Val(PozymisTxt) < 100)) And frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value <> 0 Then

                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Insert(InsertShiftDirection.Down)
                    ' The code is copied as its displayed text; name, unit, price and quantity are
                    ' copied as values.
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKodas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, Kodas).Text
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cPavadinimas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Value
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cMatoVnt").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value

                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKaina").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column).Value

                    ' The price keeps the source cell's number format, while the quantity below is
                    ' set to General.
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKaina").Column).NumberFormat = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cKaina").Column).NumberFormat

                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKiekisPagalNorma").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value
                    .ActiveWorksheet.Range(cCurrentRow + 1 & ":" & cCurrentRow + 1).Font.Bold = False
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKodas").Column).HorizontalAlignment = HAlign.Left
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cPavadinimas").Column).HorizontalAlignment = HAlign.Left
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cMatoVnt").Column).HorizontalAlignment = HAlign.Left
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKaina").Column).HorizontalAlignment = HAlign.Right
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKiekisPagalNorma").Column).HorizontalAlignment = HAlign.Right
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKiekisPagalNorma").Column).NumberFormat = "General"
                    If Val(PozymisTxt) > 89 And Val(PozymisTxt) < 100 Then
                        .ActiveWorksheet.Range(cCurrentRow + 1 & ":" & cCurrentRow + 1).Font.Italic = True
                    Else
                        .ActiveWorksheet.Range(cCurrentRow + 1 & ":" & cCurrentRow + 1).Font.Italic = False
                    End If

                    ' Only when gamybine is False is cVertePagalNorma filled, with the row's cSuma
                    ' and its number format.
                    If gamybine = False Then
                        .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cVertePagalNorma").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).Value
                        .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cVertePagalNorma").Column).NumberFormat = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cSuma").Column).NumberFormat
                        .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cVertePagalNorma").Column).HorizontalAlignment = HAlign.Right
                    End If

                    cCurrentRow += 1

                End If
            Next i
            ' Sorting needs at least one copied row; cCurrentRow − 1 is the last copied row.
            If cCurrentRow > .ActiveWorksheet.Cells("cPavadinimas").Row + 1 Then SortF29(.ActiveWorksheet.Cells("cPavadinimas").Row + 1, cCurrentRow - 1)
            ' cCurrentRow is passed ByRef as the exclusive end row, so each merge inside
            ' SumEqualsF29 lowers it by one. For example, 6 copied rows and 2 merges move it back
            ' 2, and the border below covers the 4 rows left.
            SumEqualsF29(.ActiveWorksheet.Cells("cPavadinimas").Row + 1, cCurrentRow, Not gamybine)

            cLastRowCol = .ActiveWorksheet.Cells("cPavadinimas").Row
            cLastColumnCol = .ActiveWorksheet.Cells("cLastColumn").Column
            ' Borders are drawn only when at least one row remains. They run from the first data
            ' row to the last, across columns 0 to cLastColumn.
            If cCurrentRow > cLastRowCol + 1 Then
                'border
                .ActiveWorksheet.Range(.ActiveWorksheet.Cells("cPavadinimas").Row + 1, 0, cCurrentRow - 1, .ActiveWorksheet.Cells("cLastColumn").Column).Borders.LineStyle = LineStyle.Continuous
            End If
            frmMain.ReplaceEtas(frmMain.WorkbookView1.ActiveWorkbook.FullName, .ActiveWorksheet)
            frmMain.WorkbookView1.ReleaseLock()
            .ReleaseLock()
        End With

        Me.ShowDialog()
    End Sub

    ''' <summary>
    ''' Sorts rows StartRow to EndRow, columns 1 to the last used column, on key 2 and then on key
    ''' 1. The second key compares text as numbers, so "10" sorts after "9". Column 0 stays outside
    ''' the sorted block.
    ''' </summary>
    Sub SortF29(ByVal StartRow As Long, ByVal EndRow As Long)

        With WorkbookView1.ActiveWorksheet
            Dim key1 As New SpreadsheetGear.SortKey(2, SpreadsheetGear.SortOrder.Ascending, SortDataOption.Normal)
            Dim key2 As New SpreadsheetGear.SortKey(1, SpreadsheetGear.SortOrder.Ascending, SortDataOption.TextAsNumbers)

            'Sort requested range
            .Range(StartRow, 1, EndRow, .UsedRange.ColumnCount - 1).Sort(SortOrientation.RowsDown, False, key1, key2)

        End With
    End Sub

    ''' <summary>
    ''' Merges each row into the one above when the cKodas, cPavadinimas and cMatoVnt text and the
    ''' cKaina value all match. For example, quantities 3 and 4.5 become one row of 7.5. After a
    ''' delete the next row moves up into CurRow, so the inner loop checks the same position again.
    ''' The accounting variant (Buhalterine) adds the cVertePagalNorma values too.
    ''' </summary>
    Sub SumEqualsF29(ByVal StartRow As Long, ByRef EndRow As Long, ByVal Buhalterine As Boolean)
        ' Starts one below StartRow because each row is compared with the row above it. EndRow is
        ' exclusive.
        Dim CurRow As Long = StartRow + 1
        Dim CurentKodas As String
        Dim PreviousKodas As String
        With WorkbookView1.ActiveWorksheet
            While CurRow < EndRow
                CurentKodas = .Cells(CurRow, .Cells("cKodas").Column).Text
                PreviousKodas = .Cells(CurRow - 1, .Cells("cKodas").Column).Text
                ' Price is compared by value and the other three fields by displayed text.
                While .Cells(CurRow, .Cells("cKodas").Column).Text = .Cells(CurRow - 1, .Cells("cKodas").Column).Text And .Cells(CurRow, .Cells("cPavadinimas").Column).Text = .Cells(CurRow - 1, .Cells("cPavadinimas").Column).Text And .Cells(CurRow, .Cells("cKaina").Column).Value = .Cells(CurRow - 1, .Cells("cKaina").Column).Value And .Cells(CurRow, .Cells("cMatoVnt").Column).Text = .Cells(CurRow - 1, .Cells("cMatoVnt").Column).Text
                    .Cells(CurRow - 1, .Cells("cKiekisPagalNorma").Column).FormulaR1C1 = .Cells(CurRow - 1, .Cells("cKiekisPagalNorma").Column).Value + .Cells(CurRow, .Cells("cKiekisPagalNorma").Column).Value
                    If Buhalterine Then .Cells(CurRow - 1, .Cells("cVertePagalNorma").Column).FormulaR1C1 = .Cells(CurRow - 1, .Cells("cVertePagalNorma").Column).Value + .Cells(CurRow, .Cells("cVertePagalNorma").Column).Value
                    ' The whole sheet row is deleted, which shifts the template rows below it up;
                    ' that is why EndRow is lowered as well.
                    .Cells(CurRow, 1).EntireRow.Delete(DeleteShiftDirection.Up)
                    CurentKodas = .Cells(CurRow, .Cells("cKodas").Column).Text
                    PreviousKodas = .Cells(CurRow - 1, .Cells("cKodas").Column).Text
                    EndRow = EndRow - 1
                End While
                CurRow += 1
            End While
        End With
    End Sub

    ''' <summary>
    ''' Builds the form by pairing each main-sheet row whose marker's leading number is 1–19 with
    ''' the nearest row above it whose marker reads 0. For example, a row named Wall with cKiekis 40
    ''' and cEilNr 3, followed by rows marked 1 and 2, yields two lines. Both are numbered 3, titled
    ''' Wall and carry DarboApimtis 40, each with its own code, unit, cNorma and cKiekis.
    ''' </summary>
    Sub MakeF30()
        Dim AktoForma As String = "AktoF30.Standartinė.xls"
        Dim PozymisTxt As String
        Dim cLastRowCol As Long
        Dim cLastColumnCol As Long
        Me.Text = "Akto forma Nr. 30"
        Dim cCurrentRow As Long
        Dim DarboApimtis As Double
        Dim EilNr As Long
        Dim currentPavadinimas As String
        With WorkbookView1
            .GetLock()
            frmMain.WorkbookView1.GetLock()
            .ActiveWorkbookSet.Workbooks.Close()
            .ActiveWorkbookSet.Workbooks.Open(Directory.GetParent(Application.StartupPath).FullName & "\Templates\" & AktoForma)
            currentPavadinimas = ""
            DarboApimtis = 0
            EilNr = 0
            cCurrentRow = .ActiveWorksheet.Cells("cPavadinimas").Row + 1
            Dim i As Integer

            ' Same row range as in MakeF29: from just below the header to UsedRange.RowCount − 1.
            For i = frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Row + 1 To frmMain.WorkbookView1.ActiveWorksheet.UsedRange.RowCount - 1
                PozymisTxt = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPozymis").Column).Value


                ' Val gives 0 for empty, non-numeric or "0" markers, so each such row resets the
                ' current name, quantity and number. Rows such as "4000-01", which read 4000, fall
                ' into neither branch.
                If Val(PozymisTxt) = 0 Then
                    currentPavadinimas = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cPavadinimas").Column).Text
                    DarboApimtis = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value
                    EilNr = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cEilNr").Column).Value
                ElseIf Val(PozymisTxt) > 0 And Val(PozymisTxt) < 20 Then
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cPavadinimas").Column).EntireRow.Insert(InsertShiftDirection.Down)
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cEilNr").Column).FormulaR1C1 = EilNr
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKodas").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cKodas").Column).Value
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cPavadinimas").Column).FormulaR1C1 = currentPavadinimas
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cMatoVnt").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cMatoVnt").Column).Value

                    ' The source cNorma goes to cLaikoNorma and the source cKiekis to cZmVal.
                    ' DarboApimtis is the paired row's quantity, not this row's.
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cLaikoNorma").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cNorma").Column).Value
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cDarboApimtis").Column).FormulaR1C1 = DarboApimtis
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cZmVal").Column).FormulaR1C1 = frmMain.WorkbookView1.ActiveWorksheet.Cells(i, frmMain.WorkbookView1.ActiveWorksheet.Cells("cKiekis").Column).Value
                    .ActiveWorksheet.Range(cCurrentRow + 1 & ":" & cCurrentRow + 1).Font.Bold = False

                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cKodas").Column).HorizontalAlignment = HAlign.Left
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cPavadinimas").Column).HorizontalAlignment = HAlign.Left
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cMatoVnt").Column).HorizontalAlignment = HAlign.Left

                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cLaikoNorma").Column).HorizontalAlignment = HAlign.Right
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cDarboApimtis").Column).HorizontalAlignment = HAlign.Right
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cZmVal").Column).HorizontalAlignment = HAlign.Right
                    ' The inserted row's height is fitted to its content.
                    .ActiveWorksheet.Cells(cCurrentRow, .ActiveWorksheet.Cells("cZmVal").Column).EntireRow.AutoFit()

                    cCurrentRow += 1
                End If
            Next i


            cLastRowCol = .ActiveWorksheet.Cells("cPavadinimas").Row
            cLastColumnCol = .ActiveWorksheet.Cells("cLastColumn").Column
            ' Same border rule as in MakeF29, applied when at least one line was inserted.
            If cCurrentRow > cLastRowCol + 1 Then
                'border
                .ActiveWorksheet.Range(.ActiveWorksheet.Cells("cPavadinimas").Row + 1, 0, cCurrentRow - 1, .ActiveWorksheet.Cells("cLastColumn").Column).Borders.LineStyle = LineStyle.Continuous
            End If
            frmMain.ReplaceEtas(frmMain.WorkbookView1.ActiveWorkbook.FullName, .ActiveWorksheet)
            frmMain.WorkbookView1.ReleaseLock()
            .ReleaseLock()
        End With
        Me.ShowDialog()
    End Sub

    ' RibbonFunctions

    Private Sub bSpausdinti_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSpausdinti.ItemClick
        ' Print
        With WorkbookView1
            .GetLock()
            ' The form is saved to TEMP\F3temp.xls under the parent of the startup folder and
            ' reopened in the preview's own workbook set, so printing works on a copy. The file is
            ' overwritten on each print.
            Dim currentFile As String = Directory.GetParent(Application.StartupPath).FullName & "\TEMP\F3temp.xls"
            .ActiveWorkbook.SaveAs(currentFile, FileFormat.Excel8)
            .ReleaseLock()

            Dim pd As WorkbookPrintDocument
            With PrintPreview
                .Workbook_Document.GetLock()
                .Workbook_Document.ActiveWorkbookSet.Workbooks.Close()
                .Workbook_Document.ActiveWorkbookSet.Workbooks.Open(currentFile)
                pd = PrintForms.CreatePrintDocument(.Workbook_Document.ActiveWorkbook)
                ' Using disposes the print document once the modal preview, owned by frmMain,
                ' closes. The preview workbook stays locked while the preview is shown.
                Using pd
                    .Document = pd
                    .ShowDialog(frmMain)
                End Using
                .Workbook_Document.ReleaseLock()
            End With
        End With
    End Sub

    Private Sub bSaveAs_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bSaveAs.ItemClick
        ' Export to...
        With dSaveFile
            .Filter = "Microsoft Excel (*.xls)|*.xls|Microsoft Excel (*.xml)|*xml|PDF (*.pdf)|*.pdf|Tekstinis (*txt)|*.txt"
            If .ShowDialog <> DialogResult.Cancel Then
                ' FilterIndex is 1-based and follows the order of the entries in Filter.
                Select Case .FilterIndex
                    Case 1
                        Export_ExcelXLS(.FileName)
                    Case 2
                        Export_ExcelXML(.FileName)
                    Case 3
                        Export_PDF(.FileName)
                End Select
            End If
        End With

    End Sub

    ''' <summary>
    ''' Saves in the Excel 97–2003 format. A failure is shown in a message box and not rethrown, and
    ''' Finally releases the lock.
    ''' </summary>
    Sub Export_ExcelXLS(ByVal FileName As String)
        ' Export to Microsoft Excel 97-2003 XLS format
        Try
            With WorkbookView1
                .GetLock()
                .ActiveWorkbook.SaveAs(FileName, FileFormat.Excel8)
            End With
        Catch ex As Exception
            MsgBox("Klaida saugant Excel XLS formatu: " & ex.Message)
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Same pattern as the XLS export, using the XML spreadsheet format.
    ''' </summary>
    Sub Export_ExcelXML(ByVal FileName As String)
        ' Export to Microsoft Excel XML format
        Try
            With WorkbookView1
                .GetLock()
                .ActiveWorkbook.SaveAs(FileName, FileFormat.XMLSpreadsheet)
            End With
        Catch ex As Exception
            MsgBox("Klaida saugant Excel XML formatu: " & ex.Message)
        Finally
            WorkbookView1.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Converts through a temporary XLS. Columns beyond the print area are hidden and the workbook
    ''' is saved to the user's TEMP folder. The page size, margins and orientation are passed to the
    ''' converter, and the PDF is opened when conversion returns 0.
    ''' </summary>
    Sub Export_PDF(ByVal FileName As String)
        ' Export to PDF
        With WorkbookView1
            .GetLock()
            ' Hides 21 columns starting at index n, where n is the print area's column count. For
            ' an 8-column print area starting at column A, that is indices 8 to 28. The columns
            ' stay hidden in the form's own workbook after export.
            .ActiveWorksheet.Range(1, .ActiveWorksheet.Range(.ActiveWorksheet.PageSetup.PrintArea).ColumnCount, 1, .ActiveWorksheet.Range(.ActiveWorksheet.PageSetup.PrintArea).ColumnCount + 20).EntireColumn.Hidden = True

            .ActiveWorkbook.SaveAs(Environ("TEMP") & "\ses3topdf.xls", FileFormat.Excel8)
            .ReleaseLock()
        End With
        WorkbookView1.GetLock()
        Dim objEtp As New SautinSoft.ExcelToPdf
        objEtp.Serial = "00000000000"

        'Optional settings
        objEtp.OutputFormat = ExcelToPdf.eOutputFormat.Pdf

        Dim TempFile As String = Environ("TEMP") & "\ses3topdf.xls"
        Dim TempFile2 As String = FileName
        'Set page style
        objEtp.PageStyle.PageSize.A4()
        ' Margins are read in points and the converter takes millimetres. One point is 25.4/72 mm,
        ' so a 72-point margin becomes 25.4 mm.
        objEtp.PageStyle.PageMarginBottom.mm(WorkbookView1.ActiveWorksheet.PageSetup.BottomMargin * 0.352777778)
        objEtp.PageStyle.PageMarginTop.mm(WorkbookView1.ActiveWorksheet.PageSetup.TopMargin * 0.352777778)
        objEtp.PageStyle.PageMarginLeft.mm(WorkbookView1.ActiveWorksheet.PageSetup.LeftMargin * 0.352777778)
        objEtp.PageStyle.PageMarginRight.mm(WorkbookView1.ActiveWorksheet.PageSetup.RightMargin * 0.352777778)

        ' Any orientation other than Portrait is passed on as Landscape.
        If WorkbookView1.ActiveWorksheet.PageSetup.Orientation = SpreadsheetGear.PageOrientation.Portrait Then
            objEtp.PageStyle.PageOrientation.Portrait()
        Else
            objEtp.PageStyle.PageOrientation.Landscape()
        End If
        WorkbookView1.ReleaseLock()
        ' Only a return of 0 opens the result, through Process.Start, which uses the program
        ' associated with the file's extension.
        If objEtp.ConvertFile(TempFile, TempFile2) = 0 Then
            Process.Start(TempFile2)
        End If
    End Sub

End Class
