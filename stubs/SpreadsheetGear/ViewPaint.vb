' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' drawing a block of cells (fills, text in its number format and font, alignment, borders, merged
' areas), shared by the WorkbookView and the WorkbookPrintDocument. The cells are NPOI's.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports NP = NPOI.SS.UserModel
Imports NPOI.SS.Util
Namespace SpreadsheetGear

    ' The rows (or columns) on a surface: sheet index, start and size in drawing units.
    Friend Class ViewAxis
        Friend ReadOnly Idx As New List(Of Integer), Pos As New List(Of Single), Size As New List(Of Single)
        Private ReadOnly At As New Dictionary(Of Integer, Integer)
        Friend Sub Add(ByVal i As Integer, ByVal p As Single, ByVal s As Single)
            At(i) = Idx.Count : Idx.Add(i) : Pos.Add(p) : Size.Add(s)
        End Sub
        Friend Function Find(ByVal i As Integer) As Integer
            Dim k As Integer
            Return If(At.TryGetValue(i, k), k, -1)
        End Function
        ' Where the sheet span a..b lies on the surface (False when none of it is there).
        Friend Function Span(ByVal a As Integer, ByVal b As Integer, ByRef p1 As Single, ByRef p2 As Single) As Boolean
            Dim any As Boolean = False
            For k As Integer = 0 To Idx.Count - 1
                If Idx(k) < a OrElse Idx(k) > b Then Continue For
                If Not any Then p1 = Pos(k) : p2 = Pos(k) + Size(k) : any = True
                p1 = Math.Min(p1, Pos(k)) : p2 = Math.Max(p2, Pos(k) + Size(k))
            Next
            Return any
        End Function
        Friend ReadOnly Property Last As Single
            Get
                Return If(Idx.Count = 0, 0, Pos(Idx.Count - 1) + Size(Idx.Count - 1))
            End Get
        End Property
    End Class

    Friend Module ViewPaint
        ' Measure text for the printer surface, whose own measures are whole points: in a font's
        ' pixels, the units Mono lays text out in there; and as the preview's bitmap (100/72 pixels to a
        ' point) lays it out, at other pixel sizes. A page takes the wider, so that text fits on both.
        Private ReadOnly Meter As Graphics = Graphics.FromImage(New Bitmap(1, 1)), Previewed As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Sub New()
            Previewed.ScaleTransform(100 / 72.0F, 100 / 72.0F)
        End Sub

        ' Column width and row height in points (0 when hidden); a character is 7 pixels wide.
        Friend Function ColPt(ByVal ws As Ws, ByVal c As Integer) As Single
            If ws.S.IsColumnHidden(c) Then Return 0
            Return CSng(ws.S.GetColumnWidth(c) / 256.0 * 7 * 0.75)
        End Function
        Friend Function RowPt(ByVal ws As Ws, ByVal r As Integer) As Single
            Dim row As NP.IRow = ws.S.GetRow(r)
            If row Is Nothing Then Return ws.S.DefaultRowHeightInPoints
            If row.ZeroHeight Then Return 0
            Return row.HeightInPoints
        End Function

        ' whole (a page, printed or previewed): the size is cut down to whole font pixels (3/4 point), as a
        ' scaled page's fractional sizes were laid out wider on the printer than on the preview.
        Friend Function FontOf(ByVal b As Wb, ByVal f As NP.IFont, ByVal fz As Single, Optional ByVal whole As Boolean = False) As Font
            Dim st As FontStyle = If(f.IsBold, FontStyle.Bold, 0) Or If(f.IsItalic, FontStyle.Italic, 0) Or
                If(f.Underline <> NP.FontUnderlineType.None, FontStyle.Underline, 0) Or If(f.IsStrikeout, FontStyle.Strikeout, 0)
            Dim z As Single = CSng(Math.Max(1, f.FontHeightInPoints) * fz)
            Return New Font(f.FontName, If(whole, CSng(Math.Floor(z / 0.75 + 0.001) * 0.75), z), CType(st, FontStyle), GraphicsUnit.Point)
        End Function
        Friend Function FontColor(ByVal b As Wb, ByVal f As NP.IFont) As Color
            Dim xf As NPOI.XSSF.UserModel.XSSFFont = TryCast(f, NPOI.XSSF.UserModel.XSSFFont)
            Return FromColor(b, If(xf Is Nothing, Nothing, xf.GetXSSFColor), f.Color)
        End Function

        ' Draws the cells of ws that lie on the rows and columns given; fz scales the fonts, lw is
        ' the drawing units of one screen pixel (line widths), grid draws the gridlines. The printer
        ' surface draws nothing clipped (clip False): text is cut to its cell there instead.
        Friend Sub Paint(ByVal g As Graphics, ByVal ws As Ws, ByVal rows As ViewAxis, ByVal cols As ViewAxis, ByVal fz As Single, ByVal lw As Single, ByVal grid As Boolean, ByVal clip As Boolean)
            If rows.Idx.Count = 0 OrElse cols.Idx.Count = 0 Then Return
            Dim b As Wb = ws.B, rg As Rng = ws.Cells(0, 0)
            Dim x0 As Single = cols.Pos(0), x1 As Single = cols.Last, y0 As Single = rows.Pos(0), y1 As Single = rows.Last
            Dim fonts As New Dictionary(Of Short, Font)
            Dim merges As New List(Of CellRangeAddress), covered As New HashSet(Of Long)
            For i As Integer = 0 To ws.S.NumMergedRegions - 1
                Dim m As CellRangeAddress = ws.S.GetMergedRegion(i)
                Dim a1, a2, c1, c2 As Single
                If Not rows.Span(m.FirstRow, m.LastRow, a1, a2) OrElse Not cols.Span(m.FirstColumn, m.LastColumn, c1, c2) Then Continue For
                merges.Add(m)
                For Each r As Integer In rows.Idx
                    If r < m.FirstRow OrElse r > m.LastRow Then Continue For
                    For Each c As Integer In cols.Idx
                        If c >= m.FirstColumn AndAlso c <= m.LastColumn AndAlso (r <> m.FirstRow OrElse c <> m.FirstColumn) Then covered.Add(CLng(r) * 100000 + c)
                    Next
                Next
            Next
            Try
                If grid Then
                    Using p As New Pen(Color.FromArgb(216, 216, 216), lw)
                        For k As Integer = 0 To rows.Idx.Count - 1
                            g.DrawLine(p, x0, rows.Pos(k) + rows.Size(k), x1, rows.Pos(k) + rows.Size(k))
                        Next
                        For k As Integer = 0 To cols.Idx.Count - 1
                            g.DrawLine(p, cols.Pos(k) + cols.Size(k), y0, cols.Pos(k) + cols.Size(k), y1)
                        Next
                    End Using
                End If
                ' Fills: merged areas first (white over the gridlines inside), then single cells.
                For Each m As CellRangeAddress In merges
                    Dim rc As RectangleF = AreaRect(rows, cols, m.FirstRow, m.FirstColumn, m.LastRow, m.LastColumn)
                    Dim c As NP.ICell = ws.GetCell(m.FirstRow, m.FirstColumn, False)
                    Dim fc As Color = If(c Is Nothing, Color.Empty, FillOf(b, c.CellStyle))
                    If fc.IsEmpty AndAlso grid Then fc = Color.White
                    If Not fc.IsEmpty Then Using br As New SolidBrush(fc) : g.FillRectangle(br, rc.X + lw, rc.Y + lw, rc.Width - 2 * lw, rc.Height - 2 * lw) : End Using
                Next
                Dim cells As New List(Of NP.ICell)
                For k As Integer = 0 To rows.Idx.Count - 1
                    Dim row As NP.IRow = ws.S.GetRow(rows.Idx(k))
                    If row Is Nothing OrElse rows.Size(k) <= 0 Then Continue For
                    For Each c As NP.ICell In row.Cells
                        Dim j As Integer = cols.Find(c.ColumnIndex)
                        If j < 0 OrElse covered.Contains(CLng(c.RowIndex) * 100000 + c.ColumnIndex) Then Continue For
                        cells.Add(c)
                        If merges.Exists(Function(m) m.FirstRow = c.RowIndex AndAlso m.FirstColumn = c.ColumnIndex) Then Continue For
                        Dim fc As Color = FillOf(b, c.CellStyle)
                        If Not fc.IsEmpty Then Using br As New SolidBrush(fc) : g.FillRectangle(br, cols.Pos(j), rows.Pos(k), cols.Size(j) + lw, rows.Size(k) + lw) : End Using
                    Next
                Next
                For Each c As NP.ICell In cells
                    DrawText(g, ws, rg, c, rows, cols, merges, fonts, fz, lw, clip)
                Next
                ' The printer page draws a border line from its place down (right) a point wide, the preview's
                ' bitmap about its place: the preview's borders are moved half a line down and right.
                For Each c As NP.ICell In cells
                    Dim rc As RectangleF = CellRect(rows, cols, c.RowIndex, c.ColumnIndex)
                    If Not clip AndAlso g.PageUnit <> GraphicsUnit.Point Then rc.Offset(lw / 2, lw / 2)
                    DrawBorders(g, b, c, rc, lw)
                Next
            Finally
                For Each f As Font In fonts.Values
                    f.Dispose()
                Next
            End Try
        End Sub

        Private Function CellRect(ByVal rows As ViewAxis, ByVal cols As ViewAxis, ByVal r As Integer, ByVal c As Integer) As RectangleF
            Dim i As Integer = rows.Find(r), j As Integer = cols.Find(c)
            Return New RectangleF(cols.Pos(j), rows.Pos(i), cols.Size(j), rows.Size(i))
        End Function
        Friend Function AreaRect(ByVal rows As ViewAxis, ByVal cols As ViewAxis, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer) As RectangleF
            Dim a1, a2, b1, b2 As Single
            If Not rows.Span(r1, r2, a1, a2) OrElse Not cols.Span(c1, c2, b1, b2) Then Return RectangleF.Empty
            Return RectangleF.FromLTRB(b1, a1, b2, a2)
        End Function

        Private Function FillOf(ByVal b As Wb, ByVal st As NP.ICellStyle) As Color
            If st Is Nothing OrElse st.FillPattern = NP.FillPattern.NoFill Then Return Color.Empty
            Return FromColor(b, st.FillForegroundColorColor, st.FillForegroundColor)
        End Function

        Private Sub DrawText(ByVal g As Graphics, ByVal ws As Ws, ByVal rg As Rng, ByVal c As NP.ICell, ByVal rows As ViewAxis, ByVal cols As ViewAxis, ByVal merges As List(Of CellRangeAddress), ByVal fonts As Dictionary(Of Short, Font), ByVal fz As Single, ByVal lw As Single, ByVal clip As Boolean)
            Dim t As String = rg.TextOf(c)
            If t = "" Then Return
            Dim st As NP.ICellStyle = c.CellStyle
            Dim m As CellRangeAddress = merges.Find(Function(x) x.FirstRow = c.RowIndex AndAlso x.FirstColumn = c.ColumnIndex)
            Dim rc As RectangleF = If(m Is Nothing, CellRect(rows, cols, c.RowIndex, c.ColumnIndex), AreaRect(rows, cols, m.FirstRow, m.FirstColumn, m.LastRow, m.LastColumn))
            If rc.Width <= 0 OrElse rc.Height <= 0 Then Return
            Dim nf As NP.IFont = st.GetFont(ws.B.X), mg As Graphics = If(clip, g, Meter)
            Dim f As Font = Nothing
            If Not fonts.TryGetValue(nf.Index, f) Then f = FontOf(ws.B, nf, fz, Not clip) : fonts(nf.Index) = f
            Dim kind As NP.CellType = If(c.CellType = NP.CellType.Formula, c.CachedFormulaResultType, c.CellType)
            Dim ha As NP.HorizontalAlignment = st.Alignment
            If ha = NP.HorizontalAlignment.General Then ha = If(kind = NP.CellType.Numeric, NP.HorizontalAlignment.Right, If(kind = NP.CellType.Boolean OrElse kind = NP.CellType.Error, NP.HorizontalAlignment.Center, NP.HorizontalAlignment.Left))
            Using sf As New StringFormat(StringFormat.GenericTypographic)
                sf.FormatFlags = If(clip, 0, StringFormatFlags.NoClip)
                sf.Trimming = StringTrimming.None
                sf.Alignment = If(ha = NP.HorizontalAlignment.Center OrElse ha = NP.HorizontalAlignment.CenterSelection, StringAlignment.Center, If(ha = NP.HorizontalAlignment.Right, StringAlignment.Far, StringAlignment.Near))
                sf.LineAlignment = If(st.VerticalAlignment = NP.VerticalAlignment.Top, StringAlignment.Near, If(st.VerticalAlignment = NP.VerticalAlignment.Center, StringAlignment.Center, StringAlignment.Far))
                Dim wd = Function(x As String) If(clip, g.MeasureString(x, f, PointF.Empty, sf).Width, Math.Max(Meter.MeasureString(x, f, PointF.Empty, sf).Width, Previewed.MeasureString(x, f, PointF.Empty, sf).Width))
                Dim pad As Single = 2 * lw, ind As Single = st.Indention * 9 * lw
                Dim box As New RectangleF(rc.X + pad + If(sf.Alignment = StringAlignment.Near, ind, 0), rc.Y + lw, rc.Width - 2 * pad - ind, rc.Height - lw)
                ' Text that does not fit runs on over the empty cells to its right.
                If Not st.WrapText AndAlso m Is Nothing AndAlso sf.Alignment = StringAlignment.Near AndAlso kind = NP.CellType.String Then
                    Dim need As Single = wd(t)
                    Dim j As Integer = cols.Find(c.ColumnIndex) + 1
                    While need > box.Width AndAlso j < cols.Idx.Count
                        Dim n As NP.ICell = ws.GetCell(c.RowIndex, cols.Idx(j), False)
                        If n IsNot Nothing AndAlso n.CellType <> NP.CellType.Blank Then Exit While
                        If merges.Exists(Function(x) x.FirstRow <= c.RowIndex AndAlso x.LastRow >= c.RowIndex AndAlso x.FirstColumn <= cols.Idx(j) AndAlso x.LastColumn >= cols.Idx(j)) Then Exit While
                        box.Width += cols.Size(j) : j += 1
                    End While
                End If
                ' Each line is laid out in a wide, tall enough rectangle (the printer surface draws no
                ' text with NoWrap), then clipped to the box or cut to fit it.
                Dim lay As RectangleF = box, old As Region = If(clip, g.Clip, Nothing)
                If Not st.WrapText AndAlso wd(t) > box.Width Then
                    If kind = NP.CellType.Numeric Then
                        t = New String("#"c, Math.Max(1, CInt(Math.Floor(box.Width / wd("#")))))
                    ElseIf Not clip Then
                        Dim lo As Integer = 0, hi As Integer = t.Length
                        While lo < hi
                            Dim mid As Integer = (lo + hi + 1) \ 2
                            If wd(t.Substring(0, mid)) <= box.Width Then lo = mid Else hi = mid - 1
                        End While
                        t = t.Substring(0, lo)
                    End If
                End If
                ' Wrapped text is broken into lines here as the meters measure them (a word wider than the box
                ' by its letters), so that the page breaks it as the preview does; the lines the box holds are drawn.
                Dim lines As New List(Of String)
                If Not st.WrapText Then lines.Add(t)
                For Each p As String In If(st.WrapText, t.Split(ChrW(10)), New String() {})
                    Dim cur As String = ""
                    For Each w As String In p.Split(" "c)
                        If cur <> "" AndAlso wd(cur & " " & w) > box.Width Then lines.Add(cur) : cur = w Else cur = If(cur = "", w, cur & " " & w)
                        While cur.Length > 1 AndAlso wd(cur) > box.Width
                            Dim n As Integer = cur.Length - 1
                            While n > 1 AndAlso wd(cur.Substring(0, n)) > box.Width : n -= 1 : End While
                            lines.Add(cur.Substring(0, n)) : cur = cur.Substring(n)
                        End While
                    Next
                    lines.Add(cur)
                Next
                lay.Width += 20000 : lay.X -= If(sf.Alignment = StringAlignment.Near, 0, If(sf.Alignment = StringAlignment.Center, 10000, 20000))
                ' On the preview's bitmap a line's baseline lies its ascent rounded up to a whole font pixel
                ' below the line's top, on the printer page its ascent: the preview's line is raised by the difference.
                Dim h As Single = f.GetHeight(mg), a As Single = h * f.FontFamily.GetCellAscent(f.Style) / f.FontFamily.GetLineSpacing(f.Style)
                Dim k As Integer = Math.Max(1, Math.Min(lines.Count, CInt(Math.Floor(box.Height / h))))
                lay.Y = If(sf.LineAlignment = StringAlignment.Near, box.Y, If(sf.LineAlignment = StringAlignment.Center, box.Y + (box.Height - h * k) / 2, box.Bottom - h * k)) - If(clip OrElse g.PageUnit = GraphicsUnit.Point, 0, CSng(Math.Ceiling(a) - a))
                ' Of more lines than the box holds, a bottom-aligned cell shows its last, a centred one its middle.
                Dim sk As Integer = If(sf.LineAlignment = StringAlignment.Near, 0, (lines.Count - k) \ If(sf.LineAlignment = StringAlignment.Center, 2, 1))
                lay.Height = h * 1.5F : sf.LineAlignment = StringAlignment.Near
                If clip Then g.SetClip(box, CombineMode.Intersect)
                ' The printer page lays a line out in whole points, at a small size its letters wider and its spaces down
                ' to nothing, its baseline lower: there the line is drawn at ten times the size on a tenth of the scale.
                Dim tz As Single = If(clip OrElse g.PageUnit <> GraphicsUnit.Point, 1, 10), gs As GraphicsState = g.Save()
                g.ScaleTransform(1 / tz, 1 / tz)
                Dim fd As Font = If(tz = 1, f, New Font(f.FontFamily, f.Size * tz, f.Style, f.Unit))
                Using br As New SolidBrush(FontColor(ws.B, nf))
                    For Each s As String In lines.Skip(sk).Take(k)
                        g.DrawString(s, fd, br, New RectangleF(lay.X * tz, lay.Y * tz, lay.Width * tz, lay.Height * tz), sf) : lay.Y += h
                    Next
                End Using
                If fd IsNot f Then fd.Dispose()
                g.Restore(gs)
                If clip Then g.Clip = old
            End Using
        End Sub

        Private Sub DrawBorders(ByVal g As Graphics, ByVal b As Wb, ByVal c As NP.ICell, ByVal rc As RectangleF, ByVal lw As Single)
            Dim st As NP.ICellStyle = c.CellStyle
            Edge(g, b, st.BorderTop, st.TopBorderColor, rc.Left, rc.Top, rc.Right, rc.Top, lw)
            Edge(g, b, st.BorderBottom, st.BottomBorderColor, rc.Left, rc.Bottom, rc.Right, rc.Bottom, lw)
            Edge(g, b, st.BorderLeft, st.LeftBorderColor, rc.Left, rc.Top, rc.Left, rc.Bottom, lw)
            Edge(g, b, st.BorderRight, st.RightBorderColor, rc.Right, rc.Top, rc.Right, rc.Bottom, lw)
        End Sub

        Private Sub Edge(ByVal g As Graphics, ByVal b As Wb, ByVal bs As NP.BorderStyle, ByVal colour As Short, ByVal xa As Single, ByVal ya As Single, ByVal xb As Single, ByVal yb As Single, ByVal lw As Single)
            If bs = NP.BorderStyle.None Then Return
            Dim ls As LineStyle, wt As BorderWeight
            BordersImpl.Split(bs, ls, wt)
            Using p As New Pen(FromIndex(b, colour), lw * If(wt = BorderWeight.Thick, 3, If(wt = BorderWeight.Medium, 2, 1)))
                Select Case ls
                    Case LineStyle.Dash : p.DashStyle = DashStyle.Dash
                    Case LineStyle.Dot : p.DashStyle = DashStyle.Dot
                    Case LineStyle.DashDot, LineStyle.SlantDashDot : p.DashStyle = DashStyle.DashDot
                    Case LineStyle.DashDotDot : p.DashStyle = DashStyle.DashDotDot
                End Select
                If ls = LineStyle.Double Then
                    p.Width = lw
                    Dim dx As Single = If(ya = yb, 0, lw), dy As Single = If(ya = yb, lw, 0)
                    g.DrawLine(p, xa - dx, ya - dy, xb - dx, yb - dy)
                    g.DrawLine(p, xa + dx, ya + dy, xb + dx, yb + dy)
                Else
                    g.DrawLine(p, xa, ya, xb, yb)
                End If
            End Using
        End Sub

    End Module

End Namespace
