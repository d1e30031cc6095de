' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' IRange, a block of cells on a worksheet (or several). Contents, formulas and their evaluation are
' handed on to NPOI's cells and formula evaluator.
Imports System.Collections
Imports System.Globalization
Imports NP = NPOI.SS.UserModel
Imports NPOI.SS.Util
Namespace SpreadsheetGear

    Partial Friend Class Rng
        Implements IRange
        Friend ReadOnly W As Ws
        Friend ReadOnly R1, C1, R2, C2 As Integer
        Friend AreaList As List(Of Rng)
        Friend Mode As Integer   ' 0 cells, 1 rows, 2 columns (what Count and For Each walk)

        Friend Sub New(ByVal w As Ws, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer, Optional ByVal mode As Integer = 0)
            If r1 < 0 OrElse c1 < 0 OrElse r2 > w.MaxRow OrElse c2 > w.MaxCol Then Throw New ArgumentOutOfRangeException("row/column", "Langelis už lapo ribų")
            Me.W = w : Me.R1 = r1 : Me.C1 = c1 : Me.R2 = r2 : Me.C2 = c2 : Me.Mode = mode
        End Sub
        Friend Sub New(ByVal areas As List(Of Rng))
            Me.New(areas(0).W, areas(0).R1, areas(0).C1, areas(0).R2, areas(0).C2)
            If areas.Count > 1 Then AreaList = areas
        End Sub

        Friend ReadOnly Property B As Wb
            Get
                Return W.B
            End Get
        End Property
        Friend ReadOnly Property Ci As CultureInfo
            Get
                Return W.B.Culture
            End Get
        End Property
        Friend ReadOnly Property TopLeft As Rng
            Get
                Return New Rng(W, R1, C1, R1, C1)
            End Get
        End Property
        Friend ReadOnly Property IsBig As Boolean
            Get
                Return CLng(R2 - R1 + 1) * (C2 - C1 + 1) > 100000
            End Get
        End Property
        Private ReadOnly Property Parts As List(Of Rng)
            Get
                Return If(AreaList, New List(Of Rng) From {Me})
            End Get
        End Property

        ' The existing cells inside the range (created first when create is set and the range is not huge).
        Friend Function CellList(ByVal create As Boolean) As List(Of NP.ICell)
            Dim l As New List(Of NP.ICell)
            For Each a As Rng In Parts
                If create AndAlso Not a.IsBig Then
                    For r As Integer = a.R1 To a.R2
                        For c As Integer = a.C1 To a.C2
                            l.Add(W.GetCell(r, c, True))
                        Next
                    Next
                Else
                    For r As Integer = a.R1 To Math.Min(a.R2, Math.Max(W.S.LastRowNum, 0))
                        Dim row As NP.IRow = W.S.GetRow(r)
                        If row Is Nothing Then Continue For
                        For Each cell As NP.ICell In row.Cells.ToArray
                            If cell.ColumnIndex >= a.C1 AndAlso cell.ColumnIndex <= a.C2 Then l.Add(cell)
                        Next
                    Next
                End If
            Next
            Return l
        End Function

        Friend Function Cell(Optional ByVal create As Boolean = False) As NP.ICell
            Return W.GetCell(R1, C1, create)
        End Function

        ' ---- addressing ----
        Public Default ReadOnly Property Item(ByVal row As Integer, ByVal column As Integer) As IRange Implements IRange.Item
            Get
                Return New Rng(W, R1 + row, C1 + column, R1 + row, C1 + column)
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal address As String) As IRange Implements IRange.Item
            Get
                Dim a, b2, c, d As Integer
                If Not address.Contains("!") AndAlso Not address.Contains(",") AndAlso ParseArea(address, a, b2, c, d, W.MaxRow, W.MaxCol) Then
                    Return New Rng(W, R1 + a, C1 + b2, Math.Min(R1 + c, W.MaxRow), Math.Min(C1 + d, W.MaxCol))
                End If
                Dim res As Rng = B.Resolve(address, W)
                If res Is Nothing Then Throw New ArgumentException("Neteisingas adresas arba vardas: " & address)
                Return res
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal row1 As Integer, ByVal column1 As Integer, ByVal row2 As Integer, ByVal column2 As Integer) As IRange Implements IRange.Item
            Get
                Return New Rng(W, R1 + Math.Min(row1, row2), C1 + Math.Min(column1, column2), R1 + Math.Max(row1, row2), C1 + Math.Max(column1, column2))
            End Get
        End Property
        Public ReadOnly Property Cells As IRange Implements IRange.Cells
            Get
                Return New Rng(W, R1, C1, R2, C2) With {.AreaList = AreaList}
            End Get
        End Property
        Public ReadOnly Property Worksheet As IWorksheet Implements IRange.Worksheet
            Get
                Return W
            End Get
        End Property
        Public ReadOnly Property Row As Integer Implements IRange.Row
            Get
                Return R1
            End Get
        End Property
        Public ReadOnly Property Column As Integer Implements IRange.Column
            Get
                Return C1
            End Get
        End Property
        Public ReadOnly Property RowCount As Integer Implements IRange.RowCount
            Get
                Return R2 - R1 + 1
            End Get
        End Property
        Public ReadOnly Property ColumnCount As Integer Implements IRange.ColumnCount
            Get
                Return C2 - C1 + 1
            End Get
        End Property
        Public ReadOnly Property CellCount As Integer Implements IRange.CellCount
            Get
                Return Parts.Sum(Function(a) a.RowCount * a.ColumnCount)
            End Get
        End Property
        Public ReadOnly Property Count As Integer Implements IRange.Count
            Get
                Return If(Mode = 1, RowCount, If(Mode = 2, ColumnCount, CellCount))
            End Get
        End Property
        Public ReadOnly Property Rows As IRange Implements IRange.Rows
            Get
                Return New Rng(W, R1, C1, R2, C2, 1)
            End Get
        End Property
        Public ReadOnly Property Columns As IRange Implements IRange.Columns
            Get
                Return New Rng(W, R1, C1, R2, C2, 2)
            End Get
        End Property
        Public ReadOnly Property EntireRow As IRange Implements IRange.EntireRow
            Get
                Return New Rng(W, R1, 0, R2, W.MaxCol, 1)
            End Get
        End Property
        Public ReadOnly Property EntireColumn As IRange Implements IRange.EntireColumn
            Get
                Return New Rng(W, 0, C1, W.MaxRow, C2, 2)
            End Get
        End Property
        Public ReadOnly Property IsEntireRows As Boolean Implements IRange.IsEntireRows
            Get
                Return C1 = 0 AndAlso C2 = W.MaxCol
            End Get
        End Property
        Public ReadOnly Property IsEntireColumns As Boolean Implements IRange.IsEntireColumns
            Get
                Return R1 = 0 AndAlso R2 = W.MaxRow
            End Get
        End Property
        Public ReadOnly Property Areas As IAreas Implements IRange.Areas
            Get
                Return New AreasImpl(Parts)
            End Get
        End Property
        Public ReadOnly Property AreaCount As Integer Implements IRange.AreaCount
            Get
                Return Parts.Count
            End Get
        End Property
        Public ReadOnly Property Address As String Implements IRange.Address
            Get
                Return GetAddress(True, True, ReferenceStyle.A1, False, Nothing)
            End Get
        End Property
        Public Function GetAddress(ByVal rowAbsolute As Boolean, ByVal columnAbsolute As Boolean, ByVal referenceStyle As ReferenceStyle, ByVal external As Boolean, ByVal relativeTo As IRange) As String Implements IRange.GetAddress
            Dim res As New List(Of String)
            For Each a As Rng In Parts
                Dim s As String
                If referenceStyle = ReferenceStyle.R1C1 Then
                    Dim rr As Integer = 0, rc As Integer = 0
                    If relativeTo IsNot Nothing Then rr = relativeTo.Row : rc = relativeTo.Column
                    Dim one As Func(Of Integer, Integer, String) = Function(r, c) If(rowAbsolute, "R" & (r + 1), "R[" & (r - rr) & "]") & If(columnAbsolute, "C" & (c + 1), "C[" & (c - rc) & "]")
                    s = one(a.R1, a.C1) & If(a.R1 = a.R2 AndAlso a.C1 = a.C2, "", ":" & one(a.R2, a.C2))
                Else
                    Dim ra As String = If(rowAbsolute, "$", ""), ca As String = If(columnAbsolute, "$", "")
                    If a.IsEntireRows AndAlso Not a.IsEntireColumns Then
                        s = ra & (a.R1 + 1) & ":" & ra & (a.R2 + 1)
                    ElseIf a.IsEntireColumns AndAlso Not a.IsEntireRows Then
                        s = ca & ColName(a.C1) & ":" & ca & ColName(a.C2)
                    Else
                        s = CellRef(a.R1, a.C1, rowAbsolute, columnAbsolute)
                        If a.R1 <> a.R2 OrElse a.C1 <> a.C2 Then s &= ":" & CellRef(a.R2, a.C2, rowAbsolute, columnAbsolute)
                    End If
                End If
                If external Then s = "'" & W.Name & "'!" & s
                res.Add(s)
            Next
            Return String.Join(",", res)
        End Function
        Public Function Offset(ByVal rowOffset As Integer, ByVal columnOffset As Integer) As IRange Implements IRange.Offset
            ' Only the first area is moved here, because the new range is built without AreaList.
            ' SpreadsheetGear offsets every area of a multi-area range, so for example "A1,C3"
            ' offset by one row and one column gives "B2,D4".
            Return New Rng(W, R1 + rowOffset, C1 + columnOffset, R2 + rowOffset, C2 + columnOffset, Mode)
        End Function
        Public Function Resize(ByVal rowSize As Integer, ByVal columnSize As Integer) As IRange Implements IRange.Resize
            Return New Rng(W, R1, C1, R1 + rowSize - 1, C1 + columnSize - 1)
        End Function
        Public Function Intersect(ByVal range As IRange) As IRange Implements IRange.Intersect
            Dim o As Rng = CType(range, Rng)
            Dim a As Integer = Math.Max(R1, o.R1), b2 As Integer = Math.Max(C1, o.C1), c As Integer = Math.Min(R2, o.R2), d As Integer = Math.Min(C2, o.C2)
            If o.W IsNot W OrElse a > c OrElse b2 > d Then Return Nothing
            Return New Rng(W, a, b2, c, d)
        End Function
        Public Function Union(ByVal range As IRange) As IRange Implements IRange.Union
            Dim l As New List(Of Rng)(Parts)
            l.AddRange(CType(range, Rng).Parts)
            Return New Rng(l)
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim l As New List(Of IRange)
            For Each a As Rng In Parts
                If Mode = 1 Then
                    For r As Integer = a.R1 To a.R2 : l.Add(New Rng(W, r, a.C1, r, a.C2)) : Next
                ElseIf Mode = 2 Then
                    For c As Integer = a.C1 To a.C2 : l.Add(New Rng(W, a.R1, c, a.R2, c)) : Next
                Else
                    For r As Integer = a.R1 To a.R2
                        For c As Integer = a.C1 To a.C2 : l.Add(New Rng(W, r, c, r, c)) : Next
                    Next
                End If
            Next
            Return l.GetEnumerator
        End Function

        ' ---- contents ----
        ' The value of a cell as the programs see it: Double, String, Boolean, ValueError or Nothing.
        Friend Shared Function ValueOf(ByVal cell As NP.ICell, ByVal v As NP.CellValue) As Object
            If v Is Nothing Then Return Nothing
            Select Case v.CellType
                Case NP.CellType.Numeric : Return v.NumberValue
                Case NP.CellType.String : Return v.StringValue
                Case NP.CellType.Boolean : Return v.BooleanValue
                Case NP.CellType.Error : Return ErrorOf(v.ErrorValue)
            End Select
            Return Nothing
        End Function
        Private Shared Function ErrorOf(ByVal code As Integer) As ValueError
            Return If([Enum].IsDefined(GetType(ValueError), code), CType(code, ValueError), ValueError.Value)
        End Function

        Friend Function CellValue(ByVal cell As NP.ICell) As Object
            If cell Is Nothing Then Return Nothing
            Select Case cell.CellType
                Case NP.CellType.Numeric : Return cell.NumericCellValue
                Case NP.CellType.String : Dim s As String = cell.StringCellValue : Return If(s = "", Nothing, s)
                Case NP.CellType.Boolean : Return cell.BooleanCellValue
                Case NP.CellType.Error : Return ErrorOf(cell.ErrorCellValue)
                Case NP.CellType.Formula
                    If B.Owner.Calc = Calculation.Manual Then
                        Select Case cell.CachedFormulaResultType
                            Case NP.CellType.Numeric : Return cell.NumericCellValue
                            Case NP.CellType.String : Return cell.StringCellValue
                            Case NP.CellType.Boolean : Return cell.BooleanCellValue
                            Case NP.CellType.Error : Return ErrorOf(cell.ErrorCellValue)
                        End Select
                        Return Nothing
                    End If
                    Try
                        Return ValueOf(cell, B.Evaluate(cell))
                    Catch ex As Exception
                        Return ValueError.Value
                    End Try
            End Select
            Return Nothing
        End Function

        Public Property Value As Object Implements IRange.Value
            Get
                If R1 = R2 AndAlso C1 = C2 Then Return CellValue(Cell())
                Dim a(R2 - R1, C2 - C1) As Object
                For Each c As NP.ICell In CellList(False)
                    a(c.RowIndex - R1, c.ColumnIndex - C1) = CellValue(c)
                Next
                Return a
            End Get
            Set(ByVal v As Object)
                Dim arr As Array = TryCast(v, Array)
                For Each c As NP.ICell In CellList(True)
                    If arr IsNot Nothing AndAlso arr.Rank = 2 Then
                        Dim i As Integer = c.RowIndex - R1, j As Integer = c.ColumnIndex - C1
                        If i <= arr.GetUpperBound(0) AndAlso j <= arr.GetUpperBound(1) Then SetValue(c, arr.GetValue(i, j))
                    Else
                        SetValue(c, v)
                    End If
                Next
            End Set
        End Property

        Friend Sub SetValue(ByVal c As NP.ICell, ByVal v As Object)
            If c.CellType = NP.CellType.Formula Then c.SetBlank()
            If v Is Nothing OrElse TypeOf v Is DBNull OrElse (TypeOf v Is String AndAlso CStr(v) = "") Then
                c.SetBlank()
            ElseIf TypeOf v Is String OrElse TypeOf v Is Char Then
                c.SetCellValue(CStr(v))
            ElseIf TypeOf v Is Boolean Then
                c.SetCellValue(CBool(v))
            ElseIf TypeOf v Is DateTime Then
                c.SetCellValue(DateUtilSerial(CDate(v)))
                If c.CellStyle.DataFormat = 0 Then SetFormatOn(c, "yyyy-mm-dd")
            ElseIf TypeOf v Is ValueError Then
                c.SetCellErrorValue(CByte(CInt(v)))
            ElseIf IsNumeric(v) Then
                c.SetCellValue(CDbl(v))
            Else
                c.SetCellValue(v.ToString)
            End If
            B.CellChanged(c)
        End Sub

        ' A typed entry: "=..." a formula (A1 or R1C1 as asked), otherwise a number, date, logical or text.
        Private Sub Enter(ByVal c As NP.ICell, ByVal s As String, ByVal r1c1 As Boolean)
            If s Is Nothing OrElse s = "" Then c.SetBlank() : B.CellChanged(c) : Return
            If s.StartsWith("=") AndAlso s.Length > 1 Then
                Dim f As String = ToInvariant(s.Substring(1), Ci)
                If r1c1 Then
                    f = R1C1ToA1(f, c.RowIndex, c.ColumnIndex)
                Else
                    f = Rebase(f, c.RowIndex - R1, c.ColumnIndex - C1)
                End If
                c.SetCellFormula(f)
                B.CellChanged(c)
                ' With calculation off an entered formula is still worked out once.
                If B.Owner.Calc = Calculation.Manual Then
                    Try
                        B.InCulture(Function() B.Evaluator.EvaluateFormulaCell(c))
                    Catch ex As Exception
                    End Try
                End If
                Return
            End If
            If c.CellStyle.GetDataFormatString() = "@" Then c.SetCellValue(s) : B.CellChanged(c) : Return
            Dim fmt As String = Nothing
            Dim v As Object = ParseEntry(s, Ci, fmt)
            SetValue(c, v)
            If fmt IsNot Nothing AndAlso c.CellStyle.DataFormat = 0 Then SetFormatOn(c, fmt)
        End Sub

        Private Function EntryText(ByVal c As NP.ICell, ByVal r1c1 As Boolean) As String
            If c Is Nothing Then Return ""
            Select Case c.CellType
                Case NP.CellType.Formula
                    Return "=" & ToLocal(If(r1c1, A1ToR1C1(c.CellFormula, c.RowIndex, c.ColumnIndex), c.CellFormula), Ci)
                Case NP.CellType.Numeric : Return c.NumericCellValue.ToString(Ci)
                Case NP.CellType.String : Return c.StringCellValue
                Case NP.CellType.Boolean : Return If(c.BooleanCellValue, "TRUE", "FALSE")
                Case NP.CellType.Error : Return NP.FormulaError.ForInt(c.ErrorCellValue).String
            End Select
            Return ""
        End Function

        Private Sub EnterAll(ByVal s As String, ByVal r1c1 As Boolean)
            For Each c As NP.ICell In CellList(True)
                Try
                    Enter(c, s, r1c1)
                Catch ex As NPOI.SS.Formula.FormulaParseException
                    Throw New ArgumentException("Neteisinga formulė: " & s & " (" & ex.Message & ")", ex)
                End Try
            Next
        End Sub

        Public ReadOnly Property Text As String Implements IRange.Text
            Get
                Return TextOf(Cell())
            End Get
        End Property
        Friend Function TextOf(ByVal c As NP.ICell) As String
            If c Is Nothing Then Return ""
            Try
                Dim df As NP.DataFormatter = B.Formatter
                ' NPOI's General format drops the leading zero outside the invariant culture (",21").
                If c.CellStyle.DataFormat = 0 AndAlso TypeOf CellValue(c) Is Double Then Return CDbl(CellValue(c)).ToString("G10", Ci)
                If c.CellType = NP.CellType.Formula AndAlso B.Owner.Calc <> Calculation.Manual Then Return B.InCulture(Function() df.FormatCellValue(c, B.Evaluator))
                Return df.FormatCellValue(c)
            Catch ex As Exception
                Dim v As Object = CellValue(c)
                If TypeOf v Is ValueError Then Return NP.FormulaError.ForInt(CInt(v)).String
                Return If(v Is Nothing, "", CStr(v))
            End Try
        End Function
        Public Property Formula As String Implements IRange.Formula
            Get
                Return EntryText(Cell(), False)
            End Get
            Set(ByVal value As String)
                EnterAll(value, False)
            End Set
        End Property
        Public Property FormulaR1C1 As String Implements IRange.FormulaR1C1
            Get
                Return EntryText(Cell(), True)
            End Get
            Set(ByVal value As String)
                EnterAll(value, True)
            End Set
        End Property
        Public ReadOnly Property HasFormula As Boolean Implements IRange.HasFormula
            Get
                Dim c As NP.ICell = Cell()
                Return c IsNot Nothing AndAlso c.CellType = NP.CellType.Formula
            End Get
        End Property
        Public ReadOnly Property ValueType As ValueType Implements IRange.ValueType
            Get
                Dim v As Object = CellValue(Cell())
                If v Is Nothing Then Return ValueType.Empty
                If TypeOf v Is Double Then Return ValueType.Number
                If TypeOf v Is Boolean Then Return ValueType.Logical
                If TypeOf v Is ValueError Then Return ValueType.Error
                Return ValueType.Text
            End Get
        End Property

        ' ---- structure ----
        Public Sub Insert() Implements IRange.Insert
            Insert(If(IsEntireColumns AndAlso Not IsEntireRows, InsertShiftDirection.Right, If(Not IsEntireRows AndAlso RowCount > ColumnCount, InsertShiftDirection.Right, InsertShiftDirection.Down)))
        End Sub
        Public Sub Insert(ByVal shiftDirection As InsertShiftDirection) Implements IRange.Insert
            If IsEntireRows Then
                Shifter.InsertRows(W, R1, RowCount)
            ElseIf IsEntireColumns Then
                Shifter.ShiftBand(W, False, C1, ColumnCount, 0, W.MaxRow)
            ElseIf shiftDirection = InsertShiftDirection.Down Then
                Shifter.ShiftBand(W, True, R1, RowCount, C1, C2)
            Else
                Shifter.ShiftBand(W, False, C1, ColumnCount, R1, R2)
            End If
            B.Changed() : Ws.Moves += 1 : W.Moved = Ws.Moves
        End Sub
        Public Sub Delete() Implements IRange.Delete
            Delete(If(IsEntireColumns AndAlso Not IsEntireRows, DeleteShiftDirection.Left, If(Not IsEntireRows AndAlso RowCount > ColumnCount, DeleteShiftDirection.Left, DeleteShiftDirection.Up)))
        End Sub
        Public Sub Delete(ByVal shiftDirection As DeleteShiftDirection) Implements IRange.Delete
            If IsEntireRows Then
                Shifter.DeleteRows(W, R1, RowCount)
            ElseIf IsEntireColumns Then
                Shifter.ShiftBand(W, False, C1, -ColumnCount, 0, W.MaxRow)
            ElseIf shiftDirection = DeleteShiftDirection.Up Then
                Shifter.ShiftBand(W, True, R1, -RowCount, C1, C2)
            Else
                Shifter.ShiftBand(W, False, C1, -ColumnCount, R1, R2)
            End If
            B.Changed() : Ws.Moves += 1 : W.Moved = Ws.Moves
        End Sub
        Public Sub Clear() Implements IRange.Clear
            UnMerge()
            For Each c As NP.ICell In CellList(False)
                c.Row.RemoveCell(c)
            Next
            B.Changed()
        End Sub
        Public Sub ClearContents() Implements IRange.ClearContents
            For Each c As NP.ICell In CellList(False)
                c.SetBlank()
            Next
            B.Changed()
        End Sub
        Public Sub ClearFormats() Implements IRange.ClearFormats
            Dim d As NP.ICellStyle = B.X.GetCellStyleAt(If(B.IsX, 0S, 15S))
            For Each c As NP.ICell In CellList(False)
                c.CellStyle = d
            Next
            B.Changed()
        End Sub
        Public Sub Copy(ByVal destination As IRange) Implements IRange.Copy
            Copy(destination, PasteType.All, PasteOperation.None, False, False)
        End Sub
        Public Sub Copy(ByVal destination As IRange, ByVal pasteType As PasteType, Optional ByVal pasteOperation As PasteOperation = PasteOperation.None, Optional ByVal skipBlanks As Boolean = False, Optional ByVal transpose As Boolean = False) Implements IRange.Copy
            ' This stub ignores pasteOperation and transpose: only pasteType and skipBlanks reach
            ' Shifter.CopyCells. In SpreadsheetGear, a pasteOperation such as Add or Multiply
            ' combines the copied values with the destination's values, and transpose set to True
            ' swaps rows and columns in the pasted block.
            Shifter.CopyCells(Me, CType(destination, Rng), pasteType, skipBlanks)
        End Sub

        ' ---- merge ----
        Friend Function Regions() As List(Of CellRangeAddress)
            Dim l As New List(Of CellRangeAddress)
            For i As Integer = 0 To W.S.NumMergedRegions - 1
                Dim m As CellRangeAddress = W.S.GetMergedRegion(i)
                If m.FirstRow <= R2 AndAlso m.LastRow >= R1 AndAlso m.FirstColumn <= C2 AndAlso m.LastColumn >= C1 Then l.Add(m)
            Next
            Return l
        End Function
        Public Sub Merge() Implements IRange.Merge
            UnMerge()
            If R1 <> R2 OrElse C1 <> C2 Then W.S.AddMergedRegion(New CellRangeAddress(R1, R2, C1, C2))
            ' Only the top-left cell keeps its contents.
            For r As Integer = R1 To R2
                For c As Integer = C1 To C2
                    Dim x As NP.ICell = W.GetCell(r, c, False)
                    If x IsNot Nothing AndAlso (r <> R1 OrElse c <> C1) Then x.SetBlank()
                Next
            Next
            B.Changed()
        End Sub
        Public Sub UnMerge() Implements IRange.UnMerge
            For i As Integer = W.S.NumMergedRegions - 1 To 0 Step -1
                Dim m As CellRangeAddress = W.S.GetMergedRegion(i)
                If m.FirstRow <= R2 AndAlso m.LastRow >= R1 AndAlso m.FirstColumn <= C2 AndAlso m.LastColumn >= C1 Then W.S.RemoveMergedRegion(i)
            Next
            B.Changed()
        End Sub
        Public Property MergeCells As Boolean Implements IRange.MergeCells
            Get
                Return Regions.Count > 0
            End Get
            Set(ByVal value As Boolean)
                If value Then Merge() Else UnMerge()
            End Set
        End Property
        Public ReadOnly Property MergeArea As IRange Implements IRange.MergeArea
            Get
                For Each m As CellRangeAddress In TopLeft.Regions
                    Return New Rng(W, m.FirstRow, m.FirstColumn, m.LastRow, m.LastColumn)
                Next
                Return TopLeft
            End Get
        End Property
        Public ReadOnly Property EntireMergeArea As IRange Implements IRange.EntireMergeArea
            Get
                Dim a As Integer = R1, b2 As Integer = C1, c As Integer = R2, d As Integer = C2
                For Each m As CellRangeAddress In Regions()
                    a = Math.Min(a, m.FirstRow) : b2 = Math.Min(b2, m.FirstColumn) : c = Math.Max(c, m.LastRow) : d = Math.Max(d, m.LastColumn)
                Next
                Return New Rng(W, a, b2, c, d)
            End Get
        End Property

        ' ---- rows and columns ----
        Private ReadOnly Property ByColumns As Boolean
            Get
                Return Mode = 2 OrElse (IsEntireColumns AndAlso Not IsEntireRows)
            End Get
        End Property
        Private Function RowNums() As IEnumerable(Of Integer)
            Return Enumerable.Range(R1, If(IsEntireColumns, Math.Min(R2, W.S.LastRowNum) - R1 + 1, R2 - R1 + 1))
        End Function
        Public Property Hidden As Boolean Implements IRange.Hidden
            Get
                If ByColumns Then Return W.S.IsColumnHidden(C1)
                Dim r As NP.IRow = W.S.GetRow(R1)
                Return r IsNot Nothing AndAlso r.ZeroHeight
            End Get
            Set(ByVal value As Boolean)
                If ByColumns Then
                    For c As Integer = C1 To C2 : W.S.SetColumnHidden(c, value) : Next
                Else
                    For Each r As Integer In RowNums()
                        Dim row As NP.IRow = If(W.S.GetRow(r), W.S.CreateRow(r))
                        row.ZeroHeight = value
                    Next
                End If
                B.Changed()
            End Set
        End Property
        Public Property RowHeight As Double Implements IRange.RowHeight
            Get
                Dim r As NP.IRow = W.S.GetRow(R1)
                Return If(r Is Nothing, W.S.DefaultRowHeightInPoints, r.HeightInPoints)
            End Get
            Set(ByVal value As Double)
                For Each r As Integer In RowNums()
                    Dim row As NP.IRow = If(W.S.GetRow(r), W.S.CreateRow(r))
                    row.HeightInPoints = CSng(value)
                Next
                B.Changed()
            End Set
        End Property
        Public Property ColumnWidth As Double Implements IRange.ColumnWidth
            Get
                Return W.S.GetColumnWidth(C1) / 256.0
            End Get
            Set(ByVal value As Double)
                For c As Integer = C1 To C2
                    W.S.SetColumnWidth(c, CInt(Math.Min(255, Math.Max(0, value)) * 256))
                Next
                B.Changed()
            End Set
        End Property
        ' Columns through NPOI's AutoSizeColumn; rows from the lines their cells' text takes.
        Public Sub AutoFit() Implements IRange.AutoFit
            If ByColumns Then
                For c As Integer = C1 To C2
                    Try
                        W.S.AutoSizeColumn(c, True)
                    Catch ex As Exception
                    End Try
                Next
            Else
                For Each r As Integer In RowNums()
                    Dim row As NP.IRow = W.S.GetRow(r)
                    If row Is Nothing Then Continue For
                    Dim h As Double = W.S.DefaultRowHeightInPoints
                    For Each c As NP.ICell In row.Cells
                        Dim f As NP.IFont = c.CellStyle.GetFont(B.X)
                        Dim t As String = TextOf(c)
                        Dim lines As Integer = t.Split(ChrW(10)).Length
                        If c.CellStyle.WrapText Then
                            Dim chars As Double = Math.Max(1, W.S.GetColumnWidth(c.ColumnIndex) / 256.0 * 11 / Math.Max(6, f.FontHeightInPoints))
                            lines = 0
                            For Each part As String In t.Split(ChrW(10))
                                lines += Math.Max(1, CInt(Math.Ceiling(part.Length / chars)))
                            Next
                        End If
                        h = Math.Max(h, lines * f.FontHeightInPoints * 1.3 + 2)
                    Next
                    row.HeightInPoints = CSng(Math.Min(409, h))
                Next
            End If
            B.Changed()
        End Sub
        Public Property OutlineLevel As Integer Implements IRange.OutlineLevel
            Get
                If ByColumns Then Return W.S.GetColumnOutlineLevel(C1)
                Dim r As NP.IRow = W.S.GetRow(R1)
                Return If(r Is Nothing, 0, r.OutlineLevel)
            End Get
            Set(ByVal value As Integer)
                For i As Integer = 1 To 8
                    If OutlineLevel = value Then Exit For
                    If OutlineLevel < value Then Group() Else Ungroup()
                Next
            End Set
        End Property
        Public Sub Group() Implements IRange.Group
            If ByColumns Then W.S.GroupColumn(C1, C2) Else W.S.GroupRow(R1, Math.Min(R2, Math.Max(W.S.LastRowNum, R1)))
            B.Changed()
        End Sub
        Public Sub Ungroup() Implements IRange.Ungroup
            If ByColumns Then W.S.UngroupColumn(C1, C2) Else W.S.UngroupRow(R1, Math.Min(R2, Math.Max(W.S.LastRowNum, R1)))
            B.Changed()
        End Sub
        Public Sub ClearOutline() Implements IRange.ClearOutline
            For i As Integer = 1 To 8
                If ByColumns Then W.S.UngroupColumn(C1, C2) Else W.S.UngroupRow(R1, Math.Min(R2, Math.Max(W.S.LastRowNum, R1)))
            Next
            B.Changed()
        End Sub

        ' ---- comments ----
        Public ReadOnly Property Comment As IComment Implements IRange.Comment
            Get
                Dim c As NP.ICell = Cell()
                If c Is Nothing OrElse c.CellComment Is Nothing Then Return Nothing
                Return New CommentImpl(Me, c)
            End Get
        End Property
        Public Function AddComment(ByVal text As String) As IComment Implements IRange.AddComment
            Dim c As NP.ICell = Cell(True)
            Dim d As NP.IDrawing = If(W.S.DrawingPatriarch, W.S.CreateDrawingPatriarch)
            Dim a As NP.IClientAnchor = B.X.GetCreationHelper.CreateClientAnchor
            a.Col1 = C1 + 1 : a.Row1 = R1 : a.Col2 = C1 + 4 : a.Row2 = R1 + 4
            Dim cm As NP.IComment = d.CreateCellComment(a)
            cm.String = B.X.GetCreationHelper.CreateRichTextString(If(text, ""))
            c.CellComment = cm
            B.Changed()
            Return New CommentImpl(Me, c)
        End Function
        Public Sub ClearComments() Implements IRange.ClearComments
            For Each c As NP.ICell In CellList(False)
                If c.CellComment IsNot Nothing Then c.RemoveCellComment()
            Next
            B.Changed()
        End Sub

        ' ---- search and order ----
        Private Function Matches(ByVal c As NP.ICell, ByVal what As String, ByVal lookIn As FindLookIn, ByVal lookAt As LookAt, ByVal matchCase As Boolean) As Boolean
            Dim s As String
            If lookIn = FindLookIn.Formulas Then
                s = EntryText(c, False)
            ElseIf c.CellType = NP.CellType.String Then
                s = c.StringCellValue
            ElseIf c.CellType = NP.CellType.Blank Then
                Return False
            Else
                ' A number shows only digits, signs and separators: other text can't be in it.
                Dim v As Object = CellValue(c)
                If TypeOf v Is String Then
                    s = CStr(v)
                ElseIf v Is Nothing OrElse Not what.Any(Function(ch) Char.IsDigit(ch)) OrElse what.Substring(1).Any(Function(ch) Char.IsLetter(ch) OrElse ch = "-"c OrElse ch = "@"c) Then
                    Return False
                Else
                    s = TextOf(c)
                End If
            End If
            Dim cmp As StringComparison = If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)
            If lookAt = LookAt.Whole Then Return String.Equals(s.Trim, what, cmp) OrElse String.Equals(s, what, cmp)
            Return what <> "" AndAlso s.IndexOf(what, cmp) >= 0
        End Function
        ' The cells in search order (by rows or by columns).
        Private Function Ordered(ByVal order As SearchOrder) As List(Of NP.ICell)
            Dim l As List(Of NP.ICell) = CellList(False)
            If order = SearchOrder.ByColumns Then
                l.Sort(Function(x, y) If(x.ColumnIndex <> y.ColumnIndex, x.ColumnIndex.CompareTo(y.ColumnIndex), x.RowIndex.CompareTo(y.RowIndex)))
            Else
                l.Sort(Function(x, y) If(x.RowIndex <> y.RowIndex, x.RowIndex.CompareTo(y.RowIndex), x.ColumnIndex.CompareTo(y.ColumnIndex)))
            End If
            Return l
        End Function
        ' Searches from the cell after "after" (the top-left cell when none is given), wrapping round.
        Public Function Find(ByVal what As Object, ByVal after As IRange, Optional ByVal lookIn As FindLookIn = FindLookIn.Values, Optional ByVal lookAt As LookAt = LookAt.Part, Optional ByVal searchOrder As SearchOrder = SearchOrder.ByRows, Optional ByVal searchDirection As SearchDirection = SearchDirection.Next, Optional ByVal matchCase As Boolean = False) As IRange Implements IRange.Find
            Dim w As String = If(TypeOf what Is Double OrElse TypeOf what Is Integer, CDbl(what).ToString(Ci), CStr(what))
            Dim l As List(Of NP.ICell) = Ordered(searchOrder)
            If searchDirection = SearchDirection.Previous Then l.Reverse()
            Dim a As Rng = If(after Is Nothing, TopLeft, CType(after, Rng))
            Dim key As Func(Of Integer, Integer, Long) = If(searchOrder = SearchOrder.ByColumns, Function(r As Integer, c As Integer) CLng(c) * 2000000 + r, Function(r As Integer, c As Integer) CLng(r) * 20000 + c)
            Dim ak As Long = key(a.R1, a.C1)
            Dim fwd As Boolean = searchDirection <> SearchDirection.Previous
            Dim first As NP.ICell = Nothing
            For Each c As NP.ICell In l
                If Not Matches(c, w, lookIn, lookAt, matchCase) Then Continue For
                Dim k As Long = key(c.RowIndex, c.ColumnIndex)
                If If(fwd, k > ak, k < ak) Then Return New Rng(Me.W, c.RowIndex, c.ColumnIndex, c.RowIndex, c.ColumnIndex)
                If first Is Nothing Then first = c
            Next
            If first Is Nothing Then Return Nothing
            Return New Rng(Me.W, first.RowIndex, first.ColumnIndex, first.RowIndex, first.ColumnIndex)
        End Function
        Public Function Replace(ByVal what As String, ByVal replacement As String, Optional ByVal lookAt As LookAt = LookAt.Part, Optional ByVal searchOrder As SearchOrder = SearchOrder.ByRows, Optional ByVal matchCase As Boolean = False) As Boolean Implements IRange.Replace
            If String.IsNullOrEmpty(what) Then Return False
            Dim any As Boolean = False
            Dim cmp As CompareMethod = If(matchCase, CompareMethod.Binary, CompareMethod.Text)
            For Each c As NP.ICell In Ordered(searchOrder)
                If c.CellType <> NP.CellType.String AndAlso c.CellType <> NP.CellType.Formula AndAlso c.CellType <> NP.CellType.Numeric Then Continue For
                Dim s As String = EntryText(c, False)
                Dim t As String
                If lookAt = LookAt.Whole Then
                    If Not String.Equals(s, what, If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) Then Continue For
                    t = If(replacement, "")
                Else
                    If s.IndexOf(what, If(matchCase, StringComparison.Ordinal, StringComparison.OrdinalIgnoreCase)) < 0 Then Continue For
                    t = Strings.Replace(s, what, If(replacement, ""), 1, -1, cmp)
                End If
                Try
                    Enter(c, t, False)
                Catch ex As Exception
                    c.SetCellValue(t) : B.CellChanged(c)
                End Try
                any = True
            Next
            Return any
        End Function
        Public Sub Sort(ByVal orientation As SortOrientation, ByVal matchCase As Boolean, ByVal ParamArray keys() As SortKey) Implements IRange.Sort
            Shifter.SortCells(Me, orientation = SortOrientation.Columns, matchCase, keys)
            B.Changed()
        End Sub
        Public Sub AutoFilter() Implements IRange.AutoFilter
            W.S.SetAutoFilter(New CellRangeAddress(R1, R2, C1, C2))
            B.Changed()
        End Sub
        ' Finds the value of the changing cell that makes this cell's value the goal (secant steps,
        ' then bisection over a bracket when they stall); when none is found it returns False and, as the
        ' library does, leaves the changing cell with the value it had before.
        Public Function GoalSeek(ByVal goal As Double, ByVal changingCell As IRange) As Boolean Implements IRange.GoalSeek
            Dim ch As Rng = CType(changingCell, Rng)
            Dim pradinis As Object = ch.Value
            Dim f As Func(Of Double, Double) = Function(x)
                                                   ch.Value = x
                                                   Dim v As Object = Me.Value
                                                   If Not TypeOf v Is Double Then Return Double.NaN
                                                   Return CDbl(v) - goal
                                               End Function
            Dim x0 As Double = If(TypeOf ch.Value Is Double, CDbl(ch.Value), 0)
            Dim x1 As Double = If(x0 = 0, 1, x0 * 1.01)
            Dim f0 As Double = f(x0), f1 As Double = f(x1)
            For i As Integer = 1 To 100
                If Double.IsNaN(f1) OrElse Double.IsNaN(f0) Then Exit For
                If Math.Abs(f1) < 0.000001 Then Return True
                If f1 = f0 Then Exit For
                Dim x2 As Double = x1 - f1 * (x1 - x0) / (f1 - f0)
                x0 = x1 : f0 = f1 : x1 = x2 : f1 = f(x1)
            Next
            If Not Double.IsNaN(f1) AndAlso Math.Abs(f1) < 0.000001 Then Return True
            ' Bisection on a widening bracket round the start.
            Dim lo As Double = x1 - 1, hi As Double = x1 + 1, flo As Double = f(lo), fhi As Double = f(hi)
            For i As Integer = 1 To 60
                If Not Double.IsNaN(flo) AndAlso Not Double.IsNaN(fhi) AndAlso Math.Sign(flo) <> Math.Sign(fhi) Then Exit For
                lo -= (hi - lo) : hi += (hi - lo) : flo = f(lo) : fhi = f(hi)
            Next
            If Double.IsNaN(flo) OrElse Double.IsNaN(fhi) OrElse Math.Sign(flo) = Math.Sign(fhi) Then ch.Value = pradinis : Return False
            For i As Integer = 1 To 200
                Dim m As Double = (lo + hi) / 2, fm As Double = f(m)
                If Math.Abs(fm) < 0.000001 Then Return True
                If Math.Sign(fm) = Math.Sign(flo) Then lo = m : flo = fm Else hi = m : fhi = fm
            Next
            If Math.Abs(f((lo + hi) / 2)) < 0.0001 Then Return True
            ch.Value = pradinis
            Return False
        End Function

        Public Sub [Select]() Implements IRange.Select
            W.Win.Selection = Me : W.Win.Active = TopLeft
        End Sub
        Public Sub Activate() Implements IRange.Activate
            W.Win.Active = TopLeft
            If W.Win.Selection.Intersect(TopLeft) Is Nothing Then W.Win.Selection = TopLeft
        End Sub
    End Class

    Friend Class AreasImpl
        Implements IAreas
        Private ReadOnly L As List(Of Rng)
        Friend Sub New(ByVal l As List(Of Rng))
            Me.L = l
        End Sub
        Public ReadOnly Property Count As Integer Implements IAreas.Count
            Get
                Return L.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As IRange Implements IAreas.Item
            Get
                Return L(index)
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return L.GetEnumerator
        End Function
    End Class

    Friend Class CommentImpl
        Implements IComment
        Private ReadOnly R As Rng, C As NP.ICell
        Friend Sub New(ByVal r As Rng, ByVal c As NP.ICell)
            Me.R = r : Me.C = c
        End Sub
        Public Function Text() As String Implements IComment.Text
            Return If(C.CellComment Is Nothing, "", C.CellComment.String.String)
        End Function
        Public Sub Text(ByVal value As String) Implements IComment.Text
            C.CellComment.String = R.B.X.GetCreationHelper.CreateRichTextString(value) : R.B.Changed()
        End Sub
        Public Sub Delete() Implements IComment.Delete
            C.RemoveCellComment() : R.B.Changed()
        End Sub
    End Class

End Namespace
