' Builds the resource-requirement sheets shown in a SpreadsheetGear WorkbookView and tracks edits
' made to them. Each ExtractX routine can close the open workbooks and load a template from the
' Templates folder in the parent of the startup folder. When it does, it presses one of the six
' ribbon toggle buttons and releases the other five. It then fills the active sheet through
' CollectData, passing a pair of bounds, or through CollectDataDJAtask. The button handlers call
' MakeExtract with a type key and then replace the @Kompleksas, @Objektas and @Samata placeholders
' with kPavadinimas, oPavadinimas and sPavadinimas. The checkSkyriai and checkKainosSumos tags act
' as 0/1 toggles that the extract and change-marking code read.
Imports SpreadsheetGear
Imports DevExpress.XtraBars

Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm

    ''' <summary>
    ''' Marks rows whose values differ from their saved "_old" copies. For each changed row whose
    ''' cPozymis lies strictly between 0 and 100, it compares name, code, unit and quantity with the
    ''' matching _old columns, and compares price only when checkKainosSumos.Tag is 1. A difference
    ''' turns the whole row red and writes "x" into the zero-based column 18. For example, cPozymis
    ''' "25" with cKiekis 3 and cKiekis_old 2 is marked, while cPozymis "150" is never checked.
    ''' </summary>
    Private Sub WorkbookView1_RangeChanged(ByVal sender As System.Object, ByVal e As SpreadsheetGear.Windows.Forms.RangeChangedEventArgs) Handles WorkbookView1.RangeChanged
        ' ExtractMED clears DocumentReady while it swaps in its template, so the cell writes made
        ' during loading are not marked as user edits.
        If DocumentReady Then
            Dim sPozymis As String = ""

            ' BeginUpdate and EndUpdate bracket the loop so the recolouring repaints once rather
            ' than once per row.
            WorkbookView1.BeginUpdate()
            With WorkbookView1.ActiveWorksheet
                For r As Integer = e.Range.Row To e.Range.Row + e.Range.RowCount - 1
                    ' Column positions come from the named cells such as cPozymis, so template
                    ' columns can move without changing this code, as long as each name still
                    ' exists.
                    sPozymis = .Cells(r, .Cells("cPozymis").Column).Value

                    ' Val returns 0 for blank or non-numeric text, so such rows fail the > 0 test
                    ' and are skipped. VB's And and Or evaluate both sides, so every comparison
                    ' below runs even after one has already differed.
                    If Val(sPozymis) > 0 And Val(sPozymis) < 100 Then
                        If (.Cells(r, .Cells("cPavadinimas").Column).Text <> .Cells(r, .Cells("cPavadinimas_old").Column).Text Or _
                        .Cells(r, .Cells("cKodas").Column).Text <> .Cells(r, .Cells("cKodas_old").Column).Text Or _
                        .Cells(r, .Cells("cMatoVnt").Column).Text <> .Cells(r, .Cells("cMatoVnt_old").Column).Text Or _
                        (.Cells(r, .Cells("cKaina").Column).Value <> .Cells(r, .Cells("cKaina_old").Column).Value And checkKainosSumos.Tag = 1)) Or _
                        .Cells(r, .Cells("cKiekis").Column).Value <> .Cells(r, .Cells("cKiekis_old").Column).Value Then
                            .Cells(r, .Cells("cPozymis").Column).EntireRow.Font.Color = System.Drawing.Color.Red
                            ' Cells indices are zero-based, so 18 is the nineteenth column (S).
                            .Cells(r, 18).FormulaR1C1 = "x"
                        End If

                    End If
                Next
            End With

            WorkbookView1.EndUpdate()
        End If
    End Sub

    ''' <summary>
    ''' Stores the zero-based first row of the current selection in SelectedRegion.
    ''' </summary>
    Private Sub WorkbookView1_RangeSelectionChanged(ByVal sender As System.Object, ByVal e As SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventArgs)
        SelectedRegion = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row
    End Sub

    ''' <summary>
    ''' Runs the view's undo while holding the workbook lock. Any error is shown under the "Klaida"
    ''' caption, and the Finally releases the lock on either path.
    ''' </summary>
    Private Sub bUndo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUndo.ItemClick
        With WorkbookView1
            .GetLock()
            Try

                .ActiveCommandManager.Undo()
            Catch exc As Exception
                MessageBox.Show(Me, exc.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .ReleaseLock()
            End Try
        End With
    End Sub

    Private Sub bInsertRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsertRow.ItemClick
        With WorkbookView1
            .GetLock()
            ' Inserts a whole row at the active cell's row and shifts that row and the ones below
            ' it down.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireRow().Insert()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bDeleteRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDeleteRow.ItemClick
        With WorkbookView1
            .GetLock()
            ' Deletes every row touched by the selection, not just the active cell's row.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow().Delete()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bHideRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideRow.ItemClick
        With WorkbookView1
            .GetLock()
            ' Hides every row that the selection spans; bUnhideRow reverses this for the same
            ' selection.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow().Hidden = True
            .ReleaseLock()
        End With
    End Sub
    Private Sub bUnhideRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideRow.ItemClick
        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow().Hidden = False
            .ReleaseLock()
        End With
    End Sub

    ''' <summary>
    ''' Copies the zoom track bar's value into the active sheet window's Zoom. The sender is cast to
    ''' ZoomTrackBarControl, so this handler expects only that control as its source.
    ''' </summary>
    Private Sub BarEditItem1_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemZoomTrackBar1.EditValueChanged
        With WorkbookView1
            .GetLock()
            Dim t As DevExpress.XtraEditors.ZoomTrackBarControl = sender
            .ActiveWorksheetWindowInfo.Zoom = t.EditValue
            .ReleaseLock()
        End With
    End Sub

    Private Sub checkSkyriai_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles checkSkyriai.ItemClick
        ' Tag flips between 0 and 1 as 1 - Tag. The glyph uses image index 1 - Tag, so Tag 1 shows
        ' image 0 and Tag 0 shows image 1. Tag must already hold 0 or 1, or the index falls
        ' outside that pair.
        e.Item.Tag = 1 - e.Item.Tag
        e.Item.Glyph = ImageCollectionCheck.Images(1 - CInt(e.Item.Tag))
    End Sub

    ''' <summary>
    ''' This toggle's Tag decides whether RangeChanged also compares cKaina with cKaina_old. A value
    ''' of 1 turns that check on.
    ''' </summary>
    Private Sub checkKainosSumos_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles checkKainosSumos.ItemClick
        e.Item.Tag = 1 - e.Item.Tag
        e.Item.Glyph = ImageCollectionCheck.Images(1 - CInt(e.Item.Tag))
    End Sub

    ''' <summary>
    ''' Materials sheet built from codes 20 to 69. Unlike the other routines, it passes its own
    ''' FromTemplate to CollectData instead of a fixed True. The bounds 1–19, 20–69, 70–89 and 90–99
    ''' used in this file do not overlap and together cover 1–99, the same span that RangeChanged
    ''' tests.
    ''' </summary>
    Private Sub ExtractMED(Optional ByVal FromTemplate As Boolean = True)
        If FromTemplate Then
            RibbonControl.ApplicationCaption = "Medžiagų poreikio žiniaraštis"

            With WorkbookView1
                .GetLock()
                ' Change marking stays off while the template loads. The Finally sets
                ' DocumentReady back to True even if opening fails.
                DocumentReady = False
                Try
                    .ActiveWorkbookSet.Workbooks.Close()
                    ' The template path sits beside the startup folder, not inside it. If the app
                    ' runs from ...\bin, the file is read from ...\Templates.
                    .ActiveWorkbookSet.Workbooks.Open(System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\IsrankaMed.Standartinė.xls")


                Catch exc As Exception
                    MessageBox.Show(Me, exc.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    .ReleaseLock()
                    DocumentReady = True
                    bMedziagos.Down = True
                    bMechanizmai.Down = False
                    bIrengimai.Down = False
                    bPagalPozymi.Down = False
                    bDarboJegaAtask.Down = False
                    bDarboJegaRed.Down = False
                End Try
            End With
        End If

        With WorkbookView1
            ' checkSkyriai.Tag = 0 is passed as a Boolean, so the toggle being off (Tag 0) gives
            ' True.
            CollectData(.ActiveWorksheet, 20, 69, checkSkyriai.Tag = 0, FromTemplate)
        End With

    End Sub

    ''' <summary>
    ''' Placeholder text in the template is replaced only after MakeExtract has built the sheet, so
    ''' headers carry the current complex, object and estimate names. Errors in this block are
    ''' caught and discarded without a message.
    ''' </summary>
    Private Sub bMedziagos_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bMedziagos.ItemClick
        MakeExtract("MED")
        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", sPavadinimas, 0, 0, False)
            WorkbookView1.ReleaseLock()
        Catch exc As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Mechanisms sheet built from codes 70 to 89. It does not touch DocumentReady, and it sets the
    ''' caption only when FromTemplate is true.
    ''' </summary>
    Private Sub ExtractMECH(Optional ByVal FromTemplate As Boolean = True)
        If FromTemplate Then

            RibbonControl.ApplicationCaption = "Mechanizmų poreikio žiniaraštis"

            With WorkbookView1
                .GetLock()
                Try
                    .ActiveWorkbookSet.Workbooks.Close()
                    .ActiveWorkbookSet.Workbooks.Open(System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\IsrankaMech.Standartinė.xls")
                Catch exc As Exception
                    MessageBox.Show(Me, exc.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    .ReleaseLock()
                    bMedziagos.Down = False
                    bMechanizmai.Down = True
                    bIrengimai.Down = False
                    bPagalPozymi.Down = False
                    bDarboJegaAtask.Down = False
                    bDarboJegaRed.Down = False
                End Try
            End With

        End If

        With WorkbookView1
            ' The last argument is always True here, whatever FromTemplate was.
            CollectData(.ActiveWorksheet, 70, 89, checkSkyriai.Tag = 0, True)
        End With

    End Sub

    ''' <summary>
    ''' Same sequence as the materials handler, using the "MECH" key.
    ''' </summary>
    Private Sub bMechanzimai_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bMechanizmai.ItemClick
        MakeExtract("MECH")

        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", sPavadinimas, 0, 0, False)
            WorkbookView1.ReleaseLock()
        Catch exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Equipment sheet built from codes 90 to 99, with the same template-then-collect order as
    ''' ExtractMECH.
    ''' </summary>
    Private Sub ExtractIreng(Optional ByVal FromTemplate As Boolean = True)
        If FromTemplate Then

            RibbonControl.ApplicationCaption = "Įrengimų poreikio žiniaraštis"

            With WorkbookView1
                .GetLock()
                Try
                    .ActiveWorkbookSet.Workbooks.Close()
                    .ActiveWorkbookSet.Workbooks.Open(System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\IsrankaIreng.Standartinė.xls")
                Catch exc As Exception
                    MessageBox.Show(Me, exc.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    .ReleaseLock()
                    bMechanizmai.Down = False
                    bMedziagos.Down = False
                    bIrengimai.Down = True
                    bPagalPozymi.Down = False
                    bDarboJegaAtask.Down = False
                    bDarboJegaRed.Down = False
                End Try
            End With
        End If


        With WorkbookView1
            CollectData(.ActiveWorksheet, 90, 99, checkSkyriai.Tag = 0, True)
        End With

    End Sub

    ''' <summary>
    ''' Same sequence as the other extract handlers, using the "IRENG" key.
    ''' </summary>
    Private Sub bIrengimai_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bIrengimai.ItemClick
        MakeExtract("IRENG")

        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", sPavadinimas, 0, 0, False)
            WorkbookView1.ReleaseLock()
        Catch exc As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The flagged-resource sheet reuses the materials template. Only the caption and the bounds
    ''' passed to CollectData differ; MakeExtract("POZ") calls this for each estimate.
    ''' </summary>
    Private Sub ExtractPoz(Optional ByVal FromTemplate As Boolean = True)

        ' The caption is set even when FromTemplate is false, unlike in ExtractMED, ExtractMECH
        ' and ExtractIreng.
        RibbonControl.ApplicationCaption = "Resursų su spec. požymiu poreikio žiniaraštis"

        With WorkbookView1
            If FromTemplate Then
            .GetLock()
            Try
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\IsrankaMed.Standartinė.xls")


            Catch exc As Exception
                MessageBox.Show(Me, exc.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .ReleaseLock()
                bMechanizmai.Down = False
                bIrengimai.Down = False
                bMedziagos.Down = False
                bDarboJegaAtask.Down = False
                bDarboJegaRed.Down = False
                bPagalPozymi.Down = True
            End Try
            End If

            ' Both bounds are the single value in ePozymis. If the field holds 45, only code 45 is
            ' collected (45..45).
            CollectData(.ActiveWorksheet, ePozymis.EditValue, ePozymis.EditValue, checkSkyriai.Tag = 0, True)
        End With
    End Sub

    ''' <summary>
    ''' Same sequence as the other handlers, using the "POZ" key.
    ''' </summary>
    Private Sub bPagalPozymi_CheckedChanged(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPagalPozymi.ItemClick
        MakeExtract("POZ")
        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", sPavadinimas, 0, 0, False)
            WorkbookView1.ReleaseLock()
        Catch exc As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The labour and cost sheet: MakeExtract("DJA") calls this for each estimate; the first opens the
    ''' template, and each fills it with CollectDataDJAtask.
    ''' </summary>
    Private Sub ExtractDJa(Optional ByVal FromTemplate As Boolean = True)
        ' The caption is set on every call, whether or not the template is reopened.
        RibbonControl.ApplicationCaption = "Darbo sąnaudų ir darbo užmokesčio žiniaraštis"

        With WorkbookView1
            If FromTemplate Then
            .GetLock()
            Try
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\IsrankaDJa.Standartinė.xls")


            Catch exc As Exception
                MessageBox.Show(Me, exc.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .ReleaseLock()
                bMechanizmai.Down = False
                bIrengimai.Down = False
                bPagalPozymi.Down = False
                bMedziagos.Down = False
                bDarboJegaRed.Down = False
                bDarboJegaAtask.Down = True
            End Try
            End If

            ' No bounds are passed; CollectDataDJAtask gets only the sheet, the checkSkyriai flag
            ' and True.
            CollectDataDJAtask(.ActiveWorksheet, checkSkyriai.Tag = 0, True)
        End With
    End Sub

    ''' <summary>
    ''' Same sequence as the other handlers, using the "DJA" key.
    ''' </summary>
    Private Sub bDarboJegaAtask_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDarboJegaAtask.ItemClick
        MakeExtract("DJA")

        Try
            WorkbookView1.GetLock()
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Kompleksas", kPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Objektas", oPavadinimas, 0, 0, False)
            WorkbookView1.ActiveWorksheet.UsedRange.Replace("@Samata", sPavadinimas, 0, 0, False)
            WorkbookView1.ReleaseLock()
        Catch exc As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Converts a cell string to Double and treats empty or whitespace-only text as 0. Other text
    ''' goes to CDbl, which uses the current culture and throws on non-numeric input such as "abc".
    ''' </summary>
    Function MyCDbl(ByVal s As String) As Double
        If Trim(s) = "" Then Return 0

        Return CDbl(s)
    End Function

    ''' <summary>
    ''' Labour sheet built from codes 1 to 19, using the IsrankaDJr template. It presses
    ''' bDarboJegaRed and releases the other five buttons.
    ''' </summary>
    Private Sub ExtractDarbRed(Optional ByVal FromTemplate As Boolean = True)
        RibbonControl.ApplicationCaption = "Darbo jėgos poreikio žiniaraštis"

        With WorkbookView1
            If FromTemplate Then
                .GetLock()
                Try
                    .ActiveWorkbookSet.Workbooks.Close()
                    .ActiveWorkbookSet.Workbooks.Open(System.IO.Directory.GetParent(Application.StartupPath).FullName & "\Templates\IsrankaDJr.Standartinė.xls")

                Catch exc As Exception
                    MessageBox.Show(Me, exc.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Finally
                    .ReleaseLock()
                    bDarboJegaRed.Down = True
                    bMechanizmai.Down = False
                    bIrengimai.Down = False
                    bPagalPozymi.Down = False
                    bDarboJegaAtask.Down = False
                    bMedziagos.Down = False
                End Try
            End If

            ' Reads the same active worksheet whether or not a template was just opened. When
            ' FromTemplate is false, the data is added to the workbook that is already loaded.
            CollectData(.ActiveWorksheet, 1, 19, checkSkyriai.Tag = 0, True)
        End With

    End Sub

End Class
