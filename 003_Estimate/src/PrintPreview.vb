' Shows a print preview of the active workbook of Workbook_Document and lets the user page, zoom,
' change page setup, print and export it. Each page-setup change (orientation, margins, header,
' footer) writes to the active worksheet's PageSetup, builds a new print document through
' PrintForms.CreatePrintDocument and assigns it to Document. Document shows it in
' PrintPreviewControl1 and hooks its print events, so each rendering resets pagecount in
' BeginPrint, counts it in PrintPage and publishes it in EndPrint, where CheckPageStatus enables
' the page arrows. Arrow clicks, horizontal drags and the mouse wheel move or scroll the preview,
' and every StartPage change re-runs CheckPageStatus.
Imports System.Runtime.InteropServices

Public Class PrintPreview

    ' The constants needed for Mouse Wheel.
    Const WM_MOUSEWHEEL As Integer = &H20A
    ''' <summary>
    ''' WM_VSCROLL carries one of the SB_ codes below in its wParam; the control scrolls one page
    ''' per SB_PAGEUP or SB_PAGEDOWN message, and SB_ENDSCROLL closes the scroll.
    ''' </summary>
    Const WM_VSCROLL As Integer = &H115
    Const SB_LINEUP As Integer = 0
    Const SB_LINEDOWN As Integer = 1
    Const SB_PAGEUP As Integer = 2
    Const SB_PAGEDOWN As Integer = 3
    Const SB_ENDSCROLL As Integer = 8
    ' The message procedure to detect the Mouse Wheel.
    Protected Overrides Sub WndProc(ByRef m As Message)
        ' Only wheel messages that reach the form get this extra page scroll of
        ' PrintPreviewControl1, one page per message. Every message, wheel or not, still goes on
        ' to the base procedure at the end.
        If (m.Msg = WM_MOUSEWHEEL) Then
            ' Get the Wheel Direction.
            Dim down As Integer = CInt((m.WParam.ToInt64() << 32) >> 48)
            ' The high word of the low 32 bits of WParam is the signed wheel delta. Shifting it
            ' out arithmetically keeps its sign, so a negative value means the wheel turned toward the user (one
            ' notch is -120).
            If down < 0 Then
                SendMessage(PrintPreviewControl1.Handle, WM_VSCROLL, SB_PAGEDOWN, 0) ' down
            Else
                SendMessage(PrintPreviewControl1.Handle, WM_VSCROLL, SB_PAGEUP, 0) ' up
            End If
            ' Send the End Scroll.
            SendMessage(PrintPreviewControl1.Handle, WM_VSCROLL, SB_ENDSCROLL, 0)
        End If
        MyBase.WndProc(m)
    End Sub
    ''' <summary>
    ''' Win32 SendMessage, which delivers the message synchronously to the preview control's window;
    ''' the callers pass the SB_ code as wParam and zero as lParam.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Auto, SetLastError:=True)> _
    Private Shared Function SendMessage(ByVal hWnd As IntPtr, ByVal msg As Integer, ByVal wp As IntPtr, ByVal lp As IntPtr) As IntPtr
    End Function
    Public Property Document() As System.Drawing.Printing.PrintDocument
        Get
            Return PrintPreviewControl1.Document
        End Get
        Set(ByVal value As System.Drawing.Printing.PrintDocument)
            ' Assigning the document makes the control render it again, and the three handlers
            ' added next let that rendering count pages. A null value has already been handed to
            ' the control when AddHandler fails on it.
            PrintPreviewControl1.Document = value
            PrintPreviewControl1.InvalidatePreview()
            AddHandler value.BeginPrint, AddressOf PrintDocument_BeginPrint
            AddHandler value.EndPrint, AddressOf PrintDocument_EndPrint
            AddHandler value.PrintPage, AddressOf PrintDocument_PrintPage
            ' Cleared so the arrows don't use the old document's count until the new one is
            ' rendered; BeginPrint clears it again when rendering starts.
            pagecount = 0

        End Set
    End Property
    Private Sub TextEdit1_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextEdit1.EditValueChanged

    End Sub

    ''' <summary>
    ''' The arrow pictures swap images from ImageList_pagearrows: indexes 0 and 1 for PictureBox7,
    ''' the previous-page arrow, and 2 and 3 for PictureBox6, the next-page arrow. PictureBox7
    ''' reacts to MouseHover, which fires only after the pointer rests, while PictureBox6 reacts to
    ''' MouseEnter.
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
        ' The label shows the count known at load, which EndPrint rewrites once a rendering has
        ' counted the pages.
        LabelControl1.Text = "iš " & pagecount
        Try
            ' A failure while listing printers is shown in a message box, and the form still
            ' opens.
            LoadPrinters()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Spausdintuvų sąrašas", MessageBoxButtons.OK)
        End Try
    End Sub
    ''' <summary>
    ''' Fills cbPrinters with every installed printer, giving image index 0 to the default printer
    ''' (a new PrinterSettings starts on the default) and 2 to the others, and puts the default's
    ''' name in the combo text. With printers A and B where B is the default, the items are A/2 and
    ''' B/0 and the text is B.
    ''' </summary>
    Private Sub LoadPrinters()
        Dim x As Integer
        cbPrinters.Properties.Items.Clear()
        x = 0 ' printer state (online)
        Dim PS As New System.Drawing.Printing.PrinterSettings
        For I As Integer = 0 To System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count - 1
            If PS.PrinterName = (Drawing.Printing.PrinterSettings.InstalledPrinters.Item(I)) Then
                x = 0
                cbPrinters.Text = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(I)
            Else
                x = 2
            End If
            cbPrinters.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(System.Drawing.Printing.PrinterSettings.InstalledPrinters.Item(I), x))
        Next
    End Sub
    ''' <summary>
    ''' Lists printers through the WMI query on Win32_Printer and shows a message box at each step.
    ''' The image index is 0 for the default printer and 2 for the others, plus 1 when WorkOffline
    ''' is set, so indexes 0 to 3 cover default or other, online or offline.
    ''' </summary>
    Private Sub LoadPrintersX()
        Dim x As Integer
        MsgBox("PP1")
        cbPrinters.Properties.Items.Clear()
        MsgBox("PP1:cleared")
        x = 0 ' printer state (online)
        Dim MQ As New Management.ObjectQuery("SELECT * FROM Win32_Printer")
        MsgBox("PP2")
        Dim MOS As New Management.ManagementObjectSearcher(MQ)
        MsgBox("PP3")
        Dim MOC As Management.ManagementObjectCollection = MOS.Get
        MsgBox("PP3:" & MOC.Count)
        For Each mo As Management.ManagementObject In MOC
            MsgBox(mo("DeviceID"))
            If mo("Default") Then
                x = 0
                cbPrinters.Text = mo("DeviceID")
            Else
                x = 2
            End If
            If mo("WorkOffline") Then x += 1
            cbPrinters.Properties.Items.Add(New DevExpress.XtraEditors.Controls.ImageComboBoxItem(mo("DeviceID"), x))
        Next
        MsgBox("PP4")
    End Sub
    ''' <summary>
    ''' Pages counted in the last rendering of Document. The paging checks below compare it with the
    ''' zero-based StartPage.
    ''' </summary>
    Public pagecount As Integer
    Private ReadOnly Property HasPreviousPage() As Boolean
        Get
            ' StartPage is zero-based, so any start page after the first has one before it.
            Return Me.PrintPreviewControl1.StartPage > 0
        End Get
    End Property

    Private ReadOnly Property HasNextPage() As Boolean
        Get
            ' With 5 pages and StartPage 3 (page 4 shown), 5 > 4 gives true; at StartPage 4 it is
            ' false. While pagecount is still 0, no next page is reported.
            Return pagecount > Me.PrintPreviewControl1.StartPage + 1
        End Get
    End Property
    ''' <summary>
    ''' Runs when a rendering ends and whenever StartPage changes, so the arrows follow both the
    ''' page count and the position.
    ''' </summary>
    Public Sub CheckPageStatus()
        ' enable/disable controls based on page status
        PictureBox7.Enabled = HasPreviousPage
        PictureBox6.Enabled = HasNextPage
    End Sub

    ''' <summary>
    ''' These three run for every rendering of a hooked document, both the preview's own pass and a
    ''' real print: BeginPrint once, PrintPage once per page, then EndPrint.
    ''' </summary>
    Private Sub PrintDocument_BeginPrint(ByVal sender As Object, ByVal e As Drawing.Printing.PrintEventArgs)
        pagecount = 0
    End Sub
    Private Sub PrintDocument_EndPrint(ByVal sender As Object, ByVal e As Drawing.Printing.PrintEventArgs)
        LabelControl1.Text = "iš " & pagecount
        CheckPageStatus()
    End Sub

    Private Sub PrintDocument_PrintPage(ByVal sender As Object, ByVal e As Drawing.Printing.PrintPageEventArgs)
        pagecount += 1
    End Sub

    ' Print Preview Control with Manual Drag support.
    Private PrevX As Long = -1
    ''' <summary>
    ''' PrevX holds the X where a drag began, -1 when none. PageChanged limits a drag to one page
    ''' turn until the button is released.
    ''' </summary>
    Private PageChanged As Boolean = False
    Private Sub PrintPreviewControl1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PrintPreviewControl1.MouseMove
        ' Moves with no button pressed are ignored.
        If e.Button = Windows.Forms.MouseButtons.None Then Exit Sub
        ' The first move with a button down records X, and a later move compares with it: a
        ' smaller X goes back a page and any other X goes forward. Pressing at X = 200 and moving
        ' to 150 shows the previous page, and further moves do nothing until MouseUp. A start
        ' recorded at X = 0 doesn't count, so the next move records again.
        If PrevX > 0 And Not (PageChanged) Then
            If PrevX > e.X Then
                If HasPreviousPage Then
                    ' we are going left-to-right.
                    PrintPreviewControl1.StartPage -= 1
                    ' TextEdit1 shows the one-based page number, hence StartPage + 1.
                    TextEdit1.Text = PrintPreviewControl1.StartPage + 1
                End If
            Else
                If HasNextPage Then
                    ' we are going right-to-left.
                    PrintPreviewControl1.StartPage += 1
                    TextEdit1.Text = PrintPreviewControl1.StartPage + 1
                End If
            End If
            PageChanged = True
        Else
            PrevX = e.X
        End If
    End Sub
    Private Sub PrintPreviewControl1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PrintPreviewControl1.MouseUp
        ' reset
        PageChanged = False
        PrevX = -1L
    End Sub
    ' Mouse wheel event.
    Private Sub PrintPreviewControl1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PrintPreviewControl1.MouseWheel
        ' Scroll wheel and CTRL to zoom in and out
        If Control.ModifierKeys = Keys.Control Then
            ' ModifierKeys must equal Control exactly, so Ctrl with Shift scrolls instead of
            ' zooming.
            Dim z As Double
            z = PrintPreviewControl1.Zoom
            ' The step grows with the current zoom, then the result is clamped to 0.1 through 5
            ' and truncated to one decimal. At zoom 1.0, one notch in (Delta 120) adds 0.1 × 1.5 =
            ' 0.15, giving 1.15 and then 1.1. One notch out gives 0.85 and then 0.8. At 0.1,
            ' zooming out gives -0.005, which the clamp raises to 0.1.
            z += e.Delta / 1200.0 * (1 + z / 2) ' Exagerrated Zoom for Snappiness
            If z < 0.1 Then z = 0.1 'No smaller
            If z > 5 Then z = 5 'No larger
            z = Fix(z * 10.0) / 10.0 'To increment by 10% or 1/10 of an inch if measured in inches...
            PrintPreviewControl1.Zoom = z 'Set the PrintPreviewControl's Zoom
        Else
            ' Scroll the Mouse Wheel.
            If e.Delta < 0 Then
                ' Without Ctrl, each wheel event scrolls one page, using the same messages as
                ' WndProc.
                SendMessage(PrintPreviewControl1.Handle, WM_VSCROLL, SB_PAGEDOWN, 0) ' down
            Else
                SendMessage(PrintPreviewControl1.Handle, WM_VSCROLL, SB_PAGEUP, 0) ' up
            End If
            ' Send the End Scroll.
            SendMessage(PrintPreviewControl1.Handle, WM_VSCROLL, SB_ENDSCROLL, 0)
        End If
        ' Marking the event handled keeps the control from also doing its own wheel handling.
        Dim hme As HandledMouseEventArgs = TryCast(e, HandledMouseEventArgs)
        If hme IsNot Nothing Then hme.Handled = True
    End Sub
    Private Sub PrintPreviewControl1_StartPageChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles PrintPreviewControl1.StartPageChanged
        ' StartPage can change through a drag, an arrow or the control itself, so the arrows are
        ' checked on every change.
        CheckPageStatus()
    End Sub

    Private Sub Picturebox7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox7.Click
        If HasPreviousPage Then
            PrintPreviewControl1.StartPage -= 1
            TextEdit1.Text = PrintPreviewControl1.StartPage + 1
        End If
    End Sub

    Private Sub Picturebox6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PictureBox6.Click
        If HasNextPage Then
            PrintPreviewControl1.StartPage += 1
            TextEdit1.Text = PrintPreviewControl1.StartPage + 1
        End If
    End Sub

    Private Sub HyperLinkEdit1_OpenLink(ByVal sender As Object, ByVal e As DevExpress.XtraEditors.Controls.OpenLinkEventArgs) Handles HyperLinkEdit1.OpenLink
        PrintDialog1.ShowDialog()
        MsgBox("Spausdintuvo nustatymai")
    End Sub

    ''' <summary>
    ''' Fills the shared HeaderFooter dialog from the active worksheet's three header sections and
    ''' writes them back only on OK, then rebuilds the preview from a new print document. Cancel
    ''' leaves both the page setup and the preview unchanged.
    ''' </summary>
    Private Sub SimpleButton5_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton5.Click
        With HeaderFooter
            .Text = "Tekstas lapo viršuje"
            .LeftPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.LeftHeader
            .CenterPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.CenterHeader
            .RightPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.RightHeader


            If .ShowDialog = DialogResult.OK Then
                Workbook_Document.ActiveWorksheet.PageSetup.LeftHeader = .LeftPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.CenterHeader = .CenterPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.RightHeader = .RightPanel.Text
                ' Disposed only on the OK path, after the panel texts have been copied back.
                .Dispose()

                Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
                Document = doc
                Refresh()
            End If
        End With
    End Sub
    ''' <summary>
    ''' Same flow as the header button, applied to LeftFooter, CenterFooter and RightFooter.
    ''' </summary>
    Private Sub SimpleButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton2.Click
        With HeaderFooter
            .Text = "Tekstas lapo apačioje"
            .LeftPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.LeftFooter
            .CenterPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.CenterFooter
            .RightPanel.Text = Workbook_Document.ActiveWorksheet.PageSetup.RightFooter


            If .ShowDialog = DialogResult.OK Then
                Workbook_Document.ActiveWorksheet.PageSetup.LeftFooter = .LeftPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.CenterFooter = .CenterPanel.Text
                Workbook_Document.ActiveWorksheet.PageSetup.RightFooter = .RightPanel.Text
                .Dispose()

                Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
                Document = doc
                Refresh()
            End If
        End With
    End Sub

    Private Sub ZoomTrackBarControl1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ZoomTrackBarControl1.ValueChanged
        Dim zm, zc As Long
        ' The track value is a percentage, so 75 gives zoom 0.75.
        PrintPreviewControl1.Zoom = ZoomTrackBarControl1.Value / 100.0
        zm = Fix(100 / ZoomTrackBarControl1.Value)
        If zm > 8 Then
            zc = 3
            zm = 4
        ElseIf zm > 3 Then
            zc = 2
            zm = 3
        End If
        ' At 50% or less two page columns are shown, above 50% one.
        If PrintPreviewControl1.Zoom <= 0.5 Then
            PrintPreviewControl1.Columns = 2
        Else
            PrintPreviewControl1.Columns = 1
        End If
        Label5.Text = ZoomTrackBarControl1.Value & "%"
    End Sub

    ''' <summary>
    ''' Builds a new document from the active workbook under the workbook lock and prints it to the
    ''' printer named in cbPrinters, with SpinEdit1 copies. Because it goes through Document, the
    ''' print pass also counts pages. A second document is built afterwards so the preview doesn't
    ''' keep the one carrying these printer settings.
    ''' </summary>
    Private Sub SimpleButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton1.Click
        Workbook_Document.GetLock()
        Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
        Workbook_Document.ReleaseLock()
        Document = doc

        Document.PrinterSettings.PrinterName = cbPrinters.Text
        Document.PrinterSettings.Copies() = SpinEdit1.Value
        ' With RadioButton5 checked, SpinEdit9 to SpinEdit8 becomes the range and also its minimum
        ' and maximum; 2 and 4 print pages 2 to 4.
        If RadioButton5.Checked Then
            Document.PrinterSettings.PrintRange() = Drawing.Printing.PrintRange.SomePages
            Document.PrinterSettings.MinimumPage() = SpinEdit9.Value
            Document.PrinterSettings.MaximumPage() = SpinEdit8.Value
            Document.PrinterSettings.FromPage() = SpinEdit9.Value
            Document.PrinterSettings.ToPage() = SpinEdit8.Value
        End If
        Document.Print()
        Dim doc2 As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
        Document = doc2
        Refresh()
    End Sub

    Private Sub cbPrinters_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbPrinters.SelectedIndexChanged

    End Sub

    Private Sub SimpleButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SimpleButton3.Click
        Dim SaveFileDialog As New SaveFileDialog()
        SaveFileDialog.Filter = "Microsoft Excel|*.xls|Adobe PDF|*.pdf|Tekstinis|*.txt"
        SaveFileDialog.Title = "Išsaugoti kaip..."
        SaveFileDialog.ShowDialog()
        ' If the file name is not an empty string open it for saving. 
        If SaveFileDialog.FileName <> "" Then
            Dim i As Integer
            Dim j As Integer
            ' FilterIndex is one-based and follows the Filter order: 1 is Excel, 2 is PDF, 3 is
            ' text.
            Select Case SaveFileDialog.FilterIndex
                Case 1
                    With Workbook_Document
                        .GetLock()
                        Try
                        ' Columns are walked from the last used one back to the first. Hidden
                        ' columns have their cells cleared below the row of the name cPavadinimas,
                        ' which the sheet must define. Cells merged across more than one column
                        ' are kept. They are cleared in a copy of the displayed workbook, which
                        ' keeps its contents (the preview may show the estimate itself).
                        Dim kopija As New IO.MemoryStream
                        ' Saved to memory in Excel8 format and reopened in a new workbook set with
                        ' the same culture, so the inner With works on that copy.
                        .ActiveWorkbook.SaveToStream(kopija, SpreadsheetGear.FileFormat.Excel8)
                        ' Rewound so the open reads the stream from its start.
                        kopija.Position = 0
                        With SpreadsheetGear.Factory.GetWorkbookSet(.ActiveWorkbookSet.Culture).Workbooks.OpenFromStream(kopija)
                        For i = .ActiveWorksheet.UsedRange.ColumnCount To 1 Step -1
                            If .ActiveWorksheet.Cells(1, i).EntireColumn.Hidden = True Then
                                For j = .ActiveWorksheet.Cells("cPavadinimas").Row + 1 To .ActiveWorksheet.UsedRange.RowCount
                                    ' An unmerged cell's EntireMergeArea is the cell itself, with
                                    ' a ColumnCount of 1, so it is cleared too.
                                    If .ActiveWorksheet.Cells(j, i).EntireMergeArea.ColumnCount = 1 Then
                                        .ActiveWorksheet.Cells(j, i).ClearContents()
                                    End If
                                Next
                            End If
                        Next i
                        ' Only the copy is written to the chosen file.
                        .SaveAs(SaveFileDialog.FileName, SpreadsheetGear.FileFormat.Excel8)
                        End With
                        Finally
                            .ReleaseLock()
                        End Try
                    End With
                Case 2
                    ' PDF goes through exportimport.exe in the application folder. The workbook is
                    ' first saved as Excel to forexport.xls in a TEMP folder under the parent of
                    ' the startup folder, so a startup path of ...\App\bin gives
                    ' ...\App\TEMP\forexport.xls.
                    Dim tfile As String = IO.Path.Combine(FileIO.FileSystem.GetParentPath(Application.StartupPath), "TEMP", "forexport.xls")
                    With Workbook_Document
                        .GetLock()
                        Try
                            .ActiveWorkbook.SaveAs(tfile, SpreadsheetGear.FileFormat.Excel8)
                        Finally
                            .ReleaseLock()
                        End Try
                    End With
                    Dim p As New System.Diagnostics.ProcessStartInfo( _
                        Application.StartupPath & IO.Path.DirectorySeparatorChar & "exportimport.exe")
                    p.WindowStyle = ProcessWindowStyle.Normal
                    ' A single argument string joined by | : the E mode, the source file, the PDF
                    ' target type and the chosen file name.
                    p.Arguments = "E|" + tfile + "|PDF|" + SaveFileDialog.FileName
                    p.UseShellExecute = False
                    p.RedirectStandardOutput = True
                    p.RedirectStandardInput = True
                    ' Start doesn't wait for the converter, so the handler returns while it is
                    ' still running.
                    Dim m As System.Diagnostics.Process = System.Diagnostics.Process.Start(p)
                    m.EnableRaisingEvents = False
                Case 3
                    With Workbook_Document
                        .GetLock()
                        Try
                            ' Writes the displayed workbook itself as Unicode text, under the
                            ' workbook lock.
                            .ActiveWorkbook.SaveAs(SaveFileDialog.FileName, SpreadsheetGear.FileFormat.UnicodeText)
                        Finally
                            .ReleaseLock()
                        End Try
                    End With

                Case Else
            End Select

        End If
    End Sub

    ''' <summary>
    ''' This handler runs for both radio buttons, so one switch calls it twice. RadioButton2 means
    ''' portrait, and anything else means landscape. A failure leaves the previous preview, and a
    ''' shown dialog reports it.
    ''' </summary>
    Private Sub horiz_ver_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton1.CheckedChanged, RadioButton2.CheckedChanged
        Try
            If RadioButton2.Checked Then
                Workbook_Document.ActiveWorksheet.PageSetup.Orientation = SpreadsheetGear.PageOrientation.Portrait
            Else
                Workbook_Document.ActiveWorksheet.PageSetup.Orientation = SpreadsheetGear.PageOrientation.Landscape
            End If
            ' Rebuilding through Document makes the new pages counted and the arrows checked
            ' again.
            Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Document = doc
            Refresh()
        Catch ex As Exception
            If Visible Then MessageBox.Show(ex.Message, "Lapo orientacija", MessageBoxButtons.OK)
        End Try
    End Sub

    Private Sub RadioButton5_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles RadioButton5.CheckedChanged
        ' The range spinners can be edited only while RadioButton5 is checked, and SimpleButton1
        ' reads them under the same condition.
        SpinEdit9.Enabled = RadioButton5.Checked
        SpinEdit8.Enabled = RadioButton5.Checked
    End Sub

    Private Sub SpinEdit7_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpinEdit7.EditValueChanged
        Try
            ' The spinner value is multiplied by 28.35 and truncated, so 2.5 gives Fix(70.875) =
            ' 70. An exception leaves the earlier preview and isn't reported.
            Workbook_Document.ActiveWorksheet.PageSetup.RightMargin = Fix(Convert.ToDouble(SpinEdit7.Value) * 28.35)
            Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Document = doc
            Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SpinEdit11_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpinEdit11.EditValueChanged
        Try
            ' Same conversion and failure handling as the right margin, for TopMargin.
            Workbook_Document.ActiveWorksheet.PageSetup.TopMargin = Fix(Convert.ToDouble(SpinEdit11.Value) * 28.35)
            Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Document = doc
            Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SpinEdit6_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpinEdit6.EditValueChanged
        Try
            ' Same conversion and failure handling, for LeftMargin.
            Workbook_Document.ActiveWorksheet.PageSetup.LeftMargin = Fix(Convert.ToDouble(SpinEdit6.Value) * 28.35)
            Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Document = doc
            Refresh()
        Catch ex As Exception

        End Try
    End Sub

    Private Sub SpinEdit10_EditValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SpinEdit10.EditValueChanged
        Try
            ' Same conversion and failure handling, for BottomMargin.
            Workbook_Document.ActiveWorksheet.PageSetup.BottomMargin = Fix(Convert.ToDouble(SpinEdit10.Value) * 28.35)
            Dim doc As SpreadsheetGear.Drawing.Printing.WorkbookPrintDocument = PrintForms.CreatePrintDocument(Workbook_Document.ActiveWorkbook)
            Document = doc
            Refresh()
        Catch ex As Exception

        End Try
    End Sub

End Class
