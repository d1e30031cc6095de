' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' workbook sets, workbooks, worksheets, defined names, page setup and window state. The files
' (.xls through NPOI's HSSF, .xlsx through XSSF) and the formula evaluation are handed on to NPOI.
Imports System.Collections
Imports System.Globalization
Imports System.IO
Imports NP = NPOI.SS.UserModel
Imports NPOI.HSSF.UserModel
Imports NPOI.XSSF.UserModel
Namespace SpreadsheetGear

    Friend Class WbSet
        Implements IWorkbookSet
        Friend Culture As CultureInfo
        Friend ReadOnly Books As Wbs
        Friend Calc As Calculation = Calculation.Automatic
        Private ReadOnly Sync As New Object
        Friend Active As Wb

        Friend Sub New(ByVal ci As CultureInfo)
            Culture = ci : Books = New Wbs(Me)
        End Sub
        Public ReadOnly Property Workbooks As IWorkbooks Implements IWorkbookSet.Workbooks
            Get
                Return Books
            End Get
        End Property
        Public ReadOnly Property ActiveWorkbook As IWorkbook Implements IWorkbookSet.ActiveWorkbook
            Get
                Return Active
            End Get
        End Property
        Public Property Calculation As Calculation Implements IWorkbookSet.Calculation
            Get
                Return Calc
            End Get
            Set(ByVal value As Calculation)
                Calc = value
            End Set
        End Property
        Public ReadOnly Property CultureInfo As CultureInfo Implements IWorkbookSet.Culture
            Get
                Return Culture
            End Get
        End Property
        ' A re-entrant lock: the same thread may take it again; a release without a hold is ignored.
        Public Sub GetLock() Implements IWorkbookSet.GetLock
            Threading.Monitor.Enter(Sync)
        End Sub
        Public Sub ReleaseLock() Implements IWorkbookSet.ReleaseLock
            If Threading.Monitor.IsEntered(Sync) Then Threading.Monitor.Exit(Sync)
        End Sub
        Friend Function TryLock() As Boolean
            Return Threading.Monitor.TryEnter(Sync)
        End Function
        Public Sub Calculate() Implements IWorkbookSet.Calculate
            For Each b As Wb In Books.List
                b.Recalc()
            Next
        End Sub
        ''' <summary>
        ''' CalculateFull does nothing more than Calculate in this stub, and Calculate already
        ''' re-evaluates every formula cell of every workbook in the set, whereas in SpreadsheetGear
        ''' Calculate recalculates only the cells that need it and CalculateFull recalculates all of
        ''' them.
        ''' </summary>
        Public Sub CalculateFull() Implements IWorkbookSet.CalculateFull
            Calculate()
        End Sub
        Public Sub Dispose() Implements IWorkbookSet.Dispose
            Books.Close()
        End Sub
    End Class

    Friend Class Wbs
        Implements IWorkbooks
        Friend ReadOnly Owner As WbSet
        Friend ReadOnly List As New List(Of Wb)
        Private Counter As Integer
        Friend Sub New(ByVal s As WbSet)
            Owner = s
        End Sub
        Private Function Adopt(ByVal b As Wb) As Wb
            List.Add(b) : Owner.Active = b
            Return b
        End Function
        Public Function Add() As IWorkbook Implements IWorkbooks.Add
            Dim x As New HSSFWorkbook
            x.CreateSheet("Sheet1")
            Counter += 1
            Return Adopt(New Wb(Owner, x, "Book" & Counter, FileFormat.Excel8))
        End Function
        Public Function Open(ByVal fileName As String) As IWorkbook Implements IWorkbooks.Open
            Dim full As String = Path.GetFullPath(fileName)
            Dim b As Wb = Wb.Load(Owner, File.ReadAllBytes(full), Path.GetFileName(full))
            b.Path = full
            Return Adopt(b)
        End Function
        Public Function OpenFromStream(ByVal stream As Stream) As IWorkbook Implements IWorkbooks.OpenFromStream
            Dim ms As New MemoryStream
            stream.CopyTo(ms)
            Counter += 1
            Return Adopt(Wb.Load(Owner, ms.ToArray, "Book" & Counter))
        End Function
        Public Sub Close() Implements IWorkbooks.Close
            For Each b As Wb In List.ToArray
                b.Close()
            Next
        End Sub
        Public ReadOnly Property Count As Integer Implements IWorkbooks.Count
            Get
                Return List.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As IWorkbook Implements IWorkbooks.Item
            Get
                Return List(index)
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal name As String) As IWorkbook Implements IWorkbooks.Item
            Get
                Return List.Find(Function(b) String.Equals(b.Name, name, StringComparison.OrdinalIgnoreCase))
            End Get
        End Property
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.ToArray.GetEnumerator
        End Function
    End Class

    Friend Class Wb
        Implements IWorkbook
        Friend ReadOnly Owner As WbSet
        Friend X As NP.IWorkbook
        Friend Path As String
        Private BookName As String
        Friend Fmt As FileFormat
        Friend Modified As Boolean
        Private Ev As NP.IFormulaEvaluator
        Friend Dirty As Boolean = True
        Private ReadOnly Wraps As New Dictionary(Of NP.ISheet, Ws)
        Friend ReadOnly StyleCache As New Dictionary(Of String, Short)
        Friend ReadOnly ForeignStyles As New Dictionary(Of Object, Short)

        Friend Sub New(ByVal s As WbSet, ByVal x As NP.IWorkbook, ByVal name As String, ByVal f As FileFormat)
            Owner = s : Me.X = x : BookName = name : Fmt = f
        End Sub

        ' Reads .xls / .xlsx through NPOI, or tab-separated text into a new workbook.
        Friend Shared Function Load(ByVal s As WbSet, ByVal data() As Byte, ByVal name As String) As Wb
            If data.Length >= 4 AndAlso data(0) = &HD0 AndAlso data(1) = &HCF Then
                Return New Wb(s, New HSSFWorkbook(New MemoryStream(data)), name, FileFormat.Excel8)
            ElseIf data.Length >= 2 AndAlso data(0) = &H50 AndAlso data(1) = &H4B Then
                Return New Wb(s, New XSSFWorkbook(New MemoryStream(data)), name, FileFormat.OpenXMLWorkbook)
            End If
            Dim uni As Boolean = data.Length >= 2 AndAlso data(0) = &HFF AndAlso data(1) = &HFE
            Dim text As String = If(uni, System.Text.Encoding.Unicode.GetString(data, 2, data.Length - 2), System.Text.Encoding.Default.GetString(data))
            Dim x As New HSSFWorkbook
            Dim b As New Wb(s, x, name, If(uni, FileFormat.UnicodeText, FileFormat.Text))
            Dim sh As NP.ISheet = x.CreateSheet(IO.Path.GetFileNameWithoutExtension(name))
            Dim lines() As String = text.Replace(vbCrLf, vbLf).TrimEnd(ChrW(10)).Split(ChrW(10))
            For r As Integer = 0 To lines.Length - 1
                Dim f() As String = lines(r).Split(ControlChars.Tab)
                For c As Integer = 0 To f.Length - 1
                    If f(c) <> "" Then b.Sheet(sh).Cells(r, c).Formula = f(c)
                Next
            Next
            b.Modified = False
            Return b
        End Function

        Friend Function Sheet(ByVal s As NP.ISheet) As Ws
            Dim w As Ws = Nothing
            If Not Wraps.TryGetValue(s, w) Then w = New Ws(Me, s) : Wraps(s) = w
            Return w
        End Function

        Friend ReadOnly Property Culture As CultureInfo
            Get
                Return Owner.Culture
            End Get
        End Property

        Friend ReadOnly Property IsX As Boolean
            Get
                Return TypeOf X Is XSSFWorkbook
            End Get
        End Property

        Friend Function Evaluator() As NP.IFormulaEvaluator
            If Ev Is Nothing Then Ev = X.GetCreationHelper.CreateFormulaEvaluator
            If Dirty Then Ev.ClearAllCachedResultValues() : Dirty = False
            Return Ev
        End Function

        ' Formulas are evaluated in the set's culture, so text such as "3,1" counts as 3,1. NPOI's TEXT
        ' fails under a decimal comma: it alone runs under the invariant culture, formatting in the set's.
        Friend Function InCulture(Of T)(ByVal f As Func(Of T)) As T
            Dim th As Threading.Thread = Threading.Thread.CurrentThread, old As CultureInfo = th.CurrentCulture
            th.CurrentCulture = Culture
            NPOI.SS.Formula.Functions.Text.Formatter = Formatter
            Try
                Return f()
            Finally
                th.CurrentCulture = old
            End Try
        End Function

        Private Class InvariantText
            Implements NPOI.SS.Formula.Functions.Function
            Private ReadOnly Inner As NPOI.SS.Formula.Functions.Function
            Friend Sub New(ByVal inner As NPOI.SS.Formula.Functions.Function)
                Me.Inner = inner
            End Sub
            Public Function Evaluate(ByVal args As NPOI.SS.Formula.Eval.ValueEval(), ByVal row As Integer, ByVal col As Integer) As NPOI.SS.Formula.Eval.ValueEval Implements NPOI.SS.Formula.Functions.Function.Evaluate
                Dim th As Threading.Thread = Threading.Thread.CurrentThread, old As CultureInfo = th.CurrentCulture
                th.CurrentCulture = CultureInfo.InvariantCulture
                Try
                    Return Inner.Evaluate(args, row, col)
                Finally
                    th.CurrentCulture = old
                End Try
            End Function
        End Class

        Shared Sub New()
            Dim table = CType(GetType(NPOI.SS.Formula.Eval.FunctionEval).GetField("functions", Reflection.BindingFlags.Static Or Reflection.BindingFlags.NonPublic).GetValue(Nothing), NPOI.SS.Formula.Functions.Function())
            table(48) = New InvariantText(table(48))
        End Sub

        Friend Function Evaluate(ByVal c As NP.ICell) As NP.CellValue
            Return InCulture(Function() Evaluator.Evaluate(c))
        End Function

        ' One cell's contents changed: NPOI's evaluator forgets only what depends on it.
        Friend Sub CellChanged(ByVal c As NP.ICell)
            Modified = True
            If Ev Is Nothing OrElse Dirty Then Return
            Try
                If c.CellType = NP.CellType.Formula Then Ev.NotifySetFormula(c) Else Ev.NotifyUpdateCell(c)
            Catch ex As Exception
                Dirty = True
            End Try
        End Sub

        Private Fmt0 As NP.DataFormatter
        Friend ReadOnly Property Formatter As NP.DataFormatter
            Get
                If Fmt0 Is Nothing OrElse Not Equals(FmtCulture, Culture) Then Fmt0 = New NP.DataFormatter(Culture) : FmtCulture = Culture
                Return Fmt0
            End Get
        End Property
        Private FmtCulture As CultureInfo

        Friend Sub Changed()
            Dirty = True : Modified = True
        End Sub

        ' Evaluates every formula cell on its own, so one failing cell does not stop the rest.
        Friend Sub Recalc()
            Dirty = True
            Dim e As NP.IFormulaEvaluator = Evaluator()
            For i As Integer = 0 To X.NumberOfSheets - 1
                For Each row As NP.IRow In X.GetSheetAt(i)
                    For Each c As NP.ICell In row.Cells
                        If c.CellType = NP.CellType.Formula Then
                            Try
                                InCulture(Function() e.EvaluateFormulaCell(c))
                            Catch ex As Exception
                                Try
                                    c.SetCellErrorValue(NP.FormulaError.VALUE.Code)
                                Catch
                                End Try
                            End Try
                        End If
                    Next
                Next
            Next
        End Sub

        Public ReadOnly Property Worksheets As IWorksheets Implements IWorkbook.Worksheets
            Get
                Return New Wss(Me)
            End Get
        End Property
        Public ReadOnly Property Sheets As IWorksheets Implements IWorkbook.Sheets
            Get
                Return New Wss(Me)
            End Get
        End Property
        Public ReadOnly Property ActiveWorksheet As IWorksheet Implements IWorkbook.ActiveWorksheet
            Get
                If X.NumberOfSheets = 0 Then Return Nothing
                Return Sheet(X.GetSheetAt(Math.Min(X.ActiveSheetIndex, X.NumberOfSheets - 1)))
            End Get
        End Property
        Public ReadOnly Property ActiveSheet As IWorksheet Implements IWorkbook.ActiveSheet
            Get
                Return ActiveWorksheet
            End Get
        End Property
        Public ReadOnly Property Names As INames Implements IWorkbook.Names
            Get
                Return New NamesImpl(Me, -1)
            End Get
        End Property
        Public ReadOnly Property WorkbookSet As IWorkbookSet Implements IWorkbook.WorkbookSet
            Get
                Return Owner
            End Get
        End Property
        Public Property FullName As String Implements IWorkbook.FullName
            Get
                Return If(Path, BookName)
            End Get
            Set(ByVal value As String)
                Path = value : BookName = IO.Path.GetFileName(value)
            End Set
        End Property
        Public ReadOnly Property Name As String Implements IWorkbook.Name
            Get
                Return BookName
            End Get
        End Property
        Public ReadOnly Property FileFormat As FileFormat Implements IWorkbook.FileFormat
            Get
                Return Fmt
            End Get
        End Property
        Public Property IsModified As Boolean Implements IWorkbook.IsModified
            Get
                Return Modified
            End Get
            Set(ByVal value As Boolean)
                Modified = value
            End Set
        End Property

        Public Sub Save() Implements IWorkbook.Save
            SaveAs(FullName, Fmt)
        End Sub

        Public Sub SaveAs(ByVal fileName As String, ByVal fileFormat As FileFormat) Implements IWorkbook.SaveAs
            Dim ms As New MemoryStream
            SaveToStream(ms, fileFormat)
            File.WriteAllBytes(fileName, ms.ToArray)
            If fileFormat = FileFormat.Excel8 OrElse fileFormat = FileFormat.OpenXMLWorkbook Then
                FullName = IO.Path.GetFullPath(fileName) : Fmt = fileFormat : Modified = False
            End If
        End Sub

        Public Sub SaveToStream(ByVal stream As Stream, ByVal fileFormat As FileFormat) Implements IWorkbook.SaveToStream
            Select Case fileFormat
                Case FileFormat.Excel8, FileFormat.OpenXMLWorkbook
                    Recalc()
                    Dim wantX As Boolean = fileFormat = FileFormat.OpenXMLWorkbook
                    If wantX <> IsX Then
                        Dim other As NP.IWorkbook = If(wantX, CType(New XSSFWorkbook, NP.IWorkbook), New HSSFWorkbook)
                        Carry.CopyBook(Me, other)
                        X = other : Wraps.Clear() : StyleCache.Clear() : ForeignStyles.Clear() : Ev = Nothing : Dirty = True
                        Recalc()
                    End If
                    Dim ms As New MemoryStream
                    X.Write(ms, True)
                    ms.Position = 0 : ms.CopyTo(stream)
                Case FileFormat.XMLSpreadsheet
                    Carry.WriteXmlSpreadsheet(Me, stream)
                Case Else
                    Dim sep As String = If(fileFormat = FileFormat.CSV, Culture.TextInfo.ListSeparator, ControlChars.Tab)
                    Dim enc As Text.Encoding = If(fileFormat = FileFormat.UnicodeText, Text.Encoding.Unicode, Text.Encoding.Default)
                    Dim sb As New Text.StringBuilder
                    Dim ws As Ws = ActiveWorksheet
                    Dim u As Rng = ws.UsedRange
                    For r As Integer = 0 To u.R2
                        Dim cells As New List(Of String)
                        For c As Integer = 0 To u.C2
                            cells.Add(ws.Cells(r, c).Text)
                        Next
                        sb.Append(String.Join(sep, cells)).Append(vbCrLf)
                    Next
                    Dim bytes() As Byte = enc.GetPreamble.Concat(enc.GetBytes(sb.ToString)).ToArray
                    stream.Write(bytes, 0, bytes.Length)
            End Select
        End Sub

        Public Sub Close() Implements IWorkbook.Close
            Owner.Books.List.Remove(Me)
            If Owner.Active Is Me Then Owner.Active = Owner.Books.List.LastOrDefault
        End Sub

        Public Sub Activate() Implements IWorkbook.Activate
            Owner.Active = Me
        End Sub

        ' Finds a defined name: "name" (sheet scope of sheetIndex first, then the workbook) or "SHEET!name".
        Friend Function FindName(ByVal name As String, ByVal sheetIndex As Integer) As NP.IName
            Dim p As Integer = name.LastIndexOf("!"c)
            If p > 0 Then
                sheetIndex = X.GetSheetIndex(name.Substring(0, p).Trim("'"c))
                If sheetIndex < 0 Then Return Nothing
                name = name.Substring(p + 1)
            End If
            Dim wbScope As NP.IName = Nothing
            For Each nm As NP.IName In X.GetAllNames
                If String.Equals(nm.NameName, name, StringComparison.OrdinalIgnoreCase) Then
                    If nm.SheetIndex = sheetIndex AndAlso sheetIndex >= 0 Then Return nm
                    If nm.SheetIndex < 0 Then wbScope = nm
                End If
            Next
            If p > 0 Then Return Nothing
            Return wbScope
        End Function

        ' The range an address or name stands for: "A1:B2", "3:5", "SHEET!A1", "name", "SHEET!name".
        Friend Function Resolve(ByVal addr As String, ByVal basis As Ws) As Rng
            addr = addr.Trim
            If addr.StartsWith("=") Then addr = addr.Substring(1)
            If addr.Contains(",") Then
                Dim areas As New List(Of Rng)
                For Each a As String In SplitTop(addr)
                    Dim one As Rng = Resolve(a, basis)
                    If one Is Nothing Then Return Nothing
                    areas.Add(one)
                Next
                Return New Rng(areas)
            End If
            Dim ws As Ws = basis, body As String = addr
            Dim p As Integer = addr.LastIndexOf("!"c)
            If p > 0 Then
                Dim idx As Integer = X.GetSheetIndex(addr.Substring(0, p).Trim("'"c))
                If idx < 0 Then Return Nothing
                ws = Sheet(X.GetSheetAt(idx)) : body = addr.Substring(p + 1)
            End If
            Dim r1, c1, r2, c2 As Integer
            If ws IsNot Nothing AndAlso ParseArea(body, r1, c1, r2, c2, ws.MaxRow, ws.MaxCol) Then Return New Rng(ws, r1, c1, r2, c2)
            Dim nm As NP.IName = FindName(If(p > 0, addr, body), If(ws Is Nothing, -1, ws.Index))
            If nm Is Nothing OrElse nm.RefersToFormula Is Nothing Then Return Nothing
            Dim home As Ws = If(nm.SheetIndex >= 0, Sheet(X.GetSheetAt(nm.SheetIndex)), ws)
            If nm.RefersToFormula.Contains("#REF") Then Return Nothing
            Return Resolve(nm.RefersToFormula, home)
        End Function

        Private Shared Function SplitTop(ByVal s As String) As List(Of String)
            Dim res As New List(Of String), q As Boolean = False, st As Integer = 0
            For i As Integer = 0 To s.Length - 1
                If s(i) = "'"c Then q = Not q
                If s(i) = ","c AndAlso Not q Then res.Add(s.Substring(st, i - st)) : st = i + 1
            Next
            res.Add(s.Substring(st))
            Return res
        End Function
    End Class

    Friend Class Wss
        Implements IWorksheets
        Private ReadOnly B As Wb
        Friend Sub New(ByVal b As Wb)
            Me.B = b
        End Sub
        Public ReadOnly Property Count As Integer Implements IWorksheets.Count
            Get
                Return B.X.NumberOfSheets
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As IWorksheet Implements IWorksheets.Item
            Get
                Return B.Sheet(B.X.GetSheetAt(index))
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal name As String) As IWorksheet Implements IWorksheets.Item
            Get
                Dim s As NP.ISheet = B.X.GetSheet(name)
                Return If(s Is Nothing, Nothing, B.Sheet(s))
            End Get
        End Property
        Public Function Add() As IWorksheet Implements IWorksheets.Add
            Dim i As Integer = B.X.NumberOfSheets + 1
            While B.X.GetSheet("Sheet" & i) IsNot Nothing
                i += 1
            End While
            B.Changed()
            Return B.Sheet(B.X.CreateSheet("Sheet" & i))
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Dim l As New List(Of IWorksheet)
            For i As Integer = 0 To B.X.NumberOfSheets - 1
                l.Add(B.Sheet(B.X.GetSheetAt(i)))
            Next
            Return l.GetEnumerator
        End Function
    End Class

    Friend Class Ws
        Implements IWorksheet
        Friend ReadOnly B As Wb
        Friend S As NP.ISheet
        Friend ReadOnly Win As WindowInfoImpl
        ' The count of row and column moves on all sheets, and its value at this sheet's last move.
        Friend Shared Moves As Integer
        Friend Moved As Integer

        Friend Sub New(ByVal b As Wb, ByVal s As NP.ISheet)
            Me.B = b : Me.S = s : Win = New WindowInfoImpl(Me)
        End Sub

        Friend ReadOnly Property MaxRow As Integer
            Get
                Return If(B.IsX, 1048575, 65535)
            End Get
        End Property
        Friend ReadOnly Property MaxCol As Integer
            Get
                Return If(B.IsX, 16383, 255)
            End Get
        End Property

        Friend Function GetCell(ByVal r As Integer, ByVal c As Integer, ByVal create As Boolean) As NP.ICell
            Dim row As NP.IRow = S.GetRow(r)
            If row Is Nothing Then
                If Not create Then Return Nothing
                row = S.CreateRow(r)
            End If
            Dim cell As NP.ICell = row.GetCell(c)
            If cell Is Nothing AndAlso create Then
                cell = row.CreateCell(c)
                ' A new cell takes the style of its row or column, as a typed entry would.
                Dim st As NP.ICellStyle = If(row.RowStyle, S.GetColumnStyle(c))
                If st IsNot Nothing Then cell.CellStyle = st
            End If
            Return cell
        End Function

        Public Property Name As String Implements ISheet.Name
            Get
                Return S.SheetName
            End Get
            Set(ByVal value As String)
                B.X.SetSheetName(Index, value) : B.Changed()
            End Set
        End Property
        Public ReadOnly Property Index As Integer Implements ISheet.Index
            Get
                Return B.X.GetSheetIndex(S)
            End Get
        End Property
        Public ReadOnly Property Workbook As IWorkbook Implements ISheet.Workbook
            Get
                Return B
            End Get
        End Property
        Public ReadOnly Property WorkbookSet As IWorkbookSet Implements ISheet.WorkbookSet
            Get
                Return B.Owner
            End Get
        End Property
        Public Property Visible As Boolean Implements ISheet.Visible
            Get
                Return Not B.X.IsSheetHidden(Index)
            End Get
            Set(ByVal value As Boolean)
                B.X.SetSheetHidden(Index, If(value, NP.SheetState.Visible, NP.SheetState.Hidden))
            End Set
        End Property
        Public Sub Delete() Implements ISheet.Delete
            B.X.RemoveSheetAt(Index) : B.Changed()
            If B.X.NumberOfSheets > 0 AndAlso B.X.ActiveSheetIndex >= B.X.NumberOfSheets Then B.X.SetActiveSheet(B.X.NumberOfSheets - 1)
        End Sub

        ' Copies this sheet into the workbook of target, before or after it.
        Private Function CopyTo(ByVal target As ISheet, ByVal after As Boolean) As ISheet
            Dim t As Ws = CType(target, Ws)
            Dim copy As NP.ISheet
            If t.B Is B Then
                copy = S.CopySheet(UniqueName(t.B, S.SheetName))
            Else
                copy = t.B.X.CreateSheet(UniqueName(t.B, S.SheetName))
                Carry.CopySheet(Me, t.B.Sheet(copy))
            End If
            t.B.X.SetSheetOrder(copy.SheetName, t.Index + If(after, 1, 0))
            t.B.Changed()
            Dim w As Ws = t.B.Sheet(copy)
            CopyNames(w)
            w.Activate()
            Return w
        End Function
        ' The names of this sheet (its own, and the workbook's that point into it) made again as
        ' names of the copy, pointing into the copy.
        Private Sub CopyNames(ByVal w As Ws)
            Dim own As New Text.RegularExpressions.Regex("(?<![A-Za-z0-9_.])('" & Text.RegularExpressions.Regex.Escape(Name.Replace("'", "''")) & "'|" & Text.RegularExpressions.Regex.Escape(Name) & ")!", Text.RegularExpressions.RegexOptions.IgnoreCase)
            For Each nm As NP.IName In B.X.GetAllNames.ToList
                Dim f As String = nm.RefersToFormula
                If f Is Nothing OrElse nm.IsFunctionName OrElse nm.NameName.StartsWith("_") OrElse nm.NameName.StartsWith("Print_") Then Continue For
                If Not (nm.SheetIndex = Index OrElse (nm.SheetIndex < 0 AndAlso own.IsMatch(f))) Then Continue For
                If w.B.X.GetAllNames.Any(Function(x) x.SheetIndex = w.Index AndAlso String.Equals(x.NameName, nm.NameName, StringComparison.OrdinalIgnoreCase)) Then Continue For
                Try
                    Dim nn As NP.IName = w.B.X.CreateName
                    nn.SheetIndex = w.Index
                    nn.NameName = nm.NameName
                    nn.RefersToFormula = own.Replace(f, "'" & w.Name.Replace("'", "''") & "'!")
                Catch ex As Exception
                End Try
            Next
        End Sub
        Private Shared Function UniqueName(ByVal b As Wb, ByVal name As String) As String
            If b.X.GetSheet(name) Is Nothing Then Return name
            Dim i As Integer = 2
            While b.X.GetSheet(name & " (" & i & ")") IsNot Nothing
                i += 1
            End While
            Return name & " (" & i & ")"
        End Function
        Public Function CopyBefore(ByVal sheet As ISheet) As ISheet Implements ISheet.CopyBefore
            Return CopyTo(sheet, False)
        End Function
        Public Function CopyAfter(ByVal sheet As ISheet) As ISheet Implements ISheet.CopyAfter
            Return CopyTo(sheet, True)
        End Function

        ' Evaluates a formula (culture form, "=" optional) in a scratch cell of this sheet.
        Public Function EvaluateValue(ByVal formula As String) As Object Implements ISheet.EvaluateValue
            Dim r As Integer = MaxRow, c As Integer = MaxCol
            Dim had As Boolean = S.GetRow(r) IsNot Nothing
            Dim cell As NP.ICell = GetCell(r, c, True)
            Try
                Dim f As String = formula.Trim
                If f.StartsWith("=") Then f = f.Substring(1)
                cell.SetCellFormula(ToInvariant(f, B.Culture))
                B.CellChanged(cell)
                Return Rng.ValueOf(cell, B.Evaluate(cell))
            Catch ex As Exception
                Return ValueError.Value
            Finally
                cell.SetBlank()
                B.CellChanged(cell)
                If had Then S.GetRow(r).RemoveCell(cell) Else S.RemoveRow(S.GetRow(r))
            End Try
        End Function

        Public Sub [Select]() Implements ISheet.Select
            Activate()
        End Sub
        Public Sub Activate() Implements ISheet.Activate
            B.X.SetActiveSheet(Index)
            B.X.SetSelectedTab(Index)
        End Sub

        Public ReadOnly Property Cells As IRange Implements IWorksheet.Cells
            Get
                Return New Rng(Me, 0, 0, MaxRow, MaxCol)
            End Get
        End Property
        Friend ReadOnly Property Cells(ByVal r As Integer, ByVal c As Integer) As Rng
            Get
                Return New Rng(Me, r, c, r, c)
            End Get
        End Property
        Public ReadOnly Property Range As IRange Implements IWorksheet.Range
            Get
                Return Cells
            End Get
        End Property
        ' From the first to the last row and column holding a cell.
        Public ReadOnly Property UsedRange As IRange Implements IWorksheet.UsedRange
            Get
                Dim lr As Integer = 0, lc As Integer = 0, fr As Integer = Integer.MaxValue, fc As Integer = Integer.MaxValue
                For Each row As NP.IRow In S
                    If row.LastCellNum > 0 Then
                        lr = Math.Max(lr, row.RowNum) : lc = Math.Max(lc, row.LastCellNum - 1)
                        fr = Math.Min(fr, row.RowNum) : fc = Math.Min(fc, Math.Max(0, CInt(row.FirstCellNum)))
                    End If
                Next
                If fr = Integer.MaxValue Then fr = 0 : fc = 0
                Return New Rng(Me, fr, fc, lr, lc)
            End Get
        End Property
        Public ReadOnly Property PageSetup As IPageSetup Implements IWorksheet.PageSetup
            Get
                Return New PageSetupImpl(Me)
            End Get
        End Property
        Public ReadOnly Property WindowInfo As IWorksheetWindowInfo Implements IWorksheet.WindowInfo
            Get
                Return Win
            End Get
        End Property
        Public ReadOnly Property Names As INames Implements IWorksheet.Names
            Get
                Return New NamesImpl(B, Index)
            End Get
        End Property
        Public Property ProtectContents As Boolean Implements IWorksheet.ProtectContents
            Get
                Return S.Protect
            End Get
            Set(ByVal value As Boolean)
                If value Then S.ProtectSheet("") Else S.ProtectSheet(Nothing)
            End Set
        End Property
    End Class

    Friend Class NamesImpl
        Implements INames
        Private ReadOnly B As Wb, Scope As Integer
        Friend Sub New(ByVal b As Wb, ByVal scope As Integer)
            Me.B = b : Me.Scope = scope
        End Sub
        Private Function All() As List(Of NameImpl)
            Dim l As New List(Of NameImpl)
            For Each nm As NP.IName In B.X.GetAllNames
                If Scope < 0 OrElse nm.SheetIndex = Scope Then l.Add(New NameImpl(B, nm))
            Next
            Return l
        End Function
        Public ReadOnly Property Count As Integer Implements INames.Count
            Get
                Return All.Count
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal index As Integer) As IName Implements INames.Item
            Get
                Return All()(index)
            End Get
        End Property
        Public Default ReadOnly Property Item(ByVal name As String) As IName Implements INames.Item
            Get
                Dim nm As NP.IName = B.FindName(name, Scope)
                Return If(nm Is Nothing, Nothing, New NameImpl(B, nm))
            End Get
        End Property
        ' Adds (or redefines) a name; "SHEET!name" or a worksheet's Names give it sheet scope.
        Public Function Add(ByVal name As String, ByVal refersTo As String) As IName Implements INames.Add
            Dim sc As Integer = Scope
            Dim p As Integer = name.LastIndexOf("!"c)
            If p > 0 Then sc = B.X.GetSheetIndex(name.Substring(0, p).Trim("'"c)) : name = name.Substring(p + 1)
            Dim nm As NP.IName = Nothing
            For Each x As NP.IName In B.X.GetAllNames
                If String.Equals(x.NameName, name, StringComparison.OrdinalIgnoreCase) AndAlso x.SheetIndex = sc Then nm = x
            Next
            If nm Is Nothing Then
                nm = B.X.CreateName
                If sc >= 0 Then nm.SheetIndex = sc
                nm.NameName = name
            End If
            Dim res As New NameImpl(B, nm)
            res.RefersTo = refersTo
            Return res
        End Function
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return All.GetEnumerator
        End Function
    End Class

    Friend Class NameImpl
        Implements IName
        Private ReadOnly B As Wb
        Friend ReadOnly Nm As NP.IName
        Friend Sub New(ByVal b As Wb, ByVal nm As NP.IName)
            Me.B = b : Me.Nm = nm
        End Sub
        Public ReadOnly Property Name As String Implements IName.Name
            Get
                Return Nm.NameName
            End Get
        End Property
        Public Property RefersTo As String Implements IName.RefersTo
            Get
                Return "=" & ToLocal(If(Nm.RefersToFormula, ""), B.Culture)
            End Get
            Set(ByVal value As String)
                Dim f As String = If(value, "")
                If f.StartsWith("=") Then
                    f = ToInvariant(f.Substring(1), B.Culture)
                Else
                    f = """" & f.Replace("""", """""") & """"
                End If
                Nm.RefersToFormula = f : B.Changed()
            End Set
        End Property
        Public ReadOnly Property RefersToRange As IRange Implements IName.RefersToRange
            Get
                Dim f As String = Nm.RefersToFormula
                If f Is Nothing OrElse f.Contains("#REF") Then Return Nothing
                Dim home As Ws = If(Nm.SheetIndex >= 0, B.Sheet(B.X.GetSheetAt(Nm.SheetIndex)), Nothing)
                Try
                    Return B.Resolve(f, home)
                Catch ex As Exception
                    Return Nothing
                End Try
            End Get
        End Property
        ''' <summary>
        ''' Visible always reads True and a set is ignored in this stub, unlike SpreadsheetGear,
        ''' where setting it to False hides the defined name.
        ''' </summary>
        Public Property Visible As Boolean Implements IName.Visible
            Get
                Return True
            End Get
            Set(ByVal value As Boolean)
            End Set
        End Property
        Public Sub Delete() Implements IName.Delete
            B.X.RemoveName(Nm) : B.Changed()
        End Sub
    End Class

    ' Page setup kept in the file: print area as the Print_Area name, NPOI's print setup, margins, header/footer.
    Friend Class PageSetupImpl
        Implements IPageSetup
        Private ReadOnly W As Ws
        Friend Sub New(ByVal w As Ws)
            Me.W = w
        End Sub
        Private ReadOnly Property P As NP.IPrintSetup
            Get
                Return W.S.PrintSetup
            End Get
        End Property
        Public Property PrintArea As String Implements IPageSetup.PrintArea
            Get
                Dim a As String = W.B.X.GetPrintArea(W.Index)
                If a Is Nothing Then Return ""
                Dim p As Integer = a.LastIndexOf("!"c)
                Return If(p >= 0, a.Substring(p + 1), a)
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then
                    W.B.X.RemovePrintArea(W.Index)
                Else
                    Dim r As Rng = W.B.Resolve(value, W)
                    W.B.X.SetPrintArea(W.Index, r.C1, r.C2, r.R1, r.R2)
                End If
                W.B.Changed()
            End Set
        End Property
        Public Property PrintTitleRows As String Implements IPageSetup.PrintTitleRows
            Get
                Dim a As NPOI.SS.Util.CellRangeAddress = W.S.RepeatingRows
                Return If(a Is Nothing, "", "$" & (a.FirstRow + 1) & ":$" & (a.LastRow + 1))
            End Get
            Set(ByVal value As String)
                If String.IsNullOrEmpty(value) Then
                    W.S.RepeatingRows = Nothing
                Else
                    Dim r As Rng = W.B.Resolve(value, W)
                    W.S.RepeatingRows = New NPOI.SS.Util.CellRangeAddress(r.R1, r.R2, -1, -1)
                End If
            End Set
        End Property
        Public Property Orientation As PageOrientation Implements IPageSetup.Orientation
            Get
                Return If(P.Landscape, PageOrientation.Landscape, PageOrientation.Portrait)
            End Get
            Set(ByVal value As PageOrientation)
                P.Landscape = (value = PageOrientation.Landscape) : W.B.Changed()
            End Set
        End Property
        ' Margins in points, as the code gives them; NPOI keeps inches.
        Private Property Margin(ByVal m As NP.MarginType) As Double
            Get
                Return W.S.GetMargin(m) * 72
            End Get
            Set(ByVal value As Double)
                W.S.SetMargin(m, value / 72) : W.B.Changed()
            End Set
        End Property
        Public Property LeftMargin As Double Implements IPageSetup.LeftMargin
            Get
                Return Margin(NP.MarginType.LeftMargin)
            End Get
            Set(ByVal value As Double)
                Margin(NP.MarginType.LeftMargin) = value
            End Set
        End Property
        Public Property RightMargin As Double Implements IPageSetup.RightMargin
            Get
                Return Margin(NP.MarginType.RightMargin)
            End Get
            Set(ByVal value As Double)
                Margin(NP.MarginType.RightMargin) = value
            End Set
        End Property
        Public Property TopMargin As Double Implements IPageSetup.TopMargin
            Get
                Return Margin(NP.MarginType.TopMargin)
            End Get
            Set(ByVal value As Double)
                Margin(NP.MarginType.TopMargin) = value
            End Set
        End Property
        Public Property BottomMargin As Double Implements IPageSetup.BottomMargin
            Get
                Return Margin(NP.MarginType.BottomMargin)
            End Get
            Set(ByVal value As Double)
                Margin(NP.MarginType.BottomMargin) = value
            End Set
        End Property
        Public Property HeaderMargin As Double Implements IPageSetup.HeaderMargin
            Get
                Return Margin(NP.MarginType.HeaderMargin)
            End Get
            Set(ByVal value As Double)
                Margin(NP.MarginType.HeaderMargin) = value
            End Set
        End Property
        Public Property FooterMargin As Double Implements IPageSetup.FooterMargin
            Get
                Return Margin(NP.MarginType.FooterMargin)
            End Get
            Set(ByVal value As Double)
                Margin(NP.MarginType.FooterMargin) = value
            End Set
        End Property
        Public Property FitToPages As Boolean Implements IPageSetup.FitToPages
            Get
                Return W.S.FitToPage
            End Get
            Set(ByVal value As Boolean)
                W.S.FitToPage = value : W.B.Changed()
            End Set
        End Property
        Public Property FitToPagesWide As Integer Implements IPageSetup.FitToPagesWide
            Get
                Return P.FitWidth
            End Get
            Set(ByVal value As Integer)
                P.FitWidth = CShort(value) : W.S.FitToPage = True : W.B.Changed()
            End Set
        End Property
        Public Property FitToPagesTall As Integer Implements IPageSetup.FitToPagesTall
            Get
                Return P.FitHeight
            End Get
            Set(ByVal value As Integer)
                P.FitHeight = CShort(value) : W.S.FitToPage = True : W.B.Changed()
            End Set
        End Property
        Public Property Zoom As Integer Implements IPageSetup.Zoom
            Get
                Return P.Scale
            End Get
            Set(ByVal value As Integer)
                P.Scale = CShort(value) : W.S.FitToPage = False : W.B.Changed()
            End Set
        End Property
        Public Property LeftHeader As String Implements IPageSetup.LeftHeader
            Get
                Return W.S.Header.Left
            End Get
            Set(ByVal value As String)
                W.S.Header.Left = value : W.B.Changed()
            End Set
        End Property
        Public Property CenterHeader As String Implements IPageSetup.CenterHeader
            Get
                Return W.S.Header.Center
            End Get
            Set(ByVal value As String)
                W.S.Header.Center = value : W.B.Changed()
            End Set
        End Property
        Public Property RightHeader As String Implements IPageSetup.RightHeader
            Get
                Return W.S.Header.Right
            End Get
            Set(ByVal value As String)
                W.S.Header.Right = value : W.B.Changed()
            End Set
        End Property
        Public Property LeftFooter As String Implements IPageSetup.LeftFooter
            Get
                Return W.S.Footer.Left
            End Get
            Set(ByVal value As String)
                W.S.Footer.Left = value : W.B.Changed()
            End Set
        End Property
        Public Property CenterFooter As String Implements IPageSetup.CenterFooter
            Get
                Return W.S.Footer.Center
            End Get
            Set(ByVal value As String)
                W.S.Footer.Center = value : W.B.Changed()
            End Set
        End Property
        Public Property RightFooter As String Implements IPageSetup.RightFooter
            Get
                Return W.S.Footer.Right
            End Get
            Set(ByVal value As String)
                W.S.Footer.Right = value : W.B.Changed()
            End Set
        End Property
    End Class

    ' The window state of a sheet (selection, zoom, frozen panes) that the view shows.
    Friend Class WindowInfoImpl
        Implements IWorksheetWindowInfo
        Private ReadOnly W As Ws
        Friend Active As Rng, Selection As Rng
        Friend Outline As Boolean = True, Gridlines As Boolean = True
        Friend TopRow, LeftCol As Integer
        Friend Sub New(ByVal w As Ws)
            Me.W = w
            Active = New Rng(w, 0, 0, 0, 0) : Selection = Active
        End Sub
        Public Property ActiveCell As IRange Implements IWorksheetWindowInfo.ActiveCell
            Get
                Return Active
            End Get
            Set(ByVal value As IRange)
                Active = CType(value, Rng).TopLeft
            End Set
        End Property
        Public Property RangeSelection As IRange Implements IWorksheetWindowInfo.RangeSelection
            Get
                Return Selection
            End Get
            Set(ByVal value As IRange)
                Selection = CType(value, Rng) : Active = Selection.TopLeft
            End Set
        End Property
        Public Property Zoom As Integer Implements IWorksheetWindowInfo.Zoom
            Get
                Return ZoomValue
            End Get
            Set(ByVal value As Integer)
                ZoomValue = Math.Max(10, Math.Min(400, value))
                W.S.SetZoom(ZoomValue, 100)
            End Set
        End Property
        Friend ZoomValue As Integer = 100
        Public Property DisplayOutline As Boolean Implements IWorksheetWindowInfo.DisplayOutline
            Get
                Return Outline
            End Get
            Set(ByVal value As Boolean)
                Outline = value
            End Set
        End Property
        Public Property DisplayGridlines As Boolean Implements IWorksheetWindowInfo.DisplayGridlines
            Get
                Return W.S.DisplayGridlines
            End Get
            Set(ByVal value As Boolean)
                W.S.DisplayGridlines = value
            End Set
        End Property
        Friend SplitR, SplitC As Integer
        Public Property FreezePanes As Boolean Implements IWorksheetWindowInfo.FreezePanes
            Get
                Return W.S.PaneInformation IsNot Nothing AndAlso W.S.PaneInformation.IsFreezePane
            End Get
            Set(ByVal value As Boolean)
                If value Then
                    W.S.CreateFreezePane(If(SplitC > 0, SplitC, Active.C1), If(SplitR > 0, SplitR, Active.R1))
                Else
                    W.S.CreateFreezePane(0, 0)
                End If
                W.B.Changed()
            End Set
        End Property
        Public Property ScrollRow As Integer Implements IWorksheetWindowInfo.ScrollRow
            Get
                Return TopRow
            End Get
            Set(ByVal value As Integer)
                TopRow = value
            End Set
        End Property
        Public Property ScrollColumn As Integer Implements IWorksheetWindowInfo.ScrollColumn
            Get
                Return LeftCol
            End Get
            Set(ByVal value As Integer)
                LeftCol = value
            End Set
        End Property
        Public Property SplitRows As Integer Implements IWorksheetWindowInfo.SplitRows
            Get
                Return SplitR
            End Get
            Set(ByVal value As Integer)
                SplitR = value
            End Set
        End Property
        Public Property SplitColumns As Integer Implements IWorksheetWindowInfo.SplitColumns
            Get
                Return SplitC
            End Get
            Set(ByVal value As Integer)
                SplitC = value
            End Set
        End Property
    End Class

End Namespace
