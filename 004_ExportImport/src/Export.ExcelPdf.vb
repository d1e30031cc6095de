' Saves the workbook shown in frmSPG.WorkbookView1 as XLS, OpenXML or text, or converts it to PDF,
' and extracts a code from a folder path. Each export holds the view's lock around its workbook
' access and shows any error in a message box. The PDF route changes the active sheet, saves a
' temporary XLS copy, then passes that file and the sheet's page setup to the SautinSoft
' converter. createNode writes one Product XML element into a writer the caller has already
' opened.
Imports SpreadsheetGear
Imports SpreadsheetGear.Windows.Forms
Imports System.IO
Imports System.IO.StreamWriter
Imports System.Drawing
Partial Module Export

    ''' <summary>
    ''' Writes a Product element holding Product_id, Product_name and Product_price children; the
    ''' writer is neither flushed nor closed here.
    ''' </summary>
    Private Sub createNode(ByVal pID As String, ByVal pName As String, ByVal pPrice As String, ByVal writer As System.Xml.XmlTextWriter)
        writer.WriteStartElement("Product")
        writer.WriteStartElement("Product_id")
        writer.WriteString(pID)
        writer.WriteEndElement()
        writer.WriteStartElement("Product_name")
        writer.WriteString(pName)
        writer.WriteEndElement()
        writer.WriteStartElement("Product_price")
        writer.WriteString(pPrice)
        writer.WriteEndElement()
        'Terminates the startelem opened  
        writer.WriteEndElement()
    End Sub
    Public Sub Export_ExcelXLS(ByVal FileName As String)
        Try
            With frmSPG.WorkbookView1
                .GetLock()
                .ActiveWorkbook.SaveAs(FileName, FileFormat.Excel8) 'Excel8=XLS
            End With
        Catch ex As Exception
            MsgBox("Klaida saugant Excel XLS formatu: " & ex.Message)
        Finally
            ' Runs on success and on failure, so the view is unlocked even when SaveAs throws.
            frmSPG.WorkbookView1.ReleaseLock()
        End Try
    End Sub
    Public Sub Export_ExcelXML(ByVal FileName As String)
        Try
            With frmSPG.WorkbookView1
                .GetLock()
                .ActiveWorkbook.SaveAs(FileName, FileFormat.OpenXMLWorkbook)
                MsgBox("A")
            End With
        Catch ex As Exception
            MsgBox("Klaida saugant Excel XML formatu: " & ex.Message)
        Finally
            frmSPG.WorkbookView1.ReleaseLock()
        End Try
    End Sub
    Public Sub Export_TXT(ByVal FileName As String)
        Try
            With frmSPG.WorkbookView1
                .GetLock()
                .ActiveWorkbook.SaveAs(FileName, FileFormat.Text)
                MsgBox("A")
            End With
        Catch ex As Exception
            MsgBox("Klaida saugant tekstiniu formatu: " & ex.Message)
        Finally
            frmSPG.WorkbookView1.ReleaseLock()
        End Try
    End Sub
    ''' <summary>
    ''' Order matters: lock, edit the sheet, save the temp XLS, unlock, lock again to read the page
    ''' setup, unlock, convert. The PDF is then opened only if conversion succeeds.
    ''' </summary>
    Public Sub Export_PDF(ByVal FileName As String)
        Dim obj As SpreadsheetGear.Windows.Forms.WorkbookView
        obj = frmSPG.WorkbookView1
        obj.GetLock()
        'Paverciam Kodo stulpeli i generalu
        Try
            With obj
                Dim xWS As SpreadsheetGear.IWorksheet = .ActiveWorksheet
                ' Spans the column of the cell named cKodas, from the row below it to
                ' UsedRange.RowCount - 10. For example, cKodas at row index 5 with 50 used rows
                ' covers row indices 6 to 40. If the name is missing, the error is swallowed and
                ' the export continues.
                Dim sRange As SpreadsheetGear.IRange = xWS.Cells(xWS.Cells( _
                          "cKodas").Row + 1, xWS.Cells("cKodas").Column, _
                          xWS.UsedRange.RowCount - 10, xWS.Cells("cKodas").Column)
                sRange.NumberFormat = "General"
            End With
        Catch ex As Exception

        End Try
        'Paslepiam nereikalingus stulpelius
        obj.ActiveWorksheet.Range(1, obj.ActiveWorksheet.Range(obj.ActiveWorksheet.PageSetup.PrintArea).ColumnCount, 1, obj.ActiveWorksheet.Range(obj.ActiveWorksheet.PageSetup.PrintArea).ColumnCount + 20).EntireColumn.Hidden = True

        ' The converter reads this fixed temp file, not the live workbook, so the format change
        ' and the hidden columns above reach the PDF; each export overwrites the file.
        obj.ActiveWorkbook.SaveAs(IO.Path.GetTempPath() & "ses3topdf.xls", FileFormat.Excel8)
        obj.ReleaseLock()
        obj = Nothing
        '' We will export this Excel file to PDF

        frmSPG.WorkbookView1.GetLock()
        Dim out As New SautinSoft.ExcelToPdf()
        'Set the license
        out.Serial = "YOUR-SERIAL"
        'Set the output format as PDF 
        out.OutputFormat = SautinSoft.ExcelToPdf.eOutputFormat.Pdf
        Dim sInputFile As String = IO.Path.GetTempPath() & "ses3topdf.xls"

        Dim sOutputFile As String = FileName
        With out.PageStyle
            'Set A4 page size
            .PageSize.A4()
            ' Sheet margins are in points, and 0.352777778 is 25.4/72 mm per point, so a 72 pt
            ' margin becomes 25.4 mm.
            .PageMarginBottom.mm(CSng(frmSPG.WorkbookView1.ActiveWorksheet.PageSetup.BottomMargin * 0.352777778))

            .PageMarginTop.mm(CSng(frmSPG.WorkbookView1.ActiveWorksheet.PageSetup.TopMargin * 0.352777778))

            .PageMarginLeft.mm(CSng(frmSPG.WorkbookView1.ActiveWorksheet.PageSetup.LeftMargin * 0.352777778))

            .PageMarginRight.mm(CSng(frmSPG.WorkbookView1.ActiveWorksheet.PageSetup.RightMargin * 0.352777778))

            ' Any orientation other than portrait is sent as landscape.
            If frmSPG.WorkbookView1.ActiveWorksheet.PageSetup.Orientation = PageOrientation.Portrait Then
                .PageOrientation.Portrait()
            Else
                .PageOrientation.Landscape()
            End If
        End With
        frmSPG.WorkbookView1.ReleaseLock()
        frmMainMinimal.Cursor = Cursors.WaitCursor
        ' A result of 0 counts as success; the PDF is then opened with its associated program.
        If out.ConvertFile(sInputFile, sOutputFile) = 0 Then
            System.Diagnostics.Process.Start(sOutputFile)
        End If
        frmMainMinimal.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Splits the path on the separator, takes the segment at index last - (3 - level), and returns
    ''' its text before the first space. For example, "C:\Data\12 Name\Sub\f.xls" with level 1 gives
    ''' segment 2, "12 Name", so the result is "12". An out-of-range level returns "".
    ''' </summary>
    Public Function GetCode(ByVal tPath As String, ByVal level As Integer) As String
        ' Gaunam tabelio koda seskej

        Dim fPath As String = tPath
        GetCode = ""
        Try
            GetCode = Split(Split(fPath, IO.Path.DirectorySeparatorChar)(UBound(Split(fPath, IO.Path.DirectorySeparatorChar)) - (3 - level)), " ")(0)
        Catch ex As Exception

        End Try
    End Function
End Module
