' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' cell formats (number format, font, fill, borders, alignment) kept as NPOI cell styles.
Imports NP = NPOI.SS.UserModel
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.UserModel
Namespace SpreadsheetGear

    Partial Friend Class Rng

        ' Gives every cell of the range a style that differs from its own by one change, reusing
        ' the styles made before for the same change. Whole rows or columns change their row or
        ' column style too, so cells made later follow.
        Friend Sub Restyle(ByVal key As String, ByVal apply As Action(Of NP.ICellStyle))
            For Each c As NP.ICell In CellList(True)
                c.CellStyle = Derived(B, c.CellStyle, key, apply)
            Next
            If IsBig Then
                ' A range that is both entire rows and entire columns (the whole sheet) changes no
                ' row or column style here, so cells created later keep the default style;
                ' SpreadsheetGear formats every cell of such a range, whether it exists yet or
                ' not.
                If IsEntireRows AndAlso Not IsEntireColumns Then
                    For r As Integer = R1 To R2
                        Dim row As NP.IRow = If(W.S.GetRow(r), W.S.CreateRow(r))
                        row.RowStyle = Derived(B, If(row.RowStyle, B.X.GetCellStyleAt(If(B.IsX, 0S, 15S))), key, apply)
                    Next
                ElseIf IsEntireColumns AndAlso Not IsEntireRows Then
                    For c As Integer = C1 To C2
                        W.S.SetDefaultColumnStyle(c, Derived(B, If(W.S.GetColumnStyle(c), B.X.GetCellStyleAt(If(B.IsX, 0S, 15S))), key, apply))
                    Next
                End If
            End If
            B.Changed()
        End Sub

        Friend Shared Function Derived(ByVal b As Wb, ByVal old As NP.ICellStyle, ByVal key As String, ByVal apply As Action(Of NP.ICellStyle)) As NP.ICellStyle
            Dim k As String = old.Index & "|" & key
            Dim idx As Short
            If b.StyleCache.TryGetValue(k, idx) Then Return b.X.GetCellStyleAt(idx)
            If Not b.IsX AndAlso b.X.NumCellStyles > 3900 Then
                ' An .xls holds at most 4000 styles: merge the equal ones and drop the unused first.
                HSSFOptimiser.OptimiseCellStyles(CType(b.X, HSSFWorkbook))
                b.StyleCache.Clear() : b.ForeignStyles.Clear()
            End If
            Dim st As NP.ICellStyle = b.X.CreateCellStyle
            st.CloneStyleFrom(old)
            apply(st)
            b.StyleCache(k) = st.Index
            Return st
        End Function

        Friend Sub SetFormatOn(ByVal c As NP.ICell, ByVal fmt As String)
            Dim f As Short = B.X.CreateDataFormat.GetFormat(fmt)
            c.CellStyle = Derived(B, c.CellStyle, "fmt" & f, Sub(s) s.DataFormat = f)
        End Sub

        Private ReadOnly Property Style As NP.ICellStyle
            Get
                Dim c As NP.ICell = Cell()
                If c IsNot Nothing Then Return c.CellStyle
                Dim row As NP.IRow = W.S.GetRow(R1)
                Return If(If(row IsNot Nothing, row.RowStyle, Nothing), If(W.S.GetColumnStyle(C1), B.X.GetCellStyleAt(If(B.IsX, 0S, 15S))))
            End Get
        End Property

        ''' <summary>
        ''' The getter reads a single style: the one the Style property finds for the range's
        ''' top-left position. A range whose cells have different formats therefore returns that one
        ''' format, where SpreadsheetGear returns null.
        ''' </summary>
        Public Property NumberFormat As String Implements IRange.NumberFormat
            Get
                Return FormatToLocal(Style.GetDataFormatString(), Ci)
            End Get
            Set(ByVal value As String)
                Dim f As Short = B.X.CreateDataFormat.GetFormat(FormatToInvariant(If(value, "General"), Ci))
                Restyle("fmt" & f, Sub(s) s.DataFormat = f)
            End Set
        End Property
        Public ReadOnly Property NumberFormatType As NumberFormatType Implements IRange.NumberFormatType
            Get
                Dim f As String = Style.GetDataFormatString()
                If f Is Nothing OrElse f = "General" Then Return NumberFormatType.General
                If f = "@" Then Return NumberFormatType.Text
                If f.Contains("%") Then Return NumberFormatType.Percent
                If f.Contains("€") OrElse f.Contains("$") OrElse f.Contains("Lt") OrElse f.Contains("[$") Then Return NumberFormatType.Currency
                If NP.DateUtil.IsADateFormat(Style.DataFormat, f) Then Return If(f.Contains("h"), If(f.Contains("y") OrElse f.Contains("d"), NumberFormatType.DateTime, NumberFormatType.Time), NumberFormatType.Date)
                If f.Contains("E+") Then Return NumberFormatType.Scientific
                Return NumberFormatType.Number
            End Get
        End Property
        Public Property HorizontalAlignment As HAlign Implements IRange.HorizontalAlignment
            Get
                Return CType(CInt(Style.Alignment), HAlign)
            End Get
            Set(ByVal value As HAlign)
                Restyle("ha" & CInt(value), Sub(s) s.Alignment = CType(CInt(value), NP.HorizontalAlignment))
            End Set
        End Property
        Public Property VerticalAlignment As VAlign Implements IRange.VerticalAlignment
            Get
                Return CType([Enum].Parse(GetType(VAlign), Style.VerticalAlignment.ToString), VAlign)
            End Get
            Set(ByVal value As VAlign)
                Dim v As NP.VerticalAlignment = CType([Enum].Parse(GetType(NP.VerticalAlignment), value.ToString), NP.VerticalAlignment)
                Restyle("va" & CInt(value), Sub(s) s.VerticalAlignment = v)
            End Set
        End Property
        Public Property WrapText As Boolean Implements IRange.WrapText
            Get
                Return Style.WrapText
            End Get
            Set(ByVal value As Boolean)
                Restyle("wr" & value, Sub(s) s.WrapText = value)
            End Set
        End Property
        Public Property Locked As Boolean Implements IRange.Locked
            Get
                Return Style.IsLocked
            End Get
            Set(ByVal value As Boolean)
                Restyle("lk" & value, Sub(s) s.IsLocked = value)
            End Set
        End Property
        Public ReadOnly Property Font As IFont Implements IRange.Font
            Get
                Return New FontImpl(Me)
            End Get
        End Property
        Public ReadOnly Property Interior As IInterior Implements IRange.Interior
            Get
                Return New InteriorImpl(Me)
            End Get
        End Property
        Public ReadOnly Property Borders As IBorders Implements IRange.Borders
            Get
                Return New BordersImpl(Me, -1)
            End Get
        End Property
        Friend ReadOnly Property CurrentStyle As NP.ICellStyle
            Get
                Return Style
            End Get
        End Property
    End Class

    ' Colours: System.Drawing.Color to NPOI (a palette index for .xls, RGB for .xlsx) and back.
    Friend Module Colors
        ' The nearest colour by RGB distance: of the standard palette for .xlsx, of the workbook's own for .xls.
        Friend Function ToIndex(ByVal b As Wb, ByVal c As System.Drawing.Color) As Short
            Dim spalvos As IEnumerable(Of (Index As Short, RGB As Byte()))
            If b.IsX Then
                spalvos = NPOI.HSSF.Util.HSSFColor.GetIndexHash.Where(Function(kv) kv.Key < 64).Select(Function(kv) (CShort(kv.Key), kv.Value.RGB))
            Else
                Dim p As HSSFPalette = CType(b.X, HSSFWorkbook).GetCustomPalette
                spalvos = Enumerable.Range(8, 56).Select(Function(i) (CShort(i), p.GetColor(CShort(i)).RGB))
            End If
            Dim best As Short = 8, dist As Integer = Integer.MaxValue
            For Each hc In spalvos
                Dim t() As Byte = hc.RGB
                Dim d As Integer = (CInt(t(0)) - c.R) ^ 2 + (CInt(t(1)) - c.G) ^ 2 + (CInt(t(2)) - c.B) ^ 2
                If d < dist Then dist = d : best = hc.Index
            Next
            Return best
        End Function
        Friend Function FromIndex(ByVal b As Wb, ByVal idx As Short) As System.Drawing.Color
            Dim hc As NPOI.HSSF.Util.HSSFColor = Nothing
            If Not b.IsX Then hc = CType(b.X, HSSFWorkbook).GetCustomPalette.GetColor(idx)
            If hc Is Nothing AndAlso NPOI.HSSF.Util.HSSFColor.GetIndexHash.ContainsKey(idx) Then hc = NPOI.HSSF.Util.HSSFColor.GetIndexHash(idx)
            If hc Is Nothing Then Return System.Drawing.Color.Black
            Dim t() As Byte = hc.RGB
            Return System.Drawing.Color.FromArgb(t(0), t(1), t(2))
        End Function
        Friend Function FromColor(ByVal b As Wb, ByVal c As NP.IColor, ByVal idx As Short) As System.Drawing.Color
            Dim x As XSSFColor = TryCast(c, XSSFColor)
            If x IsNot Nothing AndAlso x.RGB IsNot Nothing AndAlso x.RGB.Length >= 3 AndAlso Not x.IsIndexed Then Return System.Drawing.Color.FromArgb(x.RGB(0), x.RGB(1), x.RGB(2))
            Return FromIndex(b, idx)
        End Function
        Friend Function XColor(ByVal c As System.Drawing.Color) As XSSFColor
            Return New XSSFColor(New Byte() {c.R, c.G, c.B})
        End Function
    End Module

    Friend Class FontImpl
        Implements IFont
        Private ReadOnly R As Rng
        Friend Sub New(ByVal r As Rng)
            Me.R = r
        End Sub
        Private ReadOnly Property F As NP.IFont
            Get
                Return R.CurrentStyle.GetFont(R.B.X)
            End Get
        End Property
        ' Every cell gets a font like its own with one change (found among the workbook's fonts or made).
        Private Sub Change(ByVal key As String, ByVal apply As Action(Of NP.IFont))
            Dim b As Wb = R.B
            R.Restyle("font" & key, Sub(st)
                                        Dim old As NP.IFont = st.GetFont(b.X)
                                        Dim nf As NP.IFont = b.X.CreateFont
                                        nf.FontName = old.FontName : nf.FontHeight = old.FontHeight : nf.IsBold = old.IsBold
                                        nf.IsItalic = old.IsItalic : nf.IsStrikeout = old.IsStrikeout : nf.Underline = old.Underline
                                        nf.Color = old.Color : nf.TypeOffset = old.TypeOffset : nf.Charset = old.Charset
                                        If TypeOf old Is XSSFFont AndAlso CType(old, XSSFFont).GetXSSFColor IsNot Nothing Then CType(nf, XSSFFont).SetColor(CType(old, XSSFFont).GetXSSFColor)
                                        apply(nf)
                                        st.SetFont(nf)
                                    End Sub)
        End Sub
        Public Property Name As String Implements IFont.Name
            Get
                Return F.FontName
            End Get
            Set(ByVal value As String)
                Change("n" & value, Sub(f) f.FontName = value)
            End Set
        End Property
        Public Property Size As Double Implements IFont.Size
            Get
                Return F.FontHeightInPoints
            End Get
            Set(ByVal value As Double)
                Change("s" & value, Sub(f) f.FontHeight = Math.Round(value * 20))
            End Set
        End Property
        Public Property Bold As Boolean Implements IFont.Bold
            Get
                Return F.IsBold
            End Get
            Set(ByVal value As Boolean)
                Change("b" & value, Sub(f) f.IsBold = value)
            End Set
        End Property
        Public Property Italic As Boolean Implements IFont.Italic
            Get
                Return F.IsItalic
            End Get
            Set(ByVal value As Boolean)
                Change("i" & value, Sub(f) f.IsItalic = value)
            End Set
        End Property
        Public Property Strikethrough As Boolean Implements IFont.Strikethrough
            Get
                Return F.IsStrikeout
            End Get
            Set(ByVal value As Boolean)
                Change("k" & value, Sub(f) f.IsStrikeout = value)
            End Set
        End Property
        ' Any value other than None (the code also passes True, i.e. -1) underlines once.
        Public Property Underline As UnderlineStyle Implements IFont.Underline
            Get
                Return If(F.Underline = NP.FontUnderlineType.None, UnderlineStyle.None, If(F.Underline = NP.FontUnderlineType.Double, UnderlineStyle.Double, UnderlineStyle.Single))
            End Get
            Set(ByVal value As UnderlineStyle)
                Dim u As NP.FontUnderlineType = If(value = UnderlineStyle.None, NP.FontUnderlineType.None, If(value = UnderlineStyle.Double, NP.FontUnderlineType.Double, NP.FontUnderlineType.Single))
                Change("u" & CInt(u), Sub(f) f.Underline = u)
            End Set
        End Property
        Public Property Color As System.Drawing.Color Implements IFont.Color
            Get
                Dim x As XSSFFont = TryCast(F, XSSFFont)
                Return FromColor(R.B, If(x Is Nothing, Nothing, x.GetXSSFColor), F.Color)
            End Get
            Set(ByVal value As System.Drawing.Color)
                Dim idx As Short = ToIndex(R.B, value)
                Change("c" & value.ToArgb, Sub(f)
                                               f.Color = idx
                                               If TypeOf f Is XSSFFont Then CType(f, XSSFFont).SetColor(XColor(value))
                                           End Sub)
            End Set
        End Property
    End Class

    Friend Class InteriorImpl
        Implements IInterior
        Private ReadOnly R As Rng
        Friend Sub New(ByVal r As Rng)
            Me.R = r
        End Sub
        Public Property Color As System.Drawing.Color Implements IInterior.Color
            Get
                Dim st As NP.ICellStyle = R.CurrentStyle
                If st.FillPattern = NP.FillPattern.NoFill Then Return System.Drawing.Color.White
                Return FromColor(R.B, st.FillForegroundColorColor, st.FillForegroundColor)
            End Get
            Set(ByVal value As System.Drawing.Color)
                Dim b As Wb = R.B
                Dim idx As Short = ToIndex(b, value)
                R.Restyle("fill" & value.ToArgb, Sub(s)
                                                     If value.IsEmpty OrElse value.A = 0 Then s.FillPattern = NP.FillPattern.NoFill : Return
                                                     s.FillPattern = NP.FillPattern.SolidForeground
                                                     s.FillForegroundColor = idx
                                                     If TypeOf s Is XSSFCellStyle Then CType(s, XSSFCellStyle).SetFillForegroundColor(XColor(value))
                                                 End Sub)
            End Set
        End Property
    End Class

    ' Borders(index) of a range; Borders without an index is every edge of every cell.
    Friend Class BordersImpl
        Implements IBorders
        Private ReadOnly R As Rng, Idx As Integer
        Friend Sub New(ByVal r As Rng, ByVal idx As Integer)
            Me.R = r : Me.Idx = idx
        End Sub
        Public Default ReadOnly Property Item(ByVal index As BordersIndex) As IBorder Implements IBorders.Item
            Get
                Return New BordersImpl(R, CInt(index))
            End Get
        End Property

        ' The sides (0 top, 1 bottom, 2 left, 3 right) of cell (r, c) this border covers.
        Private Function Sides(ByVal row As Integer, ByVal col As Integer) As List(Of Integer)
            Dim l As New List(Of Integer)
            Select Case Idx
                Case -1 : l.AddRange({0, 1, 2, 3})
                Case BordersIndex.EdgeTop : If row = R.R1 Then l.Add(0)
                Case BordersIndex.EdgeBottom : If row = R.R2 Then l.Add(1)
                Case BordersIndex.EdgeLeft : If col = R.C1 Then l.Add(2)
                Case BordersIndex.EdgeRight : If col = R.C2 Then l.Add(3)
                Case BordersIndex.InsideHorizontal
                    If row > R.R1 Then l.Add(0)
                    If row < R.R2 Then l.Add(1)
                Case BordersIndex.InsideVertical
                    If col > R.C1 Then l.Add(2)
                    If col < R.C2 Then l.Add(3)
            End Select
            Return l
        End Function
        Private Function FirstSide() As Integer
            Select Case Idx
                Case BordersIndex.EdgeBottom, BordersIndex.InsideHorizontal : Return 1
                Case BordersIndex.EdgeLeft : Return 2
                Case BordersIndex.EdgeRight, BordersIndex.InsideVertical : Return 3
            End Select
            Return 0
        End Function
        Private Shared Function GetSide(ByVal st As NP.ICellStyle, ByVal side As Integer) As NP.BorderStyle
            Select Case side
                Case 0 : Return st.BorderTop
                Case 1 : Return st.BorderBottom
                Case 2 : Return st.BorderLeft
            End Select
            Return st.BorderRight
        End Function
        Private Shared Sub SetSide(ByVal st As NP.ICellStyle, ByVal side As Integer, ByVal v As NP.BorderStyle)
            Select Case side
                Case 0 : st.BorderTop = v
                Case 1 : st.BorderBottom = v
                Case 2 : st.BorderLeft = v
                Case Else : st.BorderRight = v
            End Select
        End Sub
        Private Shared Sub SetSideColor(ByVal st As NP.ICellStyle, ByVal side As Integer, ByVal idx As Short)
            Select Case side
                Case 0 : st.TopBorderColor = idx
                Case 1 : st.BottomBorderColor = idx
                Case 2 : st.LeftBorderColor = idx
                Case Else : st.RightBorderColor = idx
            End Select
        End Sub

        ' NPOI keeps one border style per side; SpreadsheetGear a line style and a weight.
        Friend Shared Function Split(ByVal b As NP.BorderStyle, ByRef ls As LineStyle, ByRef wt As BorderWeight) As Boolean
            Select Case b
                Case NP.BorderStyle.None : ls = LineStyle.None : wt = BorderWeight.Thin
                Case NP.BorderStyle.Thin : ls = LineStyle.Continuous : wt = BorderWeight.Thin
                Case NP.BorderStyle.Medium : ls = LineStyle.Continuous : wt = BorderWeight.Medium
                Case NP.BorderStyle.Thick : ls = LineStyle.Continuous : wt = BorderWeight.Thick
                Case NP.BorderStyle.Hair : ls = LineStyle.Continuous : wt = BorderWeight.Hairline
                Case NP.BorderStyle.Dashed : ls = LineStyle.Dash : wt = BorderWeight.Thin
                Case NP.BorderStyle.MediumDashed : ls = LineStyle.Dash : wt = BorderWeight.Medium
                Case NP.BorderStyle.Dotted : ls = LineStyle.Dot : wt = BorderWeight.Thin
                Case NP.BorderStyle.Double : ls = LineStyle.Double : wt = BorderWeight.Thick
                Case NP.BorderStyle.DashDot : ls = LineStyle.DashDot : wt = BorderWeight.Thin
                Case NP.BorderStyle.MediumDashDot : ls = LineStyle.DashDot : wt = BorderWeight.Medium
                Case NP.BorderStyle.DashDotDot : ls = LineStyle.DashDotDot : wt = BorderWeight.Thin
                Case NP.BorderStyle.MediumDashDotDot : ls = LineStyle.DashDotDot : wt = BorderWeight.Medium
                Case Else : ls = LineStyle.SlantDashDot : wt = BorderWeight.Medium
            End Select
            Return True
        End Function
        Friend Shared Function Join(ByVal ls As LineStyle, ByVal wt As BorderWeight) As NP.BorderStyle
            Dim heavy As Boolean = wt >= BorderWeight.Medium
            Select Case ls
                Case LineStyle.None : Return NP.BorderStyle.None
                Case LineStyle.Continuous
                    Select Case wt
                        Case BorderWeight.Hairline : Return NP.BorderStyle.Hair
                        Case BorderWeight.Medium : Return NP.BorderStyle.Medium
                        Case BorderWeight.Thick : Return NP.BorderStyle.Thick
                    End Select
                    Return NP.BorderStyle.Thin
                Case LineStyle.Dash : Return If(heavy, NP.BorderStyle.MediumDashed, NP.BorderStyle.Dashed)
                Case LineStyle.DashDot : Return If(heavy, NP.BorderStyle.MediumDashDot, NP.BorderStyle.DashDot)
                Case LineStyle.DashDotDot : Return If(heavy, NP.BorderStyle.MediumDashDotDot, NP.BorderStyle.DashDotDot)
                Case LineStyle.Dot, LineStyle.DotGrid : Return If(wt = BorderWeight.Hairline, NP.BorderStyle.Hair, NP.BorderStyle.Dotted)
                Case LineStyle.Double : Return NP.BorderStyle.Double
                Case LineStyle.SlantDashDot : Return NP.BorderStyle.SlantedDashDot
            End Select
            Return NP.BorderStyle.Thin
        End Function

        ' Applies a change to the covered sides of every cell; key names the change for the style cache.
        Private Sub Change(ByVal key As String, ByVal apply As Action(Of NP.ICellStyle, Integer))
            Dim b As Wb = R.B
            For Each c As NP.ICell In R.CellList(True)
                For Each side As Integer In Sides(c.RowIndex, c.ColumnIndex)
                    Dim sd As Integer = side
                    c.CellStyle = Rng.Derived(b, c.CellStyle, "bd" & sd & key, Sub(st) apply(st, sd))
                Next
            Next
            b.Changed()
        End Sub
        Private Function Current() As NP.BorderStyle
            Dim st As NP.ICellStyle = If(Idx = BordersIndex.EdgeBottom OrElse Idx = BordersIndex.EdgeRight, New Rng(R.W, R.R2, R.C2, R.R2, R.C2).CurrentStyle, R.CurrentStyle)
            Return GetSide(st, FirstSide)
        End Function
        Public Property LineStyle As LineStyle Implements IBorder.LineStyle
            Get
                Dim ls As LineStyle, wt As BorderWeight
                Split(Current, ls, wt)
                Return ls
            End Get
            Set(ByVal value As LineStyle)
                Change("ls" & CInt(value), Sub(st, side)
                                               Dim ls As LineStyle, wt As BorderWeight
                                               Split(GetSide(st, side), ls, wt)
                                               If value = LineStyle.Double Then wt = BorderWeight.Thick
                                               SetSide(st, side, Join(value, wt))
                                           End Sub)
            End Set
        End Property
        Public Property Weight As BorderWeight Implements IBorder.Weight
            Get
                Dim ls As LineStyle, wt As BorderWeight
                Split(Current, ls, wt)
                Return wt
            End Get
            Set(ByVal value As BorderWeight)
                Change("wt" & CInt(value), Sub(st, side)
                                               Dim ls As LineStyle, wt As BorderWeight
                                               Split(GetSide(st, side), ls, wt)
                                               If ls = LineStyle.None Then ls = LineStyle.Continuous
                                               SetSide(st, side, Join(ls, value))
                                           End Sub)
            End Set
        End Property
        Public Property Color As System.Drawing.Color Implements IBorder.Color
            Get
                Dim st As NP.ICellStyle = R.CurrentStyle
                Dim i As Short
                Select Case FirstSide()
                    Case 0 : i = st.TopBorderColor
                    Case 1 : i = st.BottomBorderColor
                    Case 2 : i = st.LeftBorderColor
                    Case Else : i = st.RightBorderColor
                End Select
                Return FromIndex(R.B, i)
            End Get
            Set(ByVal value As System.Drawing.Color)
                Dim i As Short = ToIndex(R.B, value)
                Change("c" & value.ToArgb, Sub(st, side) SetSideColor(st, side, i))
            End Set
        End Property
    End Class

End Namespace
