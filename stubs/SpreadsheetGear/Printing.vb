' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' WorkbookPrintDocument, a PrintDocument over ranges of workbooks. Each range is laid out on pages
' by its sheet's page setup (orientation, margins, scale or fit to pages, title rows, row breaks,
' header and footer) and drawn with ViewPaint (the cells are NPOI's).
Imports System.Drawing
Imports System.Drawing.Printing
Namespace SpreadsheetGear.Drawing.Printing

    Public Class WorkbookPrintDocument
        Inherits PrintDocument
        Private ReadOnly Items As List(Of IPrintable)
        Private Pages As New List(Of Sheet)
        Private At As Integer

        ' One page: the sheet's rows and columns on it, in page units (1/100 inch) at scale Zoom.
        Private Class Sheet
            Friend W As Ws, Rows, Cols As List(Of Integer), Titles As List(Of Integer)
            Friend Zoom As Single, Landscape As Boolean, Number, Count As Integer
            Friend Left, Top, Width, Height As Single
        End Class

        Public Sub New(ByVal printables As List(Of IPrintable))
            Items = If(printables, New List(Of IPrintable))
        End Sub

        Protected Overrides Sub OnBeginPrint(ByVal e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            Pages = New List(Of Sheet) : At = 0
            For Each it As IPrintable In Items
                For Each a As Rng In CType(it, IRange).Areas
                    Lay(a)
                Next
            Next
            For i As Integer = 0 To Pages.Count - 1
                Pages(i).Number = i + 1 : Pages(i).Count = Pages.Count
            Next
            With PrinterSettings
                If .PrintRange = PrintRange.SomePages Then Pages = Pages.Where(Function(p) p.Number >= .FromPage AndAlso p.Number <= .ToPage).ToList
            End With
            ' Mono makes the whole job's pages from the default page settings, and hands their Landscape on to
            ' CUPS, which turns the pages after the first once more: the paper is given as the first page lies.
            If Pages.Count > 0 Then DefaultPageSettings.Landscape = False : DefaultPageSettings.PaperSize = New PaperSize(DefaultPageSettings.PaperSize.PaperName, CInt(Pages(0).Width), CInt(Pages(0).Height))
        End Sub

        ' Splits the area into pages: down the rows, then across the columns (or across first).
        Private Sub Lay(ByVal a As Rng)
            Dim ws As Ws = a.W, ps As IPageSetup = ws.PageSetup, s As NPOI.SS.UserModel.ISheet = ws.S
            Dim u As Rng = CType(ws.UsedRange, Rng)
            Dim land As Boolean = ps.Orientation = PageOrientation.Landscape
            Dim pw As Single = 827, ph As Single = 1169
            Try
                Dim sz As PaperSize = DefaultPageSettings.PaperSize
                If sz.Width > 0 AndAlso sz.Height > 0 Then pw = sz.Width : ph = sz.Height
            Catch ex As Exception
            End Try
            If land <> (pw > ph) Then pw += ph : ph = pw - ph : pw -= ph
            Dim k As Single = 100.0F / 72
            Dim left As Single = CSng(ps.LeftMargin) * k, top As Single = CSng(ps.TopMargin) * k
            Dim aw As Single = pw - left - CSng(ps.RightMargin) * k, ah As Single = ph - top - CSng(ps.BottomMargin) * k
            Dim rows As New List(Of Integer), cols As New List(Of Integer), titles As New List(Of Integer)
            For r As Integer = a.R1 To Math.Min(a.R2, u.R2)
                If RowPt(ws, r) > 0 Then rows.Add(r)
            Next
            For c As Integer = a.C1 To Math.Min(a.C2, u.C2)
                If ColPt(ws, c) > 0 Then cols.Add(c)
            Next
            If rows.Count = 0 OrElse cols.Count = 0 Then Return
            Dim tr As NPOI.SS.Util.CellRangeAddress = s.RepeatingRows
            If tr IsNot Nothing Then
                For r As Integer = tr.FirstRow To tr.LastRow
                    If RowPt(ws, r) > 0 Then titles.Add(r)
                Next
            End If
            Dim th As Single = titles.Sum(Function(r) RowPt(ws, r))
            Dim zoom As Single = If(s.PrintSetup.Scale >= 10, s.PrintSetup.Scale / 100.0F, 1)
            Dim breaks As New HashSet(Of Integer)(s.RowBreaks)
            If s.FitToPage Then
                breaks.Clear()
                Dim fw As Integer = s.PrintSetup.FitWidth, fh As Integer = s.PrintSetup.FitHeight
                zoom = 1
                If fw > 0 Then zoom = Math.Min(zoom, aw * fw / (cols.Sum(Function(c) ColPt(ws, c)) * k))
                If fh > 0 Then zoom = Math.Min(zoom, ah * fh / (rows.Sum(Function(r) RowPt(ws, r)) * k + th * k * (fh - 1)))
                For i As Integer = 1 To 40
                    If (fw <= 0 OrElse Bands(cols, Function(c) ColPt(ws, c) * k * zoom, aw, Nothing).Count <= fw) AndAlso
                       (fh <= 0 OrElse Bands(rows, Function(r) RowPt(ws, r) * k * zoom, ah - th * k * zoom, Nothing).Count <= fh) Then Exit For
                    zoom *= 0.97F
                Next
            End If
            Dim cb As List(Of List(Of Integer)) = Bands(cols, Function(c) ColPt(ws, c) * k * zoom, aw, Nothing)
            Dim rb As List(Of List(Of Integer)) = Bands(rows, Function(r) RowPt(ws, r) * k * zoom, ah - If(titles.Count > 0 AndAlso rows(0) > titles.Last, th * k * zoom, 0), breaks)
            Dim across As Boolean = s.PrintSetup.LeftToRight
            For i As Integer = 0 To If(across, rb.Count, cb.Count) - 1
                For j As Integer = 0 To If(across, cb.Count, rb.Count) - 1
                    Dim rr As List(Of Integer) = rb(If(across, i, j)), cc As List(Of Integer) = cb(If(across, j, i))
                    Dim p As New Sheet With {.W = ws, .Rows = rr, .Cols = cc, .Zoom = zoom, .Landscape = land, .Left = left, .Top = top, .Width = pw, .Height = ph}
                    p.Titles = If(titles.Count > 0 AndAlso rr(0) > titles.Last, titles, New List(Of Integer))
                    If s.HorizontallyCenter Then p.Left += (aw - cc.Sum(Function(c) ColPt(ws, c) * k * zoom)) / 2
                    Pages.Add(p)
                Next
            Next
        End Sub

        ' Cuts the list into runs that fit in room (a row break after an index starts a new run).
        Private Shared Function Bands(ByVal l As List(Of Integer), ByVal size As Func(Of Integer, Single), ByVal room As Single, ByVal breaks As HashSet(Of Integer)) As List(Of List(Of Integer))
            Dim res As New List(Of List(Of Integer)), cur As New List(Of Integer), used As Single = 0
            For Each i As Integer In l
                Dim z As Single = size(i)
                If cur.Count > 0 AndAlso used + z > room Then res.Add(cur) : cur = New List(Of Integer) : used = 0
                cur.Add(i) : used += z
                If breaks IsNot Nothing AndAlso breaks.Contains(i) Then res.Add(cur) : cur = New List(Of Integer) : used = 0
            Next
            If cur.Count > 0 Then res.Add(cur)
            Return res
        End Function

        ' Mono's PrintPreviewControl leaves its preview controller on the document, so that a later
        ' Print() would go to the preview again: once the preview is done the printer is taken back.
        Protected Overrides Sub OnEndPrint(ByVal e As PrintEventArgs)
            MyBase.OnEndPrint(e)
            If PrintController Is Nothing OrElse Not PrintController.IsPreview Then Return
            Dim back As EventHandler = Nothing
            back = Sub(s, a)
                       RemoveHandler Application.Idle, back
                       PrintController = New StandardPrintController
                   End Sub
            AddHandler Application.Idle, back
        End Sub

        ' Mono's preview makes each page's image from its paper, whatever Landscape says: the paper lies as the page.
        Protected Overrides Sub OnQueryPageSettings(ByVal e As QueryPageSettingsEventArgs)
            MyBase.OnQueryPageSettings(e)
            If At < Pages.Count Then e.PageSettings.PaperSize = New PaperSize(e.PageSettings.PaperSize.PaperName, CInt(Pages(At).Width), CInt(Pages(At).Height))
        End Sub

        ' Drawn in points: the printer surface of Mono places text in points whatever the page unit;
        ' the preview's page is a bitmap of 1/100 inch pixels, where text is placed in pixels. On both
        ' a font is laid out in its screen pixels taken as points, so fonts are drawn at 3/4 size.
        Protected Overrides Sub OnPrintPage(ByVal e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            If At >= Pages.Count Then e.HasMorePages = False : Return
            Dim p As Sheet = Pages(At), ws As Ws = p.W, g As Graphics = e.Graphics
            If PrintController.IsPreview Then g.ScaleTransform(100 / 72.0F, 100 / 72.0F) Else g.PageUnit = GraphicsUnit.Point
            Dim q As Single = 0.72F, ox As Single = 0, oy As Single = 0
            If Not PrintController.IsPreview Then ox = -e.PageSettings.HardMarginX * q : oy = -e.PageSettings.HardMarginY * q
            Dim rows As New ViewAxis, cols As New ViewAxis
            Dim y As Single = oy + p.Top * q, x As Single = ox + p.Left * q
            For Each r As Integer In p.Titles.Concat(p.Rows)
                rows.Add(r, y, RowPt(ws, r) * p.Zoom) : y += RowPt(ws, r) * p.Zoom
            Next
            For Each c As Integer In p.Cols
                cols.Add(c, x, ColPt(ws, c) * p.Zoom) : x += ColPt(ws, c) * p.Zoom
            Next
            ViewPaint.Paint(g, ws, rows, cols, 0.75F * p.Zoom, 0.75F * p.Zoom, ws.S.IsPrintGridlines, False)
            Dim hf As New Dictionary(Of String, String) From {{"P", p.Number.ToString}, {"N", p.Count.ToString}, {"A", ws.Name}, {"F", ws.B.Name},
                {"Z", IO.Path.GetDirectoryName(ws.B.FullName) & IO.Path.DirectorySeparatorChar}, {"D", Now.ToString("d", ws.B.Culture)}, {"T", Now.ToString("t", ws.B.Culture)}}
            Dim ps As IPageSetup = ws.PageSetup
            Dim band As New RectangleF(ox + CSng(ps.LeftMargin), oy + CSng(ps.HeaderMargin), p.Width * q - CSng(ps.LeftMargin + ps.RightMargin), CSng(ps.TopMargin - ps.HeaderMargin))
            Dim parts() As String = {ws.S.Header.Left, ws.S.Header.Center, ws.S.Header.Right, ws.S.Footer.Left, ws.S.Footer.Center, ws.S.Footer.Right}
            For i As Integer = 0 To 5
                If String.IsNullOrEmpty(parts(i)) Then Continue For
                Dim rc As RectangleF = band
                If i >= 3 Then rc.Y = oy + p.Height * q - CSng(ps.BottomMargin) : rc.Height = CSng(ps.BottomMargin - ps.FooterMargin)
                Using sf As New StringFormat(StringFormat.GenericTypographic) With {.Alignment = CType(i Mod 3, StringAlignment), .LineAlignment = If(i < 3, StringAlignment.Near, StringAlignment.Far)}
                    DrawCodes(g, parts(i), hf, rc, sf)
                End Using
            Next
            At += 1
            e.HasMorePages = At < Pages.Count
        End Sub

        ' A header or footer part: &P page, &N pages, &A sheet, &F file, &Z path, &D date, &T time,
        ' &B bold, &I italic, &U underline, &nn size, &"font,style" font; && is an ampersand.
        Private Shared Sub DrawCodes(ByVal g As Graphics, ByVal code As String, ByVal hf As Dictionary(Of String, String), ByVal rc As RectangleF, ByVal sf As StringFormat)
            Dim sb As New System.Text.StringBuilder, size As Single = 10, name As String = "Arial", st As FontStyle = FontStyle.Regular
            Dim i As Integer = 0
            While i < code.Length
                If code(i) <> "&"c OrElse i = code.Length - 1 Then sb.Append(code(i)) : i += 1 : Continue While
                Dim ch As Char = Char.ToUpperInvariant(code(i + 1))
                i += 2
                If hf.ContainsKey(ch.ToString) Then
                    sb.Append(hf(ch.ToString))
                ElseIf ch = "&"c Then
                    sb.Append("&"c)
                ElseIf ch = "B"c Then
                    st = st Xor FontStyle.Bold
                ElseIf ch = "I"c Then
                    st = st Xor FontStyle.Italic
                ElseIf ch = "U"c Then
                    st = st Xor FontStyle.Underline
                ElseIf Char.IsDigit(ch) Then
                    Dim j As Integer = i - 1
                    While i < code.Length AndAlso Char.IsDigit(code(i)) : i += 1 : End While
                    size = CSng(code.Substring(j, i - j))
                ElseIf ch = """"c Then
                    Dim j As Integer = code.IndexOf(""""c, i)
                    If j < 0 Then j = code.Length
                    Dim f() As String = code.Substring(i, j - i).Split(","c)
                    If f(0) <> "-" AndAlso f(0) <> "" Then name = f(0)
                    If f.Length > 1 Then st = If(f(1).ToLower.Contains("bold"), FontStyle.Bold, 0) Or If(f(1).ToLower.Contains("italic"), FontStyle.Italic, 0)
                    i = j + 1
                End If
            End While
            Using f As New Font(name, Math.Max(1, size) * 0.75F, st, GraphicsUnit.Point)
                g.DrawString(sb.ToString, f, Brushes.Black, rc, sf)
            End Using
        End Sub
    End Class

End Namespace
