' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' carrying sheets between NPOI workbooks of either kind (.xls <-> .xlsx, copies of sheets into other
' workbooks) and writing the Excel 2003 XML spreadsheet form.
Imports System.IO
Imports System.Xml
Imports NP = NPOI.SS.UserModel
Imports NPOI.SS.Util
Imports NPOI.XSSF.UserModel
Namespace SpreadsheetGear

    Friend Module Carry

        ' A style of workbook a made again in workbook b (font, fill, borders, alignment, format).
        Friend Function ForeignStyle(ByVal a As Wb, ByVal st As NP.ICellStyle, ByVal b As Wb) As NP.ICellStyle
            Dim key As String = a.GetHashCode & ":" & st.Index
            Dim idx As Short
            If b.ForeignStyles.TryGetValue(key, idx) Then Return b.X.GetCellStyleAt(idx)
            Dim t As NP.ICellStyle = b.X.CreateCellStyle
            t.Alignment = st.Alignment : t.VerticalAlignment = st.VerticalAlignment
            t.WrapText = st.WrapText : t.IsLocked = st.IsLocked : t.Indention = st.Indention : t.Rotation = st.Rotation
            t.BorderTop = st.BorderTop : t.BorderBottom = st.BorderBottom : t.BorderLeft = st.BorderLeft : t.BorderRight = st.BorderRight
            t.TopBorderColor = ToIndex(b, FromIndex(a, st.TopBorderColor)) : t.BottomBorderColor = ToIndex(b, FromIndex(a, st.BottomBorderColor))
            t.LeftBorderColor = ToIndex(b, FromIndex(a, st.LeftBorderColor)) : t.RightBorderColor = ToIndex(b, FromIndex(a, st.RightBorderColor))
            t.DataFormat = b.X.CreateDataFormat.GetFormat(If(st.GetDataFormatString(), "General"))
            If st.FillPattern <> NP.FillPattern.NoFill Then
                Dim fc As System.Drawing.Color = FromColor(a, st.FillForegroundColorColor, st.FillForegroundColor)
                t.FillPattern = st.FillPattern
                t.FillForegroundColor = ToIndex(b, fc)
                If TypeOf t Is XSSFCellStyle Then CType(t, XSSFCellStyle).SetFillForegroundColor(XColor(fc))
            End If
            Dim f As NP.IFont = st.GetFont(a.X)
            Dim xf As XSSFFont = TryCast(f, XSSFFont)
            Dim col As System.Drawing.Color = FromColor(a, If(xf Is Nothing, Nothing, xf.GetXSSFColor), f.Color)
            Dim nf As NP.IFont = b.X.CreateFont
            nf.FontName = f.FontName : nf.FontHeight = f.FontHeight : nf.IsBold = f.IsBold : nf.IsItalic = f.IsItalic
            nf.IsStrikeout = f.IsStrikeout : nf.Underline = f.Underline : nf.TypeOffset = f.TypeOffset : nf.Charset = f.Charset
            nf.Color = ToIndex(b, col)
            If TypeOf nf Is XSSFFont Then CType(nf, XSSFFont).SetColor(XColor(col))
            t.SetFont(nf)
            b.ForeignStyles(key) = t.Index
            Return t
        End Function

        ' Cells, sizes, merged areas and page setup of sheet a written into the empty sheet b.
        Friend Sub CopySheet(ByVal a As Ws, ByVal b As Ws)
            ' This sub writes no conditional formats or data validation into the target sheet,
            ' whereas SpreadsheetGear carries them along when it copies a sheet.
            Dim s As NP.ISheet = a.S, t As NP.ISheet = b.S
            Dim lastCol As Integer = 0
            For Each row As NP.IRow In s
                Dim nr As NP.IRow = t.CreateRow(row.RowNum)
                nr.Height = row.Height : nr.ZeroHeight = row.ZeroHeight
                If row.RowStyle IsNot Nothing Then nr.RowStyle = ForeignStyle(a.B, row.RowStyle, b.B)
                For Each c As NP.ICell In row.Cells
                    lastCol = Math.Max(lastCol, c.ColumnIndex)
                    Dim nc As NP.ICell = nr.CreateCell(c.ColumnIndex)
                    nc.CellStyle = ForeignStyle(a.B, c.CellStyle, b.B)
                    Dim sn As New Shifter.Snap(a.Cells(c.RowIndex, c.ColumnIndex), c, c.CellType = NP.CellType.Formula)
                    sn.Put(b.Cells(c.RowIndex, c.ColumnIndex), nc, 0, 0, False)
                    If sn.Note IsNot Nothing Then b.Cells(c.RowIndex, c.ColumnIndex).AddComment(sn.Note)
                Next
            Next
            t.DefaultColumnWidth = s.DefaultColumnWidth : t.DefaultRowHeight = s.DefaultRowHeight
            ' Widths and hidden flags are carried only up to ten columns past the last used cell,
            ' and never past column 255. Columns further right keep the default width, unlike a
            ' SpreadsheetGear sheet copy, which keeps every column's width.
            For c As Integer = 0 To Math.Min(lastCol + 10, 255)
                t.SetColumnWidth(c, s.GetColumnWidth(c))
                If s.IsColumnHidden(c) Then t.SetColumnHidden(c, True)
            Next
            For i As Integer = 0 To s.NumMergedRegions - 1
                t.AddMergedRegion(s.GetMergedRegion(i))
            Next
            t.PrintSetup.Landscape = s.PrintSetup.Landscape : t.PrintSetup.PaperSize = s.PrintSetup.PaperSize
            t.PrintSetup.FitWidth = s.PrintSetup.FitWidth : t.PrintSetup.FitHeight = s.PrintSetup.FitHeight
            t.PrintSetup.Scale = s.PrintSetup.Scale : t.FitToPage = s.FitToPage
            For Each m As NP.MarginType In {NP.MarginType.LeftMargin, NP.MarginType.RightMargin, NP.MarginType.TopMargin, NP.MarginType.BottomMargin, NP.MarginType.HeaderMargin, NP.MarginType.FooterMargin}
                t.SetMargin(m, s.GetMargin(m))
            Next
            t.Header.Left = s.Header.Left : t.Header.Center = s.Header.Center : t.Header.Right = s.Header.Right
            t.Footer.Left = s.Footer.Left : t.Footer.Center = s.Footer.Center : t.Footer.Right = s.Footer.Right
            t.DisplayGridlines = s.DisplayGridlines
            If s.PaneInformation IsNot Nothing AndAlso s.PaneInformation.IsFreezePane Then t.CreateFreezePane(s.PaneInformation.VerticalSplitPosition, s.PaneInformation.HorizontalSplitPosition)
            Dim pa As String = a.B.X.GetPrintArea(a.Index)
            If pa IsNot Nothing Then b.PageSetup.PrintArea = pa.Substring(pa.LastIndexOf("!"c) + 1)
            b.Win.ZoomValue = a.Win.ZoomValue
        End Sub

        ' The whole workbook of a written into the new empty NPOI workbook x (the other file kind).
        Friend Sub CopyBook(ByVal a As Wb, ByVal x As NP.IWorkbook)
            Dim b As New Wb(a.Owner, x, a.Name, a.Fmt)
            For i As Integer = 0 To a.X.NumberOfSheets - 1
                x.CreateSheet(a.X.GetSheetName(i))
            Next
            For Each nm As NP.IName In a.X.GetAllNames
                ' Print titles and filter ranges are skipped along with the other built-in names,
                ' so repeated title rows are lost when a workbook changes file kind.
                ' SpreadsheetGear keeps them when saving in the other format.
                If nm.IsFunctionName OrElse nm.NameName.StartsWith("_xlnm") OrElse nm.NameName = "Print_Area" OrElse nm.NameName = "Print_Titles" OrElse nm.NameName = "_FilterDatabase" Then Continue For
                Try
                    Dim nn As NP.IName = x.CreateName
                    If nm.SheetIndex >= 0 Then nn.SheetIndex = nm.SheetIndex
                    nn.NameName = nm.NameName
                    nn.RefersToFormula = nm.RefersToFormula
                Catch ex As Exception
                End Try
            Next
            For i As Integer = 0 To a.X.NumberOfSheets - 1
                CopySheet(a.Sheet(a.X.GetSheetAt(i)), b.Sheet(x.GetSheetAt(i)))
            Next
            If a.X.NumberOfSheets > 0 Then x.SetActiveSheet(a.X.ActiveSheetIndex)
        End Sub

        ' Excel 2003 XML spreadsheet: values, formulas (R1C1) and merged cells, no formats.
        Friend Sub WriteXmlSpreadsheet(ByVal b As Wb, ByVal stream As Stream)
            Const ns As String = "urn:schemas-microsoft-com:office:spreadsheet"
            Dim inv As Globalization.CultureInfo = Globalization.CultureInfo.InvariantCulture
            Using w As XmlWriter = XmlWriter.Create(stream, New XmlWriterSettings With {.Indent = True, .Encoding = New Text.UTF8Encoding(False)})
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", ns)
                w.WriteAttributeString("xmlns", "ss", Nothing, ns)
                For i As Integer = 0 To b.X.NumberOfSheets - 1
                    Dim ws As Ws = b.Sheet(b.X.GetSheetAt(i))
                    w.WriteStartElement("Worksheet", ns)
                    w.WriteAttributeString("Name", ns, ws.Name)
                    w.WriteStartElement("Table", ns)
                    For Each row As NP.IRow In ws.S
                        w.WriteStartElement("Row", ns)
                        w.WriteAttributeString("Index", ns, (row.RowNum + 1).ToString)
                        For Each c As NP.ICell In row.Cells
                            w.WriteStartElement("Cell", ns)
                            w.WriteAttributeString("Index", ns, (c.ColumnIndex + 1).ToString)
                            For Each m As CellRangeAddress In ws.Cells(c.RowIndex, c.ColumnIndex).Regions
                                If m.FirstRow = c.RowIndex AndAlso m.FirstColumn = c.ColumnIndex Then
                                    If m.LastColumn > m.FirstColumn Then w.WriteAttributeString("MergeAcross", ns, (m.LastColumn - m.FirstColumn).ToString)
                                    If m.LastRow > m.FirstRow Then w.WriteAttributeString("MergeDown", ns, (m.LastRow - m.FirstRow).ToString)
                                End If
                            Next
                            If c.CellType = NP.CellType.Formula Then w.WriteAttributeString("Formula", ns, "=" & A1ToR1C1(c.CellFormula, c.RowIndex, c.ColumnIndex))
                            Dim v As Object = ws.Cells(c.RowIndex, c.ColumnIndex).CellValue(c)
                            If v IsNot Nothing Then
                                w.WriteStartElement("Data", ns)
                                If TypeOf v Is Double Then
                                    w.WriteAttributeString("Type", ns, "Number") : w.WriteString(CDbl(v).ToString("R", inv))
                                ElseIf TypeOf v Is Boolean Then
                                    w.WriteAttributeString("Type", ns, "Boolean") : w.WriteString(If(CBool(v), "1", "0"))
                                ElseIf TypeOf v Is ValueError Then
                                    w.WriteAttributeString("Type", ns, "Error") : w.WriteString(NP.FormulaError.ForInt(CInt(v)).String)
                                Else
                                    w.WriteAttributeString("Type", ns, "String") : w.WriteString(CStr(v))
                                End If
                                w.WriteEndElement()
                            End If
                            w.WriteEndElement()
                        Next
                        w.WriteEndElement()
                    Next
                    w.WriteEndElement()
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            End Using
        End Sub

    End Module

End Namespace
