' Shows a SpreadsheetGear workbook print document in a preview form with page arrows, zoom,
' printer choice, page orientation and header and footer editing. Assigning Document hooks the
' document's print events so that each render recounts pages: BeginPrint resets pagecount,
' PrintPage adds one per page, and EndPrint writes the total to the label and re-enables the
' arrows. Every page setup edit writes to the active worksheet of Workbook_Document, builds a new
' print document and assigns it to Document, which starts that counting cycle again. The header
' and footer edits hold Workbook_Document's lock for their whole run and release it in Finally.
Imports System.Drawing.Printing
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors
Imports SpreadsheetGear

Public Class PrintPreview
    ''' <summary>
    ''' Holds the page total of the last finished render; between BeginPrint and EndPrint it is only
    ''' a partial count.
    ''' </summary>
    Public pagecount As Integer
    Public Property Document() As PrintDocument
        Get
            Return PrintPreviewControl1.Document
        End Get
        Set(ByVal value As PrintDocument)
            PrintPreviewControl1.Document = value
            ' Makes the preview control regenerate its pages from the new document, and that
            ' render raises the print events wired below.
            PrintPreviewControl1.InvalidatePreview()
            AddHandler value.BeginPrint, AddressOf PrintDocument_BeginPrint
            AddHandler value.EndPrint, AddressOf PrintDocument_EndPrint
            AddHandler value.PrintPage, AddressOf PrintDocument_PrintPage
        End Set
    End Property


    Private Sub TextEdit1_EditValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextEdit1.EditValueChanged

    End Sub

    ''' <summary>
    ''' PictureBox7 is the previous-page arrow (see its Click handler); image 0 is its hover look
    ''' and image 1 its normal look, while PictureBox6, the next-page arrow, uses images 2 and 3.
    ''' </summary>
    Private Sub PictureBox7_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.MouseHover
        PictureBox7.Image = ImageList_pagearrows.Images(0)
    End Sub
    Private Sub PictureBox7_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.MouseLeave
        PictureBox7.Image = ImageList_pagearrows.Images(1)
    End Sub
    Private Sub PictureBox6_MouseEnter(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.MouseEnter
        PictureBox6.Image = ImageList_pagearrows.Images(2)
    End Sub
    Private Sub PictureBox6_MouseLeave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.MouseLeave
        PictureBox6.Image = ImageList_pagearrows.Images(3)
    End Sub
    Private Sub PrintPreview_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Shows whatever pagecount holds when the form loads; EndPrint overwrites this text after
        ' each completed render.
        LabelControl1.Text = "iš " & pagecount
        Try
            LoadPrinters()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Spausdintuvų sąrašas", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Fills cbPrinters from the WMI Win32_Printer class and picks an image index per printer: 0
    ''' for the default printer, 2 for any other, plus 1 if it is offline. For example, an offline
    ''' non-default printer gets 2 + 1 = 3. The default printer's DeviceID also becomes the combo
    ''' text.
    ''' </summary>
    Private Sub LoadPrinters()

        cbPrinters.Properties.Items.Clear()
        Dim printerStatus As Integer = 0
        Dim printersQuery As _
            New System.Management.ObjectQuery("SELECT * FROM Win32_Printer")
        Using printersSearcher As New _
            System.Management.ManagementObjectSearcher(printersQuery)
        Using printers As System.Management.ManagementObjectCollection = _
            printersSearcher.Get()

        Dim printer As System.Management.ManagementObject
        For Each printer In printers
            ' Disposes each ManagementObject once its properties have been read.
            Using printer

            If CBool(printer("Default")) = True Then

                printerStatus = 0
                cbPrinters.Text = CStr(printer("DeviceID"))

            Else

                printerStatus = 2

            End If

            If CBool(printer("WorkOffline")) = True Then

                printerStatus = printerStatus + 1

            End If

            Me.cbPrinters.Properties.Items.Add(New ImageComboBoxItem(printer("DeviceID"), printerStatus))

            End Using
        Next
        End Using
        End Using

    End Sub
    Private ReadOnly Property HasPreviousPage() As Boolean
        Get
            ' StartPage is zero-based, so the first page has StartPage 0 and no previous page.
            Return (PrintPreviewControl1.StartPage > 0)
        End Get
    End Property

    Private ReadOnly Property HasNextPage() As Boolean
        Get
            ' With pagecount 3, a next page exists at StartPage 1 (3 > 2) but not at StartPage 2
            ' (3 > 3 is false).
            Return (pagecount > (PrintPreviewControl1.StartPage + 1))
        End Get
    End Property
    ''' <summary>
    ''' Runs after every completed render and every StartPage change, so the arrows match the
    ''' current page and total.
    ''' </summary>
    Public Sub CheckPageStatus()
        PictureBox7.Enabled = HasPreviousPage
        PictureBox6.Enabled = HasNextPage

    End Sub
    Private Sub PrintDocument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        ' Resetting here keeps a re-render from adding to the old total; printing through
        ' SimpleButton1 raises the same events, so it recounts as well.
        pagecount = 0
    End Sub
    Private Sub PrintDocument_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        LabelControl1.Text = "iš " & pagecount
        CheckPageStatus()
    End Sub
    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        pagecount = pagecount + 1
    End Sub
    Private Sub PrintPreviewControl1_StartPageChanged(ByVal sender As Object, ByVal e As EventArgs) Handles PrintPreviewControl1.StartPageChanged
        CheckPageStatus()
    End Sub

    Private Sub Picturebox7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        If HasPreviousPage Then
            PrintPreviewControl1.StartPage -= 1
            ' TextEdit1 shows the one-based page number, so StartPage 2 is shown as 3.
            TextEdit1.Text = CStr(PrintPreviewControl1.StartPage + 1)
        End If
    End Sub

    Private Sub Picturebox6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        If HasNextPage Then
            PrintPreviewControl1.StartPage += 1
            TextEdit1.Text = CStr(PrintPreviewControl1.StartPage + 1)
        End If
    End Sub

    Private Sub HyperLinkEdit1_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HyperLinkEdit1.OpenLink
        MsgBox("Spausdintuvo nustatymai")
    End Sub

    Private Sub SimpleButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton5.Click
        ' The lock stays held while the modal dialog is open, and Finally releases it even if an
        ' exception is thrown.
        Workbook_Document.GetLock()
        Try
        Dim workbookPrintDocument As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument
        Dim HeaderFooter As HeaderFooter = My.Forms.HeaderFooter
        HeaderFooter.Text = "Tekstas lapo viršuje"
        HeaderFooter.LeftPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.LeftHeader.ToString
        HeaderFooter.CenterPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.CenterHeader
        HeaderFooter.RightPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.RightHeader
        If HeaderFooter.ShowDialog = System.Windows.Forms.DialogResult.OK Then
            ' The same text goes to both Workbook_Document's and frmMain.WorkbookView1's active
            ' worksheets, so the two keep matching headers.
            Workbook_Document.ActiveWorksheet.PageSetup.LeftHeader = HeaderFooter.LeftPanel.Text
            Workbook_Document.ActiveWorksheet.PageSetup.CenterHeader = HeaderFooter.CenterPanel.Text
            Workbook_Document.ActiveWorksheet.PageSetup.RightHeader = HeaderFooter.RightPanel.Text
            frmMain.WorkbookView1.ActiveWorksheet.PageSetup.LeftHeader = HeaderFooter.LeftPanel.Text
            frmMain.WorkbookView1.ActiveWorksheet.PageSetup.CenterHeader = HeaderFooter.CenterPanel.Text
            frmMain.WorkbookView1.ActiveWorksheet.PageSetup.RightHeader = HeaderFooter.RightPanel.Text
            HeaderFooter.Dispose()
            workbookPrintDocument = frmMain.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            ' Assigning through the Document property, not the control, re-hooks the print events
            ' so the new render recounts pages.
            Document = workbookPrintDocument
            Me.Refresh()
        End If
        HeaderFooter = Nothing
        Finally
        Workbook_Document.ReleaseLock()
        End Try
    End Sub

    ''' <summary>
    ''' Footer counterpart of the header edit: the same steps, using the footer properties and a
    ''' different dialog title.
    ''' </summary>
    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        Workbook_Document.GetLock()
        Try
        Dim workbookPrintDocument As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument
        Dim HeaderFooter As HeaderFooter = My.Forms.HeaderFooter
        HeaderFooter.Text = "Tekstas lapo apačioje"
        HeaderFooter.LeftPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.LeftFooter
        HeaderFooter.CenterPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.CenterFooter
        HeaderFooter.RightPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.RightFooter
        If HeaderFooter.ShowDialog = System.Windows.Forms.DialogResult.OK Then

            Workbook_Document.ActiveWorksheet.PageSetup.LeftFooter = HeaderFooter.LeftPanel.Text
            Workbook_Document.ActiveWorksheet.PageSetup.CenterFooter = HeaderFooter.CenterPanel.Text
            Workbook_Document.ActiveWorksheet.PageSetup.RightFooter = HeaderFooter.RightPanel.Text
            frmMain.WorkbookView1.ActiveWorksheet.PageSetup.LeftFooter = HeaderFooter.LeftPanel.Text
            frmMain.WorkbookView1.ActiveWorksheet.PageSetup.CenterFooter = HeaderFooter.CenterPanel.Text
            frmMain.WorkbookView1.ActiveWorksheet.PageSetup.RightFooter = HeaderFooter.RightPanel.Text
            HeaderFooter.Dispose()
            workbookPrintDocument = frmMain.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Document = workbookPrintDocument
            Me.Refresh()
        End If
        HeaderFooter = Nothing
        Finally
        Workbook_Document.ReleaseLock()
        End Try
    End Sub

    Private Sub ZoomTrackBarControl1_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ZoomTrackBarControl1.ValueChanged
        ' The track bar value is a percentage: 50 gives Zoom 0.5 and therefore two columns below,
        ' while 75 gives 0.75 and one column.
        PrintPreviewControl1.Zoom = ZoomTrackBarControl1.Value / 100
        Dim A As Long = CLng(Fix(100 / ZoomTrackBarControl1.Value))

        Dim B As Long
        If A > 8 Then
            B = 3
            A = 4
        ElseIf A > 3 Then
            B = 2
            A = 3
        End If
        If PrintPreviewControl1.Zoom <= 0.5 Then
            PrintPreviewControl1.Columns = 2
        Else
            PrintPreviewControl1.Columns = 1
        End If
        ' Shows the raw track bar value, for example "50%".
        Label5.Text = ZoomTrackBarControl1.Value & "%"

    End Sub

    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        ' Prints to the printer named in PrinterSettings, which cbPrinters_SelectedIndexChanged
        ' sets.
        PrintPreviewControl1.Document.Print()

    End Sub

    Private Sub cbPrinters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPrinters.SelectedIndexChanged
        ' The combo text is the printer DeviceID placed there by LoadPrinters.
        PrintPreviewControl1.Document.PrinterSettings.PrinterName = cbPrinters.Text
    End Sub

    ''' <summary>
    ''' Handles both radio buttons: landscape when RadioButton2 is checked, portrait otherwise, and
    ''' then a rebuilt preview.
    ''' </summary>
    Private Sub horiz_ver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged

        Try
            If RadioButton2.Checked Then
                Workbook_Document.ActiveWorksheet.PageSetup.Orientation = PageOrientation.Landscape
            Else
                Workbook_Document.ActiveWorksheet.PageSetup.Orientation = PageOrientation.Portrait
            End If
            ' Uses this class's own CreatePrintDocument, so only the active worksheet's print area
            ' is previewed.
            Dim pd As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Document = pd
            Me.Refresh()
        Catch ex As Exception
            ' InitializeComponent runs this on the empty view before any print area is set, so
            ' only a shown dialog reports the error.
            If Visible Then MessageBox.Show(ex.Message, "Puslapio orientacija", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a print document that holds one printable item: the range that the active worksheet's
    ''' PrintArea names, despite the variable name usedRange.
    ''' </summary>
    Public Function CreatePrintDocument(ByVal workbook As IWorkbook) As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument

        ' Print the print area of the active worksheet of the supplied workbook.
        Dim pl As List(Of IPrintable) = New List(Of IPrintable)
        Dim usedRange As IRange = workbook.ActiveWorksheet.Range(workbook.ActiveWorksheet.PageSetup.PrintArea)
        pl.Add(usedRange)
        Return New SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument(pl)

    End Function
End Class
