' Shows a print preview of the active worksheet of the workbook in Workbook_Document, and lets the
' user pick a printer, set copies, zoom, page orientation, headers and footers, then print.
' Setting Document attaches handlers that count pages while the preview control renders:
' BeginPrint resets the count, PrintPage increments it, and EndPrint updates the page label and
' arrow buttons. Header, footer and orientation edits are written into the worksheet's PageSetup.
' A fresh document is then built with CreatePrintDocument and assigned to Document, which
' re-renders the preview and recounts pages. The printer list comes from a WMI query of
' Win32_Printer.
Imports System.Drawing.Printing
Imports System.Windows.Forms.PrintPreviewControl
Imports SpreadsheetGear
Imports SpreadsheetGear.Drawing.Printing
Imports System.Management
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Controls

Public Class PrintPreview
    ''' <summary>
    ''' Holds the page total from the latest preview render, because the print handlers reset and
    ''' increment it on every render.
    ''' </summary>
    Public pagecount As Integer
    ''' <summary>
    ''' Assigning a document invalidates the preview so the control renders it again; the handlers
    ''' attached here keep pagecount and the navigation arrows in step with that render.
    ''' </summary>
    Public Property Document() As PrintDocument
        Get
            Return Me.PrintPreviewControl1.Document
        End Get
        Set(ByVal Value As PrintDocument)
            Me.PrintPreviewControl1.Document = Value
            Me.PrintPreviewControl1.InvalidatePreview()
            AddHandler Value.BeginPrint, AddressOf PrintDocument_BeginPrint
            AddHandler Value.EndPrint, AddressOf PrintDocument_EndPrint
            AddHandler Value.PrintPage, AddressOf PrintDocument_PrintPage
        End Set
    End Property
    Private Sub TextEdit1_EditValueChanged(sender As System.Object, e As System.EventArgs) Handles TextEdit1.EditValueChanged

    End Sub
    Private Sub PictureBox7_MouseHover(sender As Object, e As System.EventArgs) Handles PictureBox7.MouseHover
        PictureBox7.Image = ImageList_pagearrows.Images(0)

    End Sub
    Private Sub PictureBox7_MouseLeave(sender As Object, e As System.EventArgs) Handles PictureBox7.MouseLeave
        PictureBox7.Image = ImageList_pagearrows.Images(1)
    End Sub
    Private Sub PictureBox6_MouseEnter(sender As Object, e As System.EventArgs) Handles PictureBox6.MouseEnter
        PictureBox6.Image = ImageList_pagearrows.Images(2)
    End Sub
    Private Sub PictureBox6_MouseLeave(sender As Object, e As System.EventArgs) Handles PictureBox6.MouseLeave
        PictureBox6.Image = ImageList_pagearrows.Images(3)
    End Sub
    Private Sub PrintPreview_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        ' The label shows pagecount as it stands at load time; EndPrint rewrites it once a render
        ' finishes.
        Me.LabelControl1.Text = "iš " & pagecount
        Try
            LoadPrinters()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Spausdintuvų sąrašas", MessageBoxButtons.OK)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the printer combo with one item per WMI printer and sets the combo text to the default
    ''' printer's DeviceID. The image index encodes two flags: 0 is the default printer online, 1 is
    ''' default offline, 2 is another printer online and 3 is another offline.
    ''' </summary>
    Private Sub LoadPrinters()
        cbPrinters.Properties.Items.Clear()
        Dim imgIndex As Integer = 0
        Dim query As ObjectQuery = New ObjectQuery("SELECT * FROM Win32_Printer")
        Using search As ManagementObjectSearcher = New ManagementObjectSearcher(query)
        Using info As ManagementObjectCollection = search.Get()
        For Each info2 As ManagementObject In info
            If CBool(info2("Default")) Then
                imgIndex = 0
                cbPrinters.Text = info2("DeviceID")
            Else
                imgIndex = 2
            End If
            ' Adding one moves to the offline image that follows each online image, for example a
            ' non-default offline printer gets 2 + 1 = 3.
            If CBool(info2("WorkOffline")) Then imgIndex = imgIndex + 1
            cbPrinters.Properties.Items.Add(New ImageComboBoxItem(info2("DeviceID"), imgIndex))
        Next
        End Using
        End Using
    End Sub

    Private ReadOnly Property HasPreviousPage() As Boolean
        Get
            ' StartPage is zero-based, so the first page has no previous page.
            Return Me.PrintPreviewControl1.StartPage > 0
        End Get
    End Property
    Private ReadOnly Property HasNextPage() As Boolean
        Get
            ' Compares the page count with the one-based current page. With pagecount 3, StartPage
            ' 1 gives 3 > 2 (true) and StartPage 2 gives 3 > 3 (false).
            Return pagecount > (Me.PrintPreviewControl1.StartPage + 1)
        End Get
    End Property
    Public Sub CheckPageStatus()
        PictureBox7.Enabled = HasPreviousPage
        PictureBox6.Enabled = HasNextPage
    End Sub
    ''' <summary>
    ''' Called at the start of each render, so the count does not accumulate across re-renders.
    ''' </summary>
    Private Sub PrintDocument_BeginPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        pagecount = 0
    End Sub
    ''' <summary>
    ''' Runs after all pages are rendered, so the final count is used to update the label and enable
    ''' or disable the arrows.
    ''' </summary>
    Private Sub PrintDocument_EndPrint(ByVal sender As Object, ByVal e As PrintEventArgs)
        Me.LabelControl1.Text = "iš " & pagecount
        CheckPageStatus()
    End Sub
    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs)
        pagecount += 1
    End Sub
    Private Sub PrintPreviewControl1_StartPageChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PrintPreviewControl1.StartPageChanged
        CheckPageStatus()
    End Sub
    Private Sub Picturebox7_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox7.Click
        If (HasPreviousPage) Then
            PrintPreviewControl1.StartPage -= 1
            ' Shows the page as a one-based number, the zero-based StartPage plus one.
            TextEdit1.Text = PrintPreviewControl1.StartPage + 1
        End If
    End Sub
    Private Sub Picturebox6_Click(sender As System.Object, e As System.EventArgs) Handles PictureBox6.Click
        If (HasNextPage) Then
            PrintPreviewControl1.StartPage += 1
            TextEdit1.Text = PrintPreviewControl1.StartPage + 1
        End If
    End Sub
    Private Sub HyperLinkEdit1_OpenLink(sender As System.Object, e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HyperLinkEdit1.OpenLink
        MsgBox("Spausdintuvo nustatymai")
    End Sub
    Private Sub SimpleButton5_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton5.Click
        With HeaderFooter
            .Text = "Tekstas lapo viršuje"
            .LeftPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.LeftHeader
            .CenterPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.CenterHeader
            .RightPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.RightHeader
            ' Centres the dialog horizontally over the preview. For example, Left 10, Width 800
            ' and dialog width 300 give 10 + 400 - 150 = 260.
            .Left = Me.PrintPreviewControl1.Left + Fix(Me.PrintPreviewControl1.Width / 2) - Fix(.Width / 2)
            .Top = Me.PrintPreviewControl1.Top + 30
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Workbook_Document.ActiveWorksheet.PageSetup.LeftHeader = .LeftPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.CenterHeader = .CenterPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.RightHeader = .RightPanel.Text
                .Dispose()
                ' Rebuilds the print document so the preview picks up the new header text from
                ' PageSetup.
                Dim document As WorkbookPrintDocument = CreatePrintDocument(Workbook_Document.ActiveWorkbook)
                Me.Document = document
                Me.Refresh()
            End If
        End With
    End Sub
    Private Sub SimpleButton2_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton2.Click
        With HeaderFooter
            .Text = "Tekstas lapo apačioje"
            .LeftPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.LeftFooter
            .CenterPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.CenterFooter
            .RightPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.RightFooter
            .Left = Me.PrintPreviewControl1.Left + Fix(Me.PrintPreviewControl1.Width / 2) - Fix(.Width / 2)
            ' Places the dialog near the bottom of the preview: the control's height minus the
            ' dialog's height minus 30.
            .Top = Me.PrintPreviewControl1.Height - .Height - 30
            If .ShowDialog = System.Windows.Forms.DialogResult.OK Then
                Workbook_Document.ActiveWorksheet.PageSetup.LeftFooter = .LeftPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.CenterFooter = .CenterPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.RightFooter = .RightPanel.Text
                .Dispose()
                ' Rebuilds the print document so the preview picks up the new footer text.
                Dim document As WorkbookPrintDocument = CreatePrintDocument(Workbook_Document.ActiveWorkbook)
                Me.Document = document
                Me.Refresh()
            End If
        End With
    End Sub
    Private Sub ZoomTrackBarControl1_ValueChanged(sender As System.Object, e As System.EventArgs) Handles ZoomTrackBarControl1.ValueChanged

        ' Converts the trackbar percentage into the control's zoom factor, for example 50 becomes
        ' 0.5.
        Me.PrintPreviewControl1.Zoom = ZoomTrackBarControl1.Value / 100


        Dim screensize As Long = Fix(100 / ZoomTrackBarControl1.Value)
        Dim screenbreadth As Long
        If screensize > 8 Then
            screenbreadth = 3
            screensize = 4
        Else
            If screensize > 3 Then
                screenbreadth = 2
                screensize = 3
            End If
        End If

        ' At 50% zoom or less, two pages are shown side by side; above that, one page is shown.
        If Me.PrintPreviewControl1.Zoom <= 0.5 Then
            Me.PrintPreviewControl1.Columns = 2
        Else
            Me.PrintPreviewControl1.Columns = 1
        End If

        Label5.Text = ZoomTrackBarControl1.Value & "%"

    End Sub
    Private Sub SimpleButton1_Click(sender As System.Object, e As System.EventArgs) Handles SimpleButton1.Click
        ' Copies is a Short, so the spin value is converted to Int16; Convert throws an
        ' OverflowException for values outside that range.
        PrintPreviewControl1.Document.PrinterSettings.Copies = Convert.ToInt16(SpinEdit1.Value)
        PrintPreviewControl1.Document.Print()
    End Sub
    Private Sub cbPrinters_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cbPrinters.SelectedIndexChanged
        ' The combo text is the printer's DeviceID, which is used directly as the printer name.
        PrintPreviewControl1.Document.PrinterSettings.PrinterName = cbPrinters.Text
    End Sub
    ''' <summary>
    ''' Both radio buttons route here, so the orientation always follows RadioButton2, which selects
    ''' landscape.
    ''' </summary>
    Private Sub horiz_ver_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        Try

            Dim document As WorkbookPrintDocument
            If RadioButton2.Checked Then
                Me.Workbook_Document.ActiveWorksheet.PageSetup.Orientation = PageOrientation.Landscape
            Else
                Me.Workbook_Document.ActiveWorksheet.PageSetup.Orientation = PageOrientation.Portrait
            End If
            document = CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Me.Document = document
            Me.Refresh()
        Catch tEx As Exception
            Dim ex As Exception = tEx
            ' Errors are reported only while the form is visible, so failures raised before it is
            ' shown pass silently.
            If Me.Visible Then MessageBox.Show(ex.Message, "Lapo orientacija", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a document from a single printable: the range named by the active worksheet's
    ''' PrintArea, so only that area is previewed and printed.
    ''' </summary>
    Public Function CreatePrintDocument(ByVal workbook As IWorkbook) As WorkbookPrintDocument
        Dim printables As New List(Of IPrintable)
        printables.Add(workbook.ActiveWorksheet.Range(workbook.ActiveWorksheet.PageSetup.PrintArea))
        Return New WorkbookPrintDocument(printables)
    End Function


End Class
