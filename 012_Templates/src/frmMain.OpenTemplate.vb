' Handles the ribbon commands of a spreadsheet-style template editor built on a SpreadsheetGear
' WorkbookView hosted in a DevExpress ribbon form. Each handler that touches the workbook wraps
' its work in WorkbookView1.GetLock and ReleaseLock. Template variants are files named
' "<template>.<variant>.xls" in a Templates folder beside the parent of the startup folder.
' OpenTemplate_ calls LoadVariants to fill the variant combo and pick the first file, then opens
' it. The add, delete and switch variant handlers rebuild the template name and folder from the
' open workbook's name and path, so they expect a variant workbook to be open. Methodology files
' named "Metodika.<caption>.xls" open the same way, with saving and variant controls disabled.
Imports System.IO
Imports DevExpress.XtraBars


Partial Public Class frmMain
    Inherits DevExpress.XtraBars.Ribbon.RibbonForm


    ''' <summary>
    ''' Removes one decimal place from the selection's number format. Only a "0" right after the
    ''' culture's decimal separator is removed. Replace acts on every occurrence, so "0.00;-0.00"
    ''' becomes "0.0;-0.0". Once no digit follows the separator, the separator itself is removed:
    ''' "0.0" becomes "0." and then "0". A "General" format becomes the whole-number format "0". Any
    ''' other format without the separator is left as it is.
    ''' </summary>
    Private Sub bDecreaseDecimal_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDecreaseDecimal.ItemClick
        ' The separator is taken from the current culture, so the search and replace below only
        ' match formats written with that character.
        Dim bd As String = System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
        Dim xFormat As String

        With WorkbookView1
            .GetLock()
            xFormat = .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat
            If InStr(xFormat, bd) > 0 Then
                xFormat = Replace(xFormat, bd & "0", bd)
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = xFormat
                If InStr(xFormat, bd & "0") = 0 Then .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = Replace(xFormat, bd, "")
            ElseIf xFormat = "General" Then
                ' FormatNumber(0.0, 0) returns "0", which is used as the number-format pattern.
                .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, 0)
            End If
            .ReleaseLock()
        End With

    End Sub

    Private Sub bNumber_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bNumber.ItemClick

        With WorkbookView1
            .GetLock()
            ' FormatNumber formats zero with the culture's default number of decimal digits. With
            ' 2 digits and a "." separator it yields "0.00", and that sample string becomes the
            ' format.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = FormatNumber(0.0, System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalDigits)
            .ReleaseLock()
        End With

    End Sub

    Private Sub bText_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bText.ItemClick

        With WorkbookView1
            .GetLock()
            ' "@" is the spreadsheet number format that treats cell contents as text.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Cells.NumberFormat = "@"
            .ReleaseLock()
        End With

    End Sub

    Private Sub bCopy_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCopy.ItemClick
        WorkbookView1.Copy()
    End Sub

    Private Sub bCut_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bCut.ItemClick
        WorkbookView1.Cut()
    End Sub

    Private Sub bPaste_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPaste.ItemClick
        ' Excel-format (BIFF8) clipboard data is read first. Plain text is used only as a
        ' fallback, and only while a cell is being edited.
        Dim xStream As MemoryStream = Clipboard.GetData("Biff8")
        Dim xWorkbook As SpreadsheetGear.IWorkbook
        Dim xRange As String
        Dim xText As String

        If Not IsNothing(xStream) Then
            ' The clipboard data is opened as a separate workbook only to count how many rows it
            ' uses.
            xWorkbook = SpreadsheetGear.Factory.GetWorkbookSet.Workbooks.OpenFromStream(xStream)
            With WorkbookView1
                .GetLock()
                ' RangeSelection.Row is zero-based, but an A1 row address is one-based, hence the
                ' +1. For example, a selection at index 4 with 3 copied rows gives "5:7". Those
                ' three blank rows are inserted and the existing rows move down before the paste,
                ' so no existing data is overwritten.
                xRange = (.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + 1) & ":" & (.ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.Row + xWorkbook.ActiveWorksheet.UsedRange.RowCount)
                .ActiveWorkbook.ActiveWorksheet.Range(xRange).EntireRow.Insert()
                .Paste()
                .ReleaseLock()
            End With
        Else
            ' Outside edit mode, text that is not in BIFF8 form is ignored.
            If WorkbookView1.IsEditing Then
                xText = Clipboard.GetData("Text")
                If Not IsNothing(xText) Then
                    WorkbookView1.Paste()
                End If
            End If
        End If
    End Sub

    Private Sub WorkbookView1_CellEndEdit(ByVal sender As System.Object, ByVal e As SpreadsheetGear.Windows.Forms.CellEndEditEventArgs) Handles WorkbookView1.CellEndEdit

    End Sub

    Private Sub WorkbookView1_RangeSelectionChanged(ByVal sender As System.Object, ByVal e As SpreadsheetGear.Windows.Forms.RangeSelectionChangedEventArgs) Handles WorkbookView1.RangeSelectionChanged
        ' Stores the zero-based top row of the new selection in SelectedRegion.
        SelectedRegion = WorkbookView1.ActiveWorksheetWindowInfo.RangeSelection.Row
    End Sub


    Private Sub bUndo_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUndo.ItemClick

        With WorkbookView1
            .GetLock()
            ' A failed undo is shown as an error box. Finally makes sure the lock is released even
            ' then.
            Try
                .ActiveCommandManager.Undo()
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .ReleaseLock()
            End Try
        End With

    End Sub

    Private Sub bInsertRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bInsertRow.ItemClick

        With WorkbookView1
            .GetLock()
            ' Inserts a row at the active cell only, unlike delete and hide, which act on every
            ' row of the selection.
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireRow.Insert()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bDeleteRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bDeleteRow.ItemClick

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Delete()
            .ReleaseLock()
        End With
    End Sub

    Private Sub bHideRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bHideRow.ItemClick

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Hidden = True
            .ReleaseLock()
        End With

    End Sub

    Private Sub bUnhideRow_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bUnhideRow.ItemClick

        With WorkbookView1
            .GetLock()
            .ActiveWorkbook.ActiveWorksheet.WindowInfo.RangeSelection.EntireRow.Hidden = False
            .ReleaseLock()
        End With

    End Sub

    Private Sub BarEditItem1_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles RepositoryItemZoomTrackBar1.EditValueChanged

        With WorkbookView1
            .GetLock()
            ' The sender is the track bar editor instance, not the repository item, so its
            ' EditValue carries the new zoom level.
            Dim xZoomTrackBarControl As DevExpress.XtraEditors.ZoomTrackBarControl = sender
            .ActiveWorksheetWindowInfo.Zoom = xZoomTrackBarControl.EditValue

            .ReleaseLock()
        End With

    End Sub

    ''' <summary>
    ''' One shared handler for every template button. Each button's Caption is the display name and
    ''' its Tag is the base file name of the template.
    ''' </summary>
    Private Sub OpenTemplate(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bLokaloneSamata.ItemClick, _
    bFormaKonkursine.ItemClick, bObjektine.ItemClick, bKompleksine.ItemClick, bFormaPilnaSiaura.ItemClick, bFormaPilnaPlati.ItemClick, bTurinys.ItemClick, bAtliktuDarbuSuvestine.ItemClick, bSankaupinisZurnalasDortalio.ItemClick, _
    bSaskaitaFaktura.ItemClick, bAktoForma30.ItemClick, bAtliktuDarbuAktas.ItemClick, bAktoForma3siaura.ItemClick, bAktoForma3plati.ItemClick, bAktoForma3dortalio.ItemClick, _
    bAktoForma2.ItemClick, bAktoForma29gamybine.ItemClick, bAktoForma29buh.ItemClick, bDarbuSarasas.ItemClick, bIkainotasVeiklosGrafikas.ItemClick, bIsrankaDJatask.ItemClick, bIsrankaDJred.ItemClick, bIsrankaMedziagu.ItemClick, bIsrankaIrengimu.ItemClick, bIsrankaMechanizmu.ItemClick, bDefektinis.ItemClick, bFormaBeResursu.ItemClick
        ' Late-bound access through sender to the pressed link's item. It needs Option Strict Off,
        ' and it fails at runtime if the sender has no such members.
        Call OpenTemplate_(sender.pressedlink.item.caption, sender.pressedlink.item.tag)

    End Sub
    Public Sub OpenTemplate_(ByVal TemplateName As String, ByVal TemplateFile As String)
        Dim xTemplateFileA As String

        With WorkbookView1
            .GetLock()
            ' The caption is set and the form repainted before the file loads, so the new title
            ' shows while the workbook opens.
            Me.RibbonControl.ApplicationCaption = "Šablonų derinimas - " & TemplateName
            Me.Refresh()
            Try
                ' LoadVariants returns the full path of the first variant in sorted order. If no
                ' variant file exists, it returns the TemplateFile value unchanged and that value
                ' is passed to Open.
                xTemplateFileA = LoadVariants(TemplateFile)
                ' All open workbooks are closed first, so the view only ever holds the template
                ' being edited.
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(xTemplateFileA)
                ' The editing and variant controls are enabled only after a successful open. On an
                ' exception they keep their earlier state.
                bSave.Enabled = True
                bPrintPreview.Enabled = True
                WorkbookView1.Visible = True
                FormulaBar1.Visible = True
                listVariantai.Enabled = True
                bNaujasVariantas.Enabled = True
                bPasalintiVarianta.Enabled = True
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .ReleaseLock()
            End Try


        End With

    End Sub

    Public Function LoadVariants(ByVal TemplateFile As String) As String
        Dim xThisSource As String
        Dim xThisDestination As String
        Dim xTemplateFile As String
        Dim zDefault As String

        xTemplateFile = TemplateFile
        listVariantai.EditValue = ""
        RepositoryItemComboBox4.Items.Clear()

        ' The Templates folder sits beside the startup folder. For example, a startup path ending
        ' in "\App\bin" gives "\App\Templates".
        xThisDestination = Directory.GetParent(Application.StartupPath).FullName & "\Templates"

        'Rodom visas to failo versijas
        For Each foundFile As String In My.Computer.FileSystem.GetFiles(xThisDestination, Microsoft.VisualBasic.FileIO.SearchOption.SearchTopLevelOnly, TemplateFile & ".*.xls").OrderBy(Function(f) f)
            xThisSource = foundFile
            ' Keeps the last path segment, which is the file name.
            zDefault = Split(xThisSource, IO.Path.DirectorySeparatorChar)(UBound(Split(xThisSource, IO.Path.DirectorySeparatorChar)))
            ' Strips ".xls" (4 characters) and the template prefix plus its dot. For example,
            ' "Akt.Standard.xls" with TemplateFile "Akt" gives "Akt.Standard" after Left, then Mid
            ' from position 5 gives "Standard".
            zDefault = Mid(Strings.Left(zDefault, Len(zDefault) - 4), Len(TemplateFile) + 2, 999)
            RepositoryItemComboBox4.Items.Add(zDefault)
            If listVariantai.EditValue = "" Then
                listVariantai.EditValue = zDefault
                xTemplateFile = xThisSource
            End If
        Next

        LoadVariants = xTemplateFile

    End Function

    Private Sub BarButtonItem10_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPrintPreview.ItemClick

        WorkbookView1.GetLock()
        Try
        ' The print document covers only the active sheet's print area (see CreatePrintDocument).
        Dim document As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = CreatePrintDocument(WorkbookView1.ActiveWorkbook)
        Dim m_PrintPreview As PrintPreview = My.Forms.PrintPreview
        m_PrintPreview.Workbook_Document = WorkbookView1

        ' Using disposes the print document once the modal preview closes.
        Using document
            m_PrintPreview.Document = document
            m_PrintPreview.ShowDialog(Me)
        End Using
        m_PrintPreview = Nothing
        Finally
        WorkbookView1.ReleaseLock()
        End Try
    End Sub

    Public Function CreatePrintDocument(ByVal workbook As SpreadsheetGear.IWorkbook) As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument

        Dim printablesList As New List(Of SpreadsheetGear.IPrintable)()
        ' The PrintArea address string of the active sheet is resolved to a range. That one range
        ' is the only printable given to the print document.
        Dim xRange As SpreadsheetGear.IRange = workbook.ActiveWorksheet.Range(workbook.ActiveWorksheet.PageSetup.PrintArea)
        printablesList.Add(xRange)

        Return New SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(printablesList)
    End Function


    Private Sub bNaujasVariantas_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bNaujasVariantas.ItemClick
        Dim xVariantas As String
        Dim xTemplateName As String

        ' An empty result is treated as cancel and nothing happens.
        xVariantas = myInputMessageBox.MyInputBox("Naujas variantas", "Pavadinimas:", "Šį pavadinimą matysite kuriant naują sąmatą. Rekomenduojamas ilgis - iki 30 simbolių.", "", "")


        If xVariantas <> "" Then
            WorkbookView1.GetLock()
            Try
            Dim FullTemplateName As String = WorkbookView1.ActiveWorkbook.Name
            ' The template name is the part of the workbook name before the first dot:
            ' "Akt.Standard.xls" gives "Akt".
            xTemplateName = Split(FullTemplateName, ".")(0)

            Dim xFilePath As String
            xFilePath = My.Computer.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName)
            ' An existing variant file is never overwritten. Exit Sub inside Try still runs
            ' Finally, so the lock is released.
            If My.Computer.FileSystem.FileExists(xFilePath & "\" & xTemplateName & "." & xVariantas & ".xls") Then
                MessageBox.Show(Me, "Toks variantas jau yra.", "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
                Exit Sub
            End If
            ' SaveAs writes the open workbook, with any unsaved edits, to the new variant file in
            ' Excel 97-2003 (BIFF8) format. The view then works on the new file, and the previous
            ' variant's file is left as it was last saved.
            WorkbookView1.ActiveWorkbook.SaveAs(xFilePath & "\" & xTemplateName & "." & xVariantas & ".xls", SpreadsheetGear.FileFormat.Excel8)
            Finally
            WorkbookView1.ReleaseLock()
            End Try


            ' The new name is added to the combo and selected so the list matches the file now
            ' open.
            RepositoryItemComboBox4.Items.Add(xVariantas)
            listVariantai.EditValue = xVariantas
        End If

    End Sub

    Private Sub bPasalintiVarianta_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bPasalintiVarianta.ItemClick
        Dim xVariantas As String
        Dim xTemplateName As String
        Dim xFullFileName As String

        ' The variant to delete is the one currently selected in the combo, which is expected to
        ' be the open workbook.
        xVariantas = listVariantai.EditValue

        ' The standard variants, and a template's only variant, can never be deleted.
        If xVariantas = "Standartinė" Or xVariantas = "Standartinis" Or xVariantas = "Standard" Or RepositoryItemComboBox4.Items.Count < 2 Then
            Exit Sub
        End If

        If myYesNoBox.MyYesNoBox("Dėmesio!", "Ar tikrai norite pašalinti pasirinktą variantą?", "") Then
            WorkbookView1.GetLock()

            Dim FullTemplateName As String = WorkbookView1.ActiveWorkbook.Name
            xTemplateName = Split(FullTemplateName, ".")(0)

            Dim xFilePath As String
            xFilePath = My.Computer.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName)
            xFullFileName = WorkbookView1.ActiveWorkbook.FullName
            ' The workbook is closed before its file is deleted, so the view no longer holds the
            ' file being removed.
            WorkbookView1.ActiveWorkbook.Close()

            My.Computer.FileSystem.DeleteFile(xFullFileName)

            'pasalinam variantą iš saraso
            Dim xIndex As Long
            ' Removing the selected name leaves at least one item, because of the count check at
            ' the top. Item 0 then becomes the selection and its file is opened from the same
            ' folder.
            xIndex = RepositoryItemComboBox4.Items.IndexOf(xVariantas)
            RepositoryItemComboBox4.Items.RemoveAt(xIndex)
            listVariantai.EditValue = RepositoryItemComboBox4.Items(0)

            WorkbookView1.ActiveWorkbookSet.Workbooks.Open(xFilePath & "\" & xTemplateName & "." & listVariantai.EditValue & ".xls")
            WorkbookView1.ReleaseLock()

        End If


    End Sub

    ''' <summary>
    ''' Switching variants closes the open workbook and opens its sibling file
    ''' "&lt;template&gt;.&lt;selected&gt;.xls" from the same folder.
    ''' </summary>
    Private Sub RepositoryItemComboBox4_SelectedIndexChanged(ByVal sender As DevExpress.XtraEditors.ComboBoxEdit, ByVal e As System.EventArgs) Handles RepositoryItemComboBox4.SelectedIndexChanged
        WorkbookView1.GetLock()
        Try
        Dim xTemplateName As String
        Dim FullTemplateName As String = WorkbookView1.ActiveWorkbook.Name
        xTemplateName = Split(FullTemplateName, ".")(0)

        Dim xFilePath As String
        xFilePath = My.Computer.FileSystem.GetParentPath(WorkbookView1.ActiveWorkbook.FullName)
        WorkbookView1.ActiveWorkbook.Close()
        WorkbookView1.ActiveWorkbookSet.Workbooks.Open(xFilePath & "\" & xTemplateName & "." & sender.EditValue & ".xls")
        Finally
        WorkbookView1.ReleaseLock()
        End Try

    End Sub


    Private Sub bFreezePanes_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bFreezePanes.ItemClick

        With WorkbookView1
            .GetLock()
            ' Freezes panes on the active worksheet window.
            .ActiveWorksheet.WindowInfo.FreezePanes = True
            .ReleaseLock()
        End With

    End Sub


    Private Sub bClear_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bClear.ItemClick
        WorkbookView1.GetLock()
        ' Clears the contents of the whole merged area around the active cell, not the rest of the
        ' selection. Formatting is kept.
        WorkbookView1.ActiveWorkbook.ActiveWorksheet.WindowInfo.ActiveCell.EntireMergeArea.ClearContents()
        WorkbookView1.ReleaseLock()
    End Sub

    Private Sub BarButtonItem2_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles BarButtonItem2.ItemClick, BarButtonItem3.ItemClick

        ' The clicked methodology's caption is stored in the container item's Tag.
        Me.BarLinkContainerItem2.Tag = e.Item.Caption

        With WorkbookView1
            .GetLock()
            Dim xTemplateFile As String
            Dim xThisDestination As String
            Me.RibbonControl.ApplicationCaption = "Metodikų derinimas - " & e.Item.Caption
            Me.Refresh()

            Try
                xThisDestination = Directory.GetParent(Application.StartupPath).FullName & "\Templates\"
                ' Methodology files are looked up by caption alone, for example
                ' "Metodika.<caption>.xls". There are no variants, so the variant controls are
                ' disabled below.
                xTemplateFile = xThisDestination & "Metodika." & e.Item.Caption & ".xls"
                .ActiveWorkbookSet.Workbooks.Close()
                .ActiveWorkbookSet.Workbooks.Open(xTemplateFile)
                ' bSave is disabled for methodologies. bMetodikaSave is the save path for them.
                bSave.Enabled = False
                bPrintPreview.Enabled = False
                WorkbookView1.Visible = True
                FormulaBar1.Visible = True
                listVariantai.Enabled = False
                bNaujasVariantas.Enabled = False
                bPasalintiVarianta.Enabled = False
            Catch ex As Exception
                MessageBox.Show(Me, ex.Message, "Klaida", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                .ReleaseLock()
            End Try

        End With

    End Sub

    Private Sub bMetodikaSave_ItemClick(ByVal sender As System.Object, ByVal e As DevExpress.XtraBars.ItemClickEventArgs) Handles bMetodikaSave.ItemClick
        WorkbookView1.GetLock()
        ' Saves the active workbook back to its own file path.
        WorkbookView1.ActiveWorkbook.Save()
        WorkbookView1.ReleaseLock()
    End Sub

End Class
