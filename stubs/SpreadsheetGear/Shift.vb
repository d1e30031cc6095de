' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' inserting and deleting rows, columns and cell blocks with formulas and names following, copying
' cells between sheets and workbooks, and sorting. Whole rows are handed on to NPOI's ShiftRows.
Imports NP = NPOI.SS.UserModel
Imports NPOI.SS.Util
Namespace SpreadsheetGear

    ''' <summary>
    ''' Moves, copies and sorts cells on NPOI sheets by first taking each affected cell aside as a
    ''' Snap (value, formula, style, note), removing the originals, then writing the Snaps back at
    ''' their new positions. InsertRows and DeleteRows hand the work to NPOI's ShiftRows when there
    ''' are rows below the edit point. Otherwise, and after ShiftBand's own cell moves, they call
    ''' FixRefs, which passes every formula cell of the workbook and every defined name through
    ''' ShiftRefs. CopyCells repeats the source Snaps once per tile of the destination, shifting
    ''' relative references by each tile's offset. SortCells groups the Snaps into one record per
    ''' row or column, orders the record indexes with the original index breaking ties, and rewrites
    ''' each record at its new place.
    ''' </summary>
    Friend Module Shifter

        ' One cell taken aside: what it holds and its style.
        Friend Class Snap
            Friend R, C As Integer
            Friend Kind As NP.CellType
            Friend Num As Double, Str As String, Bool As Boolean, Err As Byte
            Friend Formula As String
            Friend Val As Object
            Friend Style As NP.ICellStyle
            Friend Note As String
            Friend Sub New(ByVal rg As Rng, ByVal cell As NP.ICell, ByVal withValue As Boolean)
                R = cell.RowIndex : C = cell.ColumnIndex : Kind = cell.CellType : Style = cell.CellStyle
                Select Case Kind
                    Case NP.CellType.Numeric : Num = cell.NumericCellValue
                    Case NP.CellType.String : Str = cell.StringCellValue
                    Case NP.CellType.Boolean : Bool = cell.BooleanCellValue
                    Case NP.CellType.Error : Err = cell.ErrorCellValue
                    Case NP.CellType.Formula : Formula = cell.CellFormula
                End Select
                If cell.CellComment IsNot Nothing Then Note = cell.CellComment.String.String
                If withValue Then Val = rg.CellValue(cell)
            End Sub
            ' Writes the contents to cell; formulas moved by dr, dc (relative references).
            Friend Sub Put(ByVal rg As Rng, ByVal cell As NP.ICell, ByVal dr As Integer, ByVal dc As Integer, ByVal asValue As Boolean)
                If asValue AndAlso Kind = NP.CellType.Formula Then rg.SetValue(cell, Val) : Return
                Select Case Kind
                    Case NP.CellType.Numeric : cell.SetCellValue(Num)
                    Case NP.CellType.String : cell.SetCellValue(Str)
                    Case NP.CellType.Boolean : cell.SetCellValue(Bool)
                    Case NP.CellType.Error : cell.SetCellErrorValue(Err)
                    Case NP.CellType.Formula
                        Try
                            cell.SetCellFormula(Rebase(Formula, dr, dc))
                        Catch ex As Exception
                            rg.SetValue(cell, Val)
                        End Try
                    Case Else : cell.SetBlank()
                End Select
            End Sub
        End Class

        ' Whole rows: NPOI moves the rows below with formulas, names and merged areas; the new rows
        ' take the format of the row above.
        Friend Sub InsertRows(ByVal w As Ws, ByVal at As Integer, ByVal n As Integer)
            Dim s As NP.ISheet = w.S
            If at <= s.LastRowNum AndAlso s.PhysicalNumberOfRows > 0 Then s.ShiftRows(at, s.LastRowNum, n, True, False) Else FixRefs(w, True, at, n, 0, w.MaxCol)
            Dim above As NP.IRow = If(at > 0, s.GetRow(at - 1), Nothing)
            If above Is Nothing Then Return
            For r As Integer = at To at + n - 1
                Dim row As NP.IRow = If(s.GetRow(r), s.CreateRow(r))
                If above.RowStyle IsNot Nothing Then row.RowStyle = above.RowStyle
                row.Height = above.Height
                For Each c As NP.ICell In above.Cells
                    row.CreateCell(c.ColumnIndex).CellStyle = c.CellStyle
                Next
            Next
        End Sub

        Friend Sub DeleteRows(ByVal w As Ws, ByVal at As Integer, ByVal n As Integer)
            Dim s As NP.ISheet = w.S
            For i As Integer = s.NumMergedRegions - 1 To 0 Step -1
                Dim m As CellRangeAddress = s.GetMergedRegion(i)
                If m.FirstRow >= at AndAlso m.LastRow < at + n Then s.RemoveMergedRegion(i)
            Next
            For r As Integer = at To Math.Min(at + n - 1, s.LastRowNum)
                Dim row As NP.IRow = s.GetRow(r)
                If row IsNot Nothing Then s.RemoveRow(row)
            Next
            If at + n <= s.LastRowNum Then
                s.ShiftRows(at + n, s.LastRowNum, -n, True, False)
            Else
                ' Nothing below moves; references into the deleted rows still become #REF!.
                FixRefs(w, True, at, -n, 0, w.MaxCol)
            End If
        End Sub

        ' Moves the cells of band b1..b2 (columns for a row shift, rows for a column shift) from
        ' position "at" on by n (n < 0 deletes -n first), then follows in formulas and names.
        Friend Sub ShiftBand(ByVal w As Ws, ByVal rowsAxis As Boolean, ByVal at As Integer, ByVal n As Integer, ByVal b1 As Integer, ByVal b2 As Integer)
            Dim s As NP.ISheet = w.S
            Dim cells As New List(Of NP.ICell)
            For Each row As NP.IRow In s
                If Not rowsAxis AndAlso (row.RowNum < b1 OrElse row.RowNum > b2) Then Continue For
                For Each c As NP.ICell In row.Cells
                    Dim along As Integer = If(rowsAxis, c.RowIndex, c.ColumnIndex), across As Integer = If(rowsAxis, c.ColumnIndex, c.RowIndex)
                    If along >= at AndAlso across >= b1 AndAlso across <= b2 Then cells.Add(c)
                Next
            Next
            Dim key As Func(Of NP.ICell, Integer) = Function(c) If(rowsAxis, c.RowIndex, c.ColumnIndex)
            Dim moves As New List(Of Snap)
            For Each c As NP.ICell In cells
                If n < 0 AndAlso key(c) < at - n Then
                    c.Row.RemoveCell(c)
                Else
                    moves.Add(New Snap(Nothing, c, False))
                    c.Row.RemoveCell(c)
                End If
            Next
            For Each m As Snap In moves
                Dim r As Integer = m.R + If(rowsAxis, n, 0), c As Integer = m.C + If(rowsAxis, 0, n)
                If r > w.MaxRow OrElse c > w.MaxCol Then Continue For
                Dim cell As NP.ICell = w.GetCell(r, c, True)
                cell.CellStyle = m.Style
                Select Case m.Kind
                    Case NP.CellType.Numeric : cell.SetCellValue(m.Num)
                    Case NP.CellType.String : cell.SetCellValue(m.Str)
                    Case NP.CellType.Boolean : cell.SetCellValue(m.Bool)
                    Case NP.CellType.Error : cell.SetCellErrorValue(m.Err)
                    Case NP.CellType.Formula
                        Try
                            cell.SetCellFormula(m.Formula)
                        Catch ex As Exception
                        End Try
                End Select
            Next
            If Not rowsAxis AndAlso b1 = 0 AndAlso b2 = w.MaxRow Then
                ' Whole columns: widths and hiding move along.
                Dim last As Integer = 0
                For Each row As NP.IRow In s
                    last = Math.Max(last, row.LastCellNum)
                Next
                last = Math.Max(last, at) + Math.Abs(n) + 1
                If n > 0 Then
                    For c As Integer = last To at + n Step -1
                        s.SetColumnWidth(c, s.GetColumnWidth(c - n)) : s.SetColumnHidden(c, s.IsColumnHidden(c - n))
                    Next
                Else
                    For c As Integer = at To last
                        s.SetColumnWidth(c, s.GetColumnWidth(c - n)) : s.SetColumnHidden(c, s.IsColumnHidden(c - n))
                    Next
                End If
            End If
            For i As Integer = s.NumMergedRegions - 1 To 0 Step -1
                Dim m As CellRangeAddress = s.GetMergedRegion(i)
                Dim x1 As Integer = If(rowsAxis, m.FirstRow, m.FirstColumn), x2 As Integer = If(rowsAxis, m.LastRow, m.LastColumn)
                Dim y1 As Integer = If(rowsAxis, m.FirstColumn, m.FirstRow), y2 As Integer = If(rowsAxis, m.LastColumn, m.LastRow)
                If y1 < b1 OrElse y2 > b2 OrElse x2 < at Then Continue For
                s.RemoveMergedRegion(i)
                If n < 0 AndAlso x1 < at - n Then Continue For
                If x1 >= at Then
                    If rowsAxis Then
                        s.AddMergedRegion(New CellRangeAddress(x1 + n, x2 + n, y1, y2))
                    Else
                        s.AddMergedRegion(New CellRangeAddress(y1, y2, x1 + n, x2 + n))
                    End If
                End If
            Next
            FixRefs(w, rowsAxis, at, n, b1, b2)
        End Sub

        ' Follows a shift in every formula of the workbook and in its names.
        Friend Sub FixRefs(ByVal w As Ws, ByVal rowsAxis As Boolean, ByVal at As Integer, ByVal n As Integer, ByVal b1 As Integer, ByVal b2 As Integer)
            Dim x As NP.IWorkbook = w.B.X
            For i As Integer = 0 To x.NumberOfSheets - 1
                Dim sh As NP.ISheet = x.GetSheetAt(i)
                For Each row As NP.IRow In sh
                    For Each c As NP.ICell In row.Cells
                        If c.CellType <> NP.CellType.Formula Then Continue For
                        Dim f As String = c.CellFormula
                        Dim g As String = ShiftRefs(f, rowsAxis, at, n, b1, b2, w.Name, sh Is w.S)
                        If g <> f Then
                            Try
                                c.SetCellFormula(g)
                            Catch ex As Exception
                                c.SetCellErrorValue(NP.FormulaError.REF.Code)
                            End Try
                        End If
                    Next
                Next
            Next
            For Each nm As NP.IName In x.GetAllNames
                Dim f As String = nm.RefersToFormula
                If f Is Nothing Then Continue For
                Dim g As String = ShiftRefs(f, rowsAxis, at, n, b1, b2, w.Name, nm.SheetIndex = w.Index)
                If g <> f Then
                    Try
                        nm.RefersToFormula = g
                    Catch ex As Exception
                    End Try
                End If
            Next
            w.B.Changed()
        End Sub

        ' Copies the source block onto the destination (tiled when the destination is a multiple of
        ' it), across sheets and workbooks; relative references move with the cells.
        Friend Sub CopyCells(ByVal src As Rng, ByVal dst As Rng, ByVal pt As PasteType, ByVal skipBlanks As Boolean)
            Dim snaps As New List(Of Snap)
            For Each c As NP.ICell In src.CellList(False)
                snaps.Add(New Snap(src, c, True))
            Next
            Dim th As Integer = src.RowCount, tw As Integer = src.ColumnCount
            Dim ny As Integer = If(dst.RowCount > th AndAlso dst.RowCount Mod th = 0, dst.RowCount \ th, 1)
            Dim nx As Integer = If(dst.ColumnCount > tw AndAlso dst.ColumnCount Mod tw = 0, dst.ColumnCount \ tw, 1)
            Dim same As Boolean = src.B Is dst.B
            Dim srcMerges As List(Of CellRangeAddress) = src.Regions
            For ty As Integer = 0 To ny - 1
                For tx As Integer = 0 To nx - 1
                    Dim dr As Integer = dst.R1 + ty * th - src.R1, dc As Integer = dst.C1 + tx * tw - src.C1
                    Dim target As New Rng(dst.W, src.R1 + dr, src.C1 + dc, Math.Min(src.R2 + dr, dst.W.MaxRow), Math.Min(src.C2 + dc, dst.W.MaxCol))
                    If Not skipBlanks AndAlso pt <> PasteType.Formats Then
                        For Each c As NP.ICell In target.CellList(False)
                            If pt = PasteType.All Then c.Row.RemoveCell(c) Else c.SetBlank()
                        Next
                    End If
                    If pt = PasteType.All Then target.UnMerge()
                    For Each sn As Snap In snaps
                        If sn.R + dr > dst.W.MaxRow OrElse sn.C + dc > dst.W.MaxCol Then Continue For
                        If skipBlanks AndAlso sn.Kind = NP.CellType.Blank Then Continue For
                        Dim cell As NP.ICell = dst.W.GetCell(sn.R + dr, sn.C + dc, True)
                        If pt = PasteType.All OrElse pt = PasteType.Formats Then
                            cell.CellStyle = If(same, sn.Style, Carry.ForeignStyle(src.B, sn.Style, dst.B))
                        End If
                        If pt <> PasteType.Formats Then sn.Put(dst, cell, dr, dc, pt = PasteType.Values)
                        If pt = PasteType.All AndAlso sn.Note IsNot Nothing Then Call New Rng(dst.W, sn.R + dr, sn.C + dc, sn.R + dr, sn.C + dc).AddComment(sn.Note)
                    Next
                    If pt = PasteType.All Then
                        For Each m As CellRangeAddress In srcMerges
                            If m.FirstRow >= src.R1 AndAlso m.LastRow <= src.R2 AndAlso m.FirstColumn >= src.C1 AndAlso m.LastColumn <= src.C2 AndAlso m.LastRow + dr <= dst.W.MaxRow AndAlso m.LastColumn + dc <= dst.W.MaxCol Then
                                dst.W.S.AddMergedRegion(New CellRangeAddress(m.FirstRow + dr, m.LastRow + dr, m.FirstColumn + dc, m.LastColumn + dc))
                            End If
                        Next
                        If src.IsEntireRows Then
                            For r As Integer = src.R1 To Math.Min(src.R2, src.W.S.LastRowNum)
                                Dim sr As NP.IRow = src.W.S.GetRow(r)
                                If sr Is Nothing OrElse r + dr > dst.W.MaxRow Then Continue For
                                Dim d As NP.IRow = If(dst.W.S.GetRow(r + dr), dst.W.S.CreateRow(r + dr))
                                d.Height = sr.Height : d.ZeroHeight = sr.ZeroHeight
                            Next
                        End If
                        If src.IsEntireColumns Then
                            For c As Integer = src.C1 To Math.Min(src.C2, 255)
                                If c + dc <= dst.W.MaxCol Then dst.W.S.SetColumnWidth(c + dc, src.W.S.GetColumnWidth(c))
                            Next
                        End If
                    End If
                Next
            Next
            dst.B.Changed()
        End Sub

        ' Sorts the rows (or columns) of the block by the keys (offsets inside the block); blanks last.
        Friend Sub SortCells(ByVal rg As Rng, ByVal byColumns As Boolean, ByVal matchCase As Boolean, ByVal keys() As SortKey)
            Dim lastR As Integer = Math.Min(rg.R2, Math.Max(rg.W.S.LastRowNum, rg.R1))
            Dim n As Integer = If(byColumns, rg.C2 - rg.C1 + 1, lastR - rg.R1 + 1)
            Dim recs(n - 1) As List(Of Snap)
            For i As Integer = 0 To n - 1 : recs(i) = New List(Of Snap) : Next
            Dim lim As New Rng(rg.W, rg.R1, rg.C1, lastR, rg.C2)
            For Each c As NP.ICell In lim.CellList(False)
                recs(If(byColumns, c.ColumnIndex - rg.C1, c.RowIndex - rg.R1)).Add(New Snap(rg, c, True))
            Next
            Dim keyOf = Function(rec As List(Of Snap), k As SortKey) As Object
                            Dim pos As Integer = If(byColumns, rg.R1, rg.C1) + k.Key
                            Dim sn As Snap = rec.Find(Function(s) If(byColumns, s.R, s.C) = pos)
                            If sn Is Nothing Then Return Nothing
                            Dim v As Object = sn.Val
                            If TypeOf v Is String AndAlso k.DataOption = SortDataOption.TextAsNumbers Then
                                Dim d As Double
                                If Double.TryParse(CStr(v), Globalization.NumberStyles.Float, rg.Ci, d) Then Return d
                            End If
                            If TypeOf v Is String AndAlso CStr(v) = "" Then Return Nothing
                            Return v
                        End Function
            Dim rank = Function(v As Object) As Integer
                           If TypeOf v Is Double Then Return 0
                           If TypeOf v Is String Then Return 1
                           If TypeOf v Is Boolean Then Return 2
                           Return 3
                       End Function
            Dim idx As New List(Of Integer)(Enumerable.Range(0, n))
            idx.Sort(Function(a, b)
                         For Each k As SortKey In keys
                             If k Is Nothing Then Continue For
                             Dim va As Object = keyOf(recs(a), k), vb As Object = keyOf(recs(b), k)
                             If va Is Nothing OrElse vb Is Nothing Then
                                 If va Is Nothing AndAlso vb Is Nothing Then Continue For
                                 Return If(va Is Nothing, 1, -1)
                             End If
                             Dim res As Integer = rank(va).CompareTo(rank(vb))
                             If res = 0 Then
                                 If TypeOf va Is Double Then
                                     res = CDbl(va).CompareTo(CDbl(vb))
                                 ElseIf TypeOf va Is String Then
                                     res = String.Compare(CStr(va), CStr(vb), rg.Ci, If(matchCase, Globalization.CompareOptions.None, Globalization.CompareOptions.IgnoreCase))
                                 ElseIf TypeOf va Is Boolean Then
                                     res = CBool(va).CompareTo(CBool(vb)) * -1
                                 End If
                             End If
                             If k.Order = SortOrder.Descending Then res = -res
                             If res <> 0 Then Return res
                         Next
                         Return a.CompareTo(b)
                     End Function)
            For Each c As NP.ICell In lim.CellList(False)
                c.Row.RemoveCell(c)
            Next
            For i As Integer = 0 To n - 1
                Dim from As Integer = idx(i)
                For Each sn As Snap In recs(from)
                    Dim dr As Integer = If(byColumns, 0, i - from), dc As Integer = If(byColumns, i - from, 0)
                    Dim cell As NP.ICell = rg.W.GetCell(sn.R + dr, sn.C + dc, True)
                    cell.CellStyle = sn.Style
                    sn.Put(rg, cell, dr, dc, False)
                Next
            Next
        End Sub

    End Module

End Namespace
