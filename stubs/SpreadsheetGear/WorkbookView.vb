' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' the WorkbookView control. It holds a workbook set (the workbook work is handed on to NPOI through
' the engine classes), shows the active sheet as a grid (drawn by ViewPaint), lets the user select,
' type into and edit cells, scroll and zoom, copy and paste through the clipboard and undo.
Imports System.Globalization
Imports System.IO
Imports NP = NPOI.SS.UserModel
Imports NPOI.SS.Util
Namespace SpreadsheetGear.Windows.Forms

    Public Class CellBeginEditEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
        Public ReadOnly Property ActiveCell As IRange
        Friend Sub New(ByVal cell As IRange)
            ActiveCell = cell
        End Sub
    End Class

    ' Cancel (or CancelEdit in the handler) drops the entry and leaves the cell as it was.
    Public Class CellEndEditEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
        Public Property Entry As String
        Public ReadOnly Property ActiveCell As IRange
        Friend Sub New(ByVal cell As IRange, ByVal entry As String)
            ActiveCell = cell : Me.Entry = entry
        End Sub
    End Class

    Public Class RangeChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Range As IRange
        Friend Sub New(ByVal r As IRange)
            Range = r
        End Sub
    End Class

    Public Class RangeSelectionChangedEventArgs
        Inherits EventArgs
        Public ReadOnly Property RangeSelection As IRange
        Friend Sub New(ByVal r As IRange)
            RangeSelection = r
        End Sub
    End Class

    ' One user command of the view, kept for undo: the cells of the areas it changed as they were.
    Friend Class ViewStep
        Friend ReadOnly Areas As New List(Of Rng), Snaps As New List(Of List(Of Shifter.Snap)), Merges As New List(Of List(Of CellRangeAddress))
        Friend ReadOnly At As Integer = Ws.Moves
        Friend Sub Take(ByVal r As Rng)
            Dim l As New List(Of Shifter.Snap)
            For Each c As NP.ICell In r.CellList(False)
                l.Add(New Shifter.Snap(r, c, False))
            Next
            Areas.Add(r) : Snaps.Add(l) : Merges.Add(r.Regions.Select(Function(m) m.Copy).ToList)
        End Sub
        ' The same areas as they are now, to go back to after this step is restored.
        Friend Function Again() As ViewStep
            Dim st As New ViewStep
            Areas.ForEach(Sub(r) st.Take(r))
            Return st
        End Function
        Friend Sub Restore()
            For i As Integer = Areas.Count - 1 To 0 Step -1
                Dim r As Rng = Areas(i)
                r.UnMerge()
                For Each c As NP.ICell In r.CellList(False)
                    c.Row.RemoveCell(c)
                Next
                For Each sn As Shifter.Snap In Snaps(i)
                    Dim c As NP.ICell = r.W.GetCell(sn.R, sn.C, True)
                    c.CellStyle = sn.Style
                    sn.Put(r, c, 0, 0, False)
                    If sn.Note IsNot Nothing Then r.W.Cells(sn.R, sn.C).AddComment(sn.Note)
                Next
                For Each m As CellRangeAddress In Merges(i)
                    r.W.S.AddMergedRegion(m)
                Next
                r.B.Changed()
            Next
        End Sub
    End Class

    ' Undo and redo of the view's own edits (typing, clearing, cutting and pasting).
    Public Class CommandManager
        Friend ReadOnly Steps As New List(Of ViewStep), Redos As New List(Of ViewStep)
        Friend View As WorkbookView
        Public ReadOnly Property CanUndo As Boolean
            Get
                Return Live(Steps)
            End Get
        End Property
        ' Drops the steps whose sheet the view no longer holds or whose rows or columns moved since
        ' (their cells are elsewhere now); True while one is left.
        Private Function Live(ByVal l As List(Of ViewStep)) As Boolean
            l.RemoveAll(Function(s) Not View.Holds(s.Areas(0).B) OrElse s.Areas.Any(Function(r) r.W.Moved > s.At))
            Return l.Count > 0
        End Function
        Public Sub Undo()
            If CanUndo Then Turn(Steps, Redos)
        End Sub
        ' Restores the last step of one list and keeps the areas as they were on the other.
        Private Sub Turn(ByVal from As List(Of ViewStep), ByVal onto As List(Of ViewStep))
            Dim s As ViewStep = from(from.Count - 1)
            from.RemoveAt(from.Count - 1)
            onto.Add(s.Again)
            View.Undone(s)
        End Sub
        Public ReadOnly Property CanRedo As Boolean
            Get
                Return Live(Redos)
            End Get
        End Property
        Public Sub Redo()
            If CanRedo Then Turn(Redos, Steps)
        End Sub
    End Class

    Public Class WorkbookView
        Inherits Control
        Private WSet As WbSet
        Private ReadOnly Commands As New CommandManager
        Private UpdateDepth As Integer
        Private ReadOnly VBar As New VScrollBar With {.TabStop = False}, HBar As New HScrollBar With {.TabStop = False}
        Private ReadOnly Editor As New EditBox With {.BorderStyle = BorderStyle.None, .Visible = False, .TabStop = False}
        Private EditCell As Rng, EditTyped, EditDropped, Ending, Syncing As Boolean
        Private Rows, Cols As New ViewAxis
        Private CornerR, CornerC, Dragging As Integer
        Private CutFrom As Rng, CutKey As String
        Private TabEnds As New List(Of Integer)
        Private Const HeadW As Integer = 44, HeadH As Integer = 20

        Public Event CellBeginEdit(ByVal sender As Object, ByVal e As CellBeginEditEventArgs)
        Public Event CellEndEdit(ByVal sender As Object, ByVal e As CellEndEditEventArgs)
        Public Event RangeChanged(ByVal sender As Object, ByVal e As RangeChangedEventArgs)
        Public Event RangeSelectionChanged(ByVal sender As Object, ByVal e As RangeSelectionChangedEventArgs)
        ' For the formula bar: the active cell's address and entry (or the editor's text).
        Friend Event Showing(ByVal address As String, ByVal entry As String)

        ' The cell editor: Tab, Enter and Escape come to it instead of the form.
        Private Class EditBox
            Inherits TextBox
            Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
                Return (keyData And Keys.KeyCode) = Keys.Tab OrElse (keyData And Keys.KeyCode) = Keys.Enter OrElse (keyData And Keys.KeyCode) = Keys.Escape OrElse MyBase.IsInputKey(keyData)
            End Function
        End Class

        ' A new view holds a set with one empty workbook.
        Public Sub New()
            WSet = New WbSet(CultureInfo.CurrentCulture)
            WSet.Books.Add()
            Commands.View = Me
            SetStyle(ControlStyles.Selectable Or ControlStyles.UserPaint Or ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
            Controls.Add(VBar) : Controls.Add(HBar) : Controls.Add(Editor)
            AddHandler VBar.Scroll, Sub(s, e) Scrolled(True, e.NewValue)
            AddHandler HBar.Scroll, Sub(s, e) Scrolled(False, e.NewValue)
            AddHandler Editor.KeyDown, AddressOf EditorKeyDown
            ' The view's own menu, which a program may replace and put back.
            ContextMenuStrip = New ContextMenuStrip
            ContextMenuStrip.Items.Add("Iškirpti", Nothing, Sub() Cut())
            ContextMenuStrip.Items.Add("Kopijuoti", Nothing, Sub() Copy())
            ContextMenuStrip.Items.Add("Įklijuoti", Nothing, Sub() Paste())
            ContextMenuStrip.Items.Add("Išvalyti", Nothing, Sub() ClearSelection())
            AddHandler Editor.TextChanged, AddressOf EditorChanged
            AddHandler Editor.LostFocus, Sub(s, e) If EditCell IsNot Nothing AndAlso Not Ending AndAlso Not Editor.Focused Then Commit(0, 0)
        End Sub

        ' The designer keeps the set's culture here (e.g. "lt-LT").
        <ComponentModel.DefaultValue("")>
        Public Property WorkbookSetState As String
            Get
                Return WSet.Culture.Name
            End Get
            Set(ByVal value As String)
                Try
                    If Not String.IsNullOrEmpty(value) Then WSet.Culture = New CultureInfo(value.Trim)
                Catch ex As CultureNotFoundException
                End Try
            End Set
        End Property

        <ComponentModel.Browsable(False)>
        Public ReadOnly Property ActiveWorkbookSet As IWorkbookSet
            Get
                Return WSet
            End Get
        End Property
        <ComponentModel.Browsable(False)>
        Public Property ActiveWorkbook As IWorkbook
            Get
                Return WSet.Active
            End Get
            Set(ByVal value As IWorkbook)
                CancelEdit()
                Dim b As Wb = CType(value, Wb)
                WSet = b.Owner : WSet.Active = b
                Repaint()
            End Set
        End Property
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property ActiveWorksheet As IWorksheet
            Get
                Return If(WSet.Active Is Nothing, Nothing, WSet.Active.ActiveWorksheet)
            End Get
        End Property
        ''' <summary>
        ''' In this stub, ActiveSheet returns the active worksheet as an IWorksheet. In
        ''' SpreadsheetGear it is typed ISheet, which can also be a chart sheet.
        ''' </summary>
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property ActiveSheet As IWorksheet
            Get
                Return ActiveWorksheet
            End Get
        End Property
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property ActiveWorksheetWindowInfo As IWorksheetWindowInfo
            Get
                Dim ws As IWorksheet = ActiveWorksheet
                Return If(ws Is Nothing, Nothing, ws.WindowInfo)
            End Get
        End Property
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property ActiveCell As IRange
            Get
                Return ActiveWorksheetWindowInfo.ActiveCell
            End Get
        End Property
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property RangeSelection As IRange
            Get
                Return ActiveWorksheetWindowInfo.RangeSelection
            End Get
        End Property
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property ActiveCommandManager As CommandManager
            Get
                Return Commands
            End Get
        End Property
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property IsEditing As Boolean
            Get
                Return EditCell IsNot Nothing
            End Get
        End Property

        Private ReadOnly Property Sheet As Ws
            Get
                Return TryCast(ActiveWorksheet, Ws)
            End Get
        End Property
        Friend Function Holds(ByVal b As Wb) As Boolean
            Return WSet.Books.List.Contains(b)
        End Function

        Public Sub GetLock()
            WSet.GetLock()
        End Sub
        Public Sub ReleaseLock()
            WSet.ReleaseLock()
            Repaint()
        End Sub
        Public Sub BeginUpdate()
            UpdateDepth += 1
        End Sub
        Public Sub EndUpdate()
            UpdateDepth = Math.Max(0, UpdateDepth - 1)
            Repaint()
        End Sub
        Private Sub Repaint()
            If UpdateDepth > 0 OrElse Not IsHandleCreated Then Return
            If InvokeRequired Then BeginInvoke(New MethodInvoker(AddressOf Invalidate)) Else Invalidate()
        End Sub

        ' ---- layout and drawing ----
        Private ReadOnly Property Area As Rectangle
            Get
                Return Rectangle.FromLTRB(HeadW, HeadH, Math.Max(HeadW, Width - VBar.Width), Math.Max(HeadH, Height - HBar.Height))
            End Get
        End Property
        Private Function Frozen(ByVal ws As Ws, ByVal rowsAxis As Boolean) As Integer
            Dim p As NPOI.SS.Util.PaneInformation = ws.S.PaneInformation
            If p Is Nothing OrElse Not p.IsFreezePane Then Return 0
            Return If(rowsAxis, p.HorizontalSplitPosition, p.VerticalSplitPosition)
        End Function
        ' The rows and columns on screen: the frozen ones, then from the scroll position on.
        Private Sub Arrange(ByVal ws As Ws)
            Dim k As Single = ws.Win.ZoomValue / 100.0F * 96 / 72, a As Rectangle = Area
            Rows = New ViewAxis : Cols = New ViewAxis
            Dim y As Single = a.Top, fr As Integer = Frozen(ws, True)
            For r As Integer = 0 To ws.MaxRow
                If r = fr Then r = Math.Max(fr, ws.Win.TopRow)
                If y >= a.Bottom OrElse r > ws.MaxRow Then Exit For
                Dim h As Single = RowPt(ws, r) * k
                If h > 0 Then Rows.Add(r, y, h) : y += h
            Next
            Dim x As Single = a.Left, fc As Integer = Frozen(ws, False)
            For c As Integer = 0 To ws.MaxCol
                If c = fc Then c = Math.Max(fc, ws.Win.LeftCol)
                If x >= a.Right OrElse c > ws.MaxCol Then Exit For
                Dim w As Single = ColPt(ws, c) * k
                If w > 0 Then Cols.Add(c, x, w) : x += w
            Next
        End Sub

        Protected Overrides Sub OnLayout(ByVal e As LayoutEventArgs)
            MyBase.OnLayout(e)
            Dim tw As Integer = If(TabEnds.Count > 1, Math.Min(TabEnds.Last + 4, Width \ 2), 0)
            VBar.SetBounds(Width - VBar.Width, 0, VBar.Width, Math.Max(0, Height - HBar.Height))
            HBar.SetBounds(tw, Height - HBar.Height, Math.Max(0, Width - VBar.Width - tw), HBar.Height)
        End Sub

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim ws As Ws = Sheet
            If ws Is Nothing OrElse UpdateDepth > 0 Then Return
            If Not WSet.TryLock Then
                Dim t As New Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       t.Dispose() : Invalidate()
                                   End Sub
                t.Start() : Return
            End If
            Try
                Arrange(ws)
                Dim g As Graphics = e.Graphics, a As Rectangle = Area
                g.SetClip(a)
                ViewPaint.Paint(g, ws, Rows, Cols, ws.Win.ZoomValue / 100.0F, 1, ws.S.DisplayGridlines, True)
                PaintSelection(g, ws)
                g.ResetClip()
                PaintHeads(g, ws)
                PaintTabs(g, ws)
                SyncBars(ws)
                RaiseEvent Showing(ws.Win.Active.Address.Replace("$", ""), If(EditCell Is Nothing, ws.Win.Active.Formula, Editor.Text))
            Catch ex As Exception
                e.Graphics.DrawString(ex.Message, Font, Brushes.Red, HeadW + 4, HeadH + 4)
            Finally
                WSet.ReleaseLock()
            End Try
        End Sub

        Private Sub PaintSelection(ByVal g As Graphics, ByVal ws As Ws)
            Dim s As Rng = ws.Win.Selection
            If s.W IsNot ws Then Return
            For Each a As Rng In If(s.AreaList, New List(Of Rng) From {s})
                Dim rc As RectangleF = AreaRect(Rows, Cols, a.R1, a.C1, Math.Min(a.R2, Rows.Idx.LastOrDefault), Math.Min(a.C2, Cols.Idx.LastOrDefault))
                If rc.IsEmpty Then Continue For
                Using br As New SolidBrush(Color.FromArgb(50, 40, 100, 200))
                    g.FillRectangle(br, rc)
                End Using
                Using p As New Pen(Color.FromArgb(30, 90, 160), 2)
                    g.DrawRectangle(p, rc.X, rc.Y, rc.Width, rc.Height)
                End Using
            Next
            Dim m As Rng = CType(ws.Win.Active.MergeArea, Rng)
            Dim ac As RectangleF = AreaRect(Rows, Cols, m.R1, m.C1, m.R2, m.C2)
            If Not ac.IsEmpty Then
                g.DrawRectangle(Pens.Black, ac.X, ac.Y, ac.Width, ac.Height)
                If CutFrom IsNot Nothing AndAlso CutFrom.W Is ws Then
                    Dim cr As RectangleF = AreaRect(Rows, Cols, CutFrom.R1, CutFrom.C1, Math.Min(CutFrom.R2, Rows.Idx.LastOrDefault), Math.Min(CutFrom.C2, Cols.Idx.LastOrDefault))
                    Using p As New Pen(Color.DimGray) With {.DashStyle = Drawing2D.DashStyle.Dash}
                        If Not cr.IsEmpty Then g.DrawRectangle(p, cr.X, cr.Y, cr.Width, cr.Height)
                    End Using
                End If
            End If
        End Sub

        Private Sub PaintHeads(ByVal g As Graphics, ByVal ws As Ws)
            Dim s As Rng = ws.Win.Selection
            Using sf As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}, back As New SolidBrush(Color.FromArgb(240, 240, 240)), hot As New SolidBrush(Color.FromArgb(205, 215, 235))
                g.FillRectangle(back, 0, 0, Width - VBar.Width, HeadH)
                g.FillRectangle(back, 0, 0, HeadW, Height - HBar.Height)
                For k As Integer = 0 To Cols.Idx.Count - 1
                    Dim rc As New RectangleF(Cols.Pos(k), 0, Cols.Size(k), HeadH)
                    If Cols.Idx(k) >= s.C1 AndAlso Cols.Idx(k) <= s.C2 Then g.FillRectangle(hot, rc)
                    g.DrawRectangle(Pens.Silver, rc.X, rc.Y, rc.Width, rc.Height - 1)
                    g.DrawString(ColName(Cols.Idx(k)), Font, Brushes.Black, rc, sf)
                Next
                For k As Integer = 0 To Rows.Idx.Count - 1
                    Dim rc As New RectangleF(0, Rows.Pos(k), HeadW, Rows.Size(k))
                    If Rows.Idx(k) >= s.R1 AndAlso Rows.Idx(k) <= s.R2 Then g.FillRectangle(hot, rc)
                    g.DrawRectangle(Pens.Silver, rc.X, rc.Y, rc.Width - 1, rc.Height)
                    g.DrawString((Rows.Idx(k) + 1).ToString, Font, Brushes.Black, rc, sf)
                Next
            End Using
            Dim fr As Integer = Frozen(ws, True), fc As Integer = Frozen(ws, False)
            If fr > 0 AndAlso Rows.Find(fr - 1) >= 0 Then g.DrawLine(Pens.DimGray, 0, Rows.Pos(Rows.Find(fr - 1)) + Rows.Size(Rows.Find(fr - 1)), Area.Right, Rows.Pos(Rows.Find(fr - 1)) + Rows.Size(Rows.Find(fr - 1)))
            If fc > 0 AndAlso Cols.Find(fc - 1) >= 0 Then g.DrawLine(Pens.DimGray, Cols.Pos(Cols.Find(fc - 1)) + Cols.Size(Cols.Find(fc - 1)), 0, Cols.Pos(Cols.Find(fc - 1)) + Cols.Size(Cols.Find(fc - 1)), Area.Bottom)
        End Sub

        ' Sheet tabs beside the horizontal scroll bar when the workbook has more than one sheet.
        Private Sub PaintTabs(ByVal g As Graphics, ByVal ws As Ws)
            Dim ends As New List(Of Integer), x As Integer = 2, y As Integer = Height - HBar.Height
            If ws.B.X.NumberOfSheets > 1 Then
                g.FillRectangle(SystemBrushes.Control, 0, y, Width, HBar.Height)
                For i As Integer = 0 To ws.B.X.NumberOfSheets - 1
                    If ws.B.X.IsSheetHidden(i) Then ends.Add(x) : Continue For
                    Dim n As String = ws.B.X.GetSheetName(i)
                    Dim w As Integer = CInt(g.MeasureString(n, Font).Width) + 12
                    If i = ws.Index Then g.FillRectangle(Brushes.White, x, y, w, HBar.Height - 1)
                    g.DrawRectangle(Pens.Gray, x, y, w, HBar.Height - 1)
                    g.DrawString(n, Font, Brushes.Black, x + 6, y + 2)
                    x += w : ends.Add(x)
                Next
            End If
            If Not ends.SequenceEqual(TabEnds) Then TabEnds = ends : PerformLayout()
        End Sub

        Private Sub SyncBars(ByVal ws As Ws)
            Syncing = True
            Dim lastR As Integer = Math.Max(ws.S.LastRowNum, ws.Win.Selection.R1), lastC As Integer = Math.Max(CType(ws.UsedRange, Rng).C2, ws.Win.Selection.C1)
            VBar.Maximum = Math.Min(ws.MaxRow, Math.Max(lastR + Rows.Idx.Count, ws.Win.TopRow + Rows.Idx.Count))
            VBar.LargeChange = Math.Max(1, Rows.Idx.Count - 1)
            VBar.Value = Math.Min(VBar.Maximum, ws.Win.TopRow)
            HBar.Maximum = Math.Min(ws.MaxCol, Math.Max(lastC + Cols.Idx.Count, ws.Win.LeftCol + Cols.Idx.Count))
            HBar.LargeChange = Math.Max(1, Cols.Idx.Count - 1)
            HBar.Value = Math.Min(HBar.Maximum, ws.Win.LeftCol)
            Syncing = False
        End Sub

        Private Sub Scrolled(ByVal vertical As Boolean, ByVal v As Integer)
            Dim ws As Ws = Sheet
            If Syncing OrElse ws Is Nothing Then Return
            If vertical Then ws.Win.TopRow = v Else ws.Win.LeftCol = v
            If IsEditing Then Commit(0, 0)
            Invalidate()
        End Sub

        Protected Overrides Sub OnMouseWheel(ByVal e As MouseEventArgs)
            MyBase.OnMouseWheel(e)
            Dim ws As Ws = Sheet
            If ws Is Nothing Then Return
            If IsEditing Then Commit(0, 0)
            If (ModifierKeys And Keys.Control) <> 0 Then
                ws.Win.Zoom = ws.Win.ZoomValue + Math.Sign(e.Delta) * 10
            Else
                ws.Win.TopRow = Math.Max(0, Math.Min(ws.MaxRow, ws.Win.TopRow - Math.Sign(e.Delta) * 3))
            End If
            Invalidate()
        End Sub

        ' ---- selecting ----
        ' The sheet row (or column) under a point; past the last one on screen, the last one.
        Private Shared Function HitOn(ByVal ax As ViewAxis, ByVal p As Integer) As Integer
            For k As Integer = 0 To ax.Idx.Count - 1
                If p < ax.Pos(k) + ax.Size(k) Then Return ax.Idx(k)
            Next
            Return If(ax.Idx.Count = 0, 0, ax.Idx.Last)
        End Function

        Private Sub SelectArea(ByVal ws As Ws, ByVal ar As Integer, ByVal ac As Integer, ByVal r1 As Integer, ByVal c1 As Integer, ByVal r2 As Integer, ByVal c2 As Integer)
            CornerR = r2 : CornerC = c2
            Dim s As Rng = New Rng(ws, Math.Min(r1, r2), Math.Min(c1, c2), Math.Max(r1, r2), Math.Max(c1, c2))
            If Not s.IsEntireRows AndAlso Not s.IsEntireColumns Then s = CType(s.EntireMergeArea, Rng)
            ws.Win.Selection = s : ws.Win.Active = New Rng(ws, ar, ac, ar, ac)
            Invalidate()
        End Sub
        Private Sub Selected()
            Dim ws As Ws = Sheet
            If ws IsNot Nothing Then RaiseEvent RangeSelectionChanged(Me, New RangeSelectionChangedEventArgs(ws.Win.Selection))
        End Sub

        Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
            MyBase.OnMouseDown(e)
            Focus()
            Dim ws As Ws = Sheet
            If ws Is Nothing Then Return
            If IsEditing AndAlso Not Commit(0, 0) Then Return
            If e.Y >= Height - HBar.Height AndAlso e.X < HBar.Left Then
                Dim i As Integer = TabEnds.FindIndex(Function(x) e.X < x)
                If i >= 0 AndAlso i <> ws.Index Then ws.B.Sheet(ws.B.X.GetSheetAt(i)).Activate() : Invalidate() : Selected()
                Return
            End If
            Dim r As Integer = HitOn(Rows, e.Y), c As Integer = HitOn(Cols, e.X), a As Rng = ws.Win.Active
            Dim shift As Boolean = (ModifierKeys And Keys.Shift) <> 0
            If e.Button = MouseButtons.Right Then
                If ws.Win.Selection.Intersect(New Rng(ws, r, c, r, c)) Is Nothing AndAlso e.X >= HeadW AndAlso e.Y >= HeadH Then SelectArea(ws, r, c, r, c, r, c) : Selected()
                Return
            End If
            If e.X < HeadW AndAlso e.Y >= HeadH Then
                Dragging = 2
                If shift Then SelectArea(ws, a.R1, a.C1, a.R1, 0, r, ws.MaxCol) Else SelectArea(ws, r, 0, r, 0, r, ws.MaxCol)
            ElseIf e.Y < HeadH AndAlso e.X >= HeadW Then
                Dragging = 3
                If shift Then SelectArea(ws, a.R1, a.C1, 0, a.C1, ws.MaxRow, c) Else SelectArea(ws, 0, c, 0, c, ws.MaxRow, c)
            ElseIf e.X >= HeadW AndAlso e.Y >= HeadH Then
                Dragging = 1
                If shift Then SelectArea(ws, a.R1, a.C1, a.R1, a.C1, r, c) Else SelectArea(ws, r, c, r, c, r, c)
            End If
        End Sub

        Protected Overrides Sub OnMouseMove(ByVal e As MouseEventArgs)
            MyBase.OnMouseMove(e)
            Dim ws As Ws = Sheet
            If Dragging = 0 OrElse ws Is Nothing OrElse e.Button <> MouseButtons.Left Then Return
            Dim a As Rng = ws.Win.Active
            If e.Y > Area.Bottom AndAlso ws.Win.TopRow < ws.MaxRow Then ws.Win.TopRow += 1
            If e.Y < HeadH AndAlso Dragging <> 3 AndAlso ws.Win.TopRow > 0 Then ws.Win.TopRow -= 1
            Arrange(ws)
            Dim r As Integer = HitOn(Rows, e.Y), c As Integer = HitOn(Cols, e.X)
            Select Case Dragging
                Case 1 : If r <> CornerR OrElse c <> CornerC Then SelectArea(ws, a.R1, a.C1, a.R1, a.C1, r, c)
                Case 2 : If r <> CornerR Then SelectArea(ws, a.R1, a.C1, a.R1, 0, r, ws.MaxCol)
                Case 3 : If c <> CornerC Then SelectArea(ws, a.R1, a.C1, 0, a.C1, ws.MaxRow, c)
            End Select
        End Sub

        Protected Overrides Sub OnMouseUp(ByVal e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            If Dragging <> 0 Then Dragging = 0 : Selected()
        End Sub

        Protected Overrides Sub OnMouseDoubleClick(ByVal e As MouseEventArgs)
            MyBase.OnMouseDoubleClick(e)
            If e.X >= HeadW AndAlso e.Y >= HeadH AndAlso e.Y < Area.Bottom Then BeginEdit(Nothing, False)
        End Sub

        ' Moves the active cell (or, extending, the selection's far corner) by dr rows and dc columns,
        ' past hidden rows and columns and across merged areas.
        Private Sub MoveBy(ByVal dr As Integer, ByVal dc As Integer, ByVal extend As Boolean)
            Dim ws As Ws = Sheet
            If ws Is Nothing Then Return
            Dim a As Rng = ws.Win.Active, m As Rng = CType(a.MergeArea, Rng)
            Dim s As Rng = ws.Win.Selection
            If extend AndAlso (CornerR < s.R1 OrElse CornerR > s.R2 OrElse CornerC < s.C1 OrElse CornerC > s.C2) Then CornerR = a.R1 : CornerC = a.C1
            Dim r As Integer = If(extend, CornerR, If(dr > 0, m.R2, a.R1)), c As Integer = If(extend, CornerC, If(dc > 0, m.C2, a.C1))
            Dim stepR As Integer = Math.Sign(dr), stepC As Integer = Math.Sign(dc)
            For i As Integer = 1 To Math.Abs(dr)
                Do
                    r += stepR
                Loop While r > 0 AndAlso r < ws.MaxRow AndAlso RowPt(ws, r) = 0
            Next
            For i As Integer = 1 To Math.Abs(dc)
                Do
                    c += stepC
                Loop While c > 0 AndAlso c < ws.MaxCol AndAlso ColPt(ws, c) = 0
            Next
            r = Math.Max(0, Math.Min(ws.MaxRow, r)) : c = Math.Max(0, Math.Min(ws.MaxCol, c))
            If extend Then
                SelectArea(ws, a.R1, a.C1, a.R1, a.C1, r, c)
            Else
                Dim t As Rng = CType(ws.Cells(r, c).MergeArea, Rng)
                SelectArea(ws, t.R1, t.C1, t.R1, t.C1, t.R2, t.C2)
                CornerR = t.R1 : CornerC = t.C1
            End If
            ScrollTo(ws, r, c)
            Selected()
        End Sub

        ' Scrolls so that the cell r, c is wholly on screen.
        Private Sub ScrollTo(ByVal ws As Ws, ByVal r As Integer, ByVal c As Integer)
            Arrange(ws)
            Dim a As Rectangle = Area, fr As Integer = Frozen(ws, True), fc As Integer = Frozen(ws, False), k As Single = ws.Win.ZoomValue / 100.0F * 96 / 72
            If r >= fr Then
                Dim i As Integer = Rows.Find(r)
                If r < ws.Win.TopRow Then
                    ws.Win.TopRow = r
                ElseIf i < 0 OrElse Rows.Pos(i) + Rows.Size(i) > a.Bottom Then
                    Dim room As Single = a.Bottom - If(fr > 0, FrozenEnd(Rows, fr), a.Top), t As Integer = r, used As Single = RowPt(ws, r) * k
                    While t > fr AndAlso used + RowPt(ws, t - 1) * k <= room
                        t -= 1 : used += RowPt(ws, t) * k
                    End While
                    ws.Win.TopRow = t
                End If
            End If
            If c >= fc Then
                Dim j As Integer = Cols.Find(c)
                If c < ws.Win.LeftCol Then
                    ws.Win.LeftCol = c
                ElseIf j < 0 OrElse Cols.Pos(j) + Cols.Size(j) > a.Right Then
                    Dim room As Single = a.Right - If(fc > 0, FrozenEnd(Cols, fc), a.Left), t As Integer = c, used As Single = ColPt(ws, c) * k
                    While t > fc AndAlso used + ColPt(ws, t - 1) * k <= room
                        t -= 1 : used += ColPt(ws, t) * k
                    End While
                    ws.Win.LeftCol = t
                End If
            End If
            Arrange(ws)
        End Sub
        Private Shared Function FrozenEnd(ByVal ax As ViewAxis, ByVal n As Integer) As Single
            Dim p1, p2 As Single
            Return If(ax.Span(0, n - 1, p1, p2), p2, 0)
        End Function

        Protected Overrides Function IsInputKey(ByVal keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.Tab, Keys.Enter, Keys.Escape, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function

        Protected Overrides Sub OnKeyDown(ByVal e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            Dim ws As Ws = Sheet
            If e.Handled OrElse ws Is Nothing Then Return
            Dim page As Integer = Math.Max(1, Rows.Idx.Count - 1)
            e.Handled = True
            Select Case e.KeyCode
                Case Keys.Up : MoveBy(-1, 0, e.Shift)
                Case Keys.Down : MoveBy(1, 0, e.Shift)
                Case Keys.Left : MoveBy(0, -1, e.Shift)
                Case Keys.Right : MoveBy(0, 1, e.Shift)
                Case Keys.Enter : MoveBy(If(e.Shift, -1, 1), 0, False)
                Case Keys.Tab : MoveBy(0, If(e.Shift, -1, 1), False)
                Case Keys.PageDown : MoveBy(page, 0, e.Shift)
                Case Keys.PageUp : MoveBy(-page, 0, e.Shift)
                Case Keys.Home
                    Dim a As Rng = ws.Win.Active
                    MoveBy(If(e.Control, -a.R1, 0), -a.C1, e.Shift)
                Case Keys.End
                    If e.Control Then Dim u As Rng = CType(ws.UsedRange, Rng) : MoveBy(u.R2 - ws.Win.Active.R1, u.C2 - ws.Win.Active.C1, e.Shift)
                Case Keys.F2 : BeginEdit(Nothing, False)
                Case Keys.Delete : ClearSelection()
                Case Keys.Escape : CutFrom = Nothing : Invalidate()
                Case Else
                    e.Handled = False
                    If e.Control Then
                        e.Handled = True
                        Select Case e.KeyCode
                            Case Keys.C : Copy()
                            Case Keys.X : Cut()
                            Case Keys.V : Paste()
                            Case Keys.Z : Commands.Undo()
                            Case Else : e.Handled = False
                        End Select
                    End If
            End Select
        End Sub

        Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
            MyBase.OnKeyPress(e)
            If Not e.Handled AndAlso Not IsEditing AndAlso Not Char.IsControl(e.KeyChar) AndAlso (ModifierKeys And Keys.Control) = 0 Then
                e.Handled = True
                BeginEdit(e.KeyChar.ToString, True)
            End If
        End Sub

        ' ---- editing ----
        ' Opens the editor on the active cell with text (the cell's entry when Nothing).
        Private Sub BeginEdit(ByVal text As String, ByVal typed As Boolean)
            Dim ws As Ws = Sheet
            If ws Is Nothing OrElse IsEditing Then Return
            Dim cell As Rng = ws.Win.Active
            If Not MayEdit(cell) Then Return
            Dim e As New CellBeginEditEventArgs(cell)
            RaiseEvent CellBeginEdit(Me, e)
            If e.Cancel Then Return
            ScrollTo(ws, cell.R1, cell.C1)
            Dim m As Rng = CType(cell.MergeArea, Rng)
            Dim rc As RectangleF = AreaRect(Rows, Cols, m.R1, m.C1, m.R2, m.C2)
            If rc.IsEmpty Then Return
            EditCell = cell : EditTyped = typed : EditDropped = False
            Dim old As Font = Editor.Font
            Editor.Font = FontOf(ws.B, cell.CurrentStyle.GetFont(ws.B.X), ws.Win.ZoomValue / 100.0F)
            If old IsNot Font Then old.Dispose()
            Editor.Text = If(text, cell.Formula)
            Editor.SetBounds(CInt(rc.X) + 2, CInt(rc.Y) + 2, Math.Max(CInt(rc.Width) - 3, 60), Math.Max(CInt(rc.Height) - 3, Editor.PreferredHeight))
            Editor.Visible = True
            Editor.Focus()
            Editor.SelectionStart = Editor.Text.Length
        End Sub

        ' A cell of a protected sheet takes no entry when it is locked.
        Private Function MayEdit(ByVal cell As Rng) As Boolean
            If cell.W.S.Protect AndAlso cell.CurrentStyle.IsLocked Then
                MsgBox("Langelis apsaugotas ir negali būti keičiamas.", MsgBoxStyle.Exclamation)
                Return False
            End If
            Return True
        End Function

        ' The editor grows to the right with its text, as far as the view goes.
        Private Sub EditorChanged(ByVal sender As Object, ByVal e As EventArgs)
            If EditCell Is Nothing Then Return
            RaiseEvent Showing(EditCell.Address.Replace("$", ""), Editor.Text)
            Dim w As Integer = TextRenderer.MeasureText(Editor.Text & "W", Editor.Font).Width
            If w > Editor.Width Then Editor.Width = Math.Min(w, Math.Max(Editor.Width, Area.Right - Editor.Left))
        End Sub

        Private Sub EditorKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs)
            Select Case e.KeyCode
                Case Keys.Enter : e.SuppressKeyPress = True : Commit(If(e.Shift, -1, 1), 0)
                Case Keys.Tab : e.SuppressKeyPress = True : Commit(0, If(e.Shift, -1, 1))
                Case Keys.Escape : e.SuppressKeyPress = True : CancelEdit()
                Case Keys.Up, Keys.Down
                    If EditTyped Then e.SuppressKeyPress = True : Commit(If(e.KeyCode = Keys.Up, -1, 1), 0)
                Case Keys.Left, Keys.Right
                    If EditTyped Then e.SuppressKeyPress = True : Commit(0, If(e.KeyCode = Keys.Left, -1, 1))
            End Select
        End Sub

        ' Ends the edit: CellEndEdit may change the entry or drop it; then the entry goes into the cell.
        Private Function Commit(ByVal dr As Integer, ByVal dc As Integer) As Boolean
            If EditCell Is Nothing OrElse Ending Then Return True
            Dim cell As Rng = EditCell
            Ending = True
            Try
                Dim e As New CellEndEditEventArgs(cell, Editor.Text)
                RaiseEvent CellEndEdit(Me, e)
                Dim dropped As Boolean = e.Cancel OrElse EditDropped
                StopEdit()
                If Not dropped AndAlso Not Apply(cell, e.Entry) Then Return False
            Finally
                Ending = False
            End Try
            If dr <> 0 OrElse dc <> 0 Then MoveBy(dr, dc, False)
            Return True
        End Function

        Private Sub StopEdit()
            EditCell = Nothing
            Editor.Visible = False
            If Editor.Focused OrElse ContainsFocus Then Focus()
            Invalidate()
        End Sub

        Private Function Apply(ByVal cell As Rng, ByVal entry As String) As Boolean
            WSet.GetLock()
            Try
                Dim st As New ViewStep
                st.Take(CType(cell.MergeArea, Rng))
                cell.Formula = entry
                Push(st)
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Return False
            Finally
                WSet.ReleaseLock()
            End Try
            RaiseEvent RangeChanged(Me, New RangeChangedEventArgs(cell))
            Invalidate()
            Return True
        End Function

        ' The formula bar's entry for the active cell, with the same events as the cell editor.
        Friend Sub EnterFromBar(ByVal text As String)
            Dim ws As Ws = Sheet
            If ws Is Nothing Then Return
            If IsEditing Then StopEdit()
            Dim cell As Rng = ws.Win.Active
            If Not MayEdit(cell) Then Return
            Dim b As New CellBeginEditEventArgs(cell)
            RaiseEvent CellBeginEdit(Me, b)
            If b.Cancel Then Return
            Dim e As New CellEndEditEventArgs(cell, text)
            EditDropped = False : Ending = True
            Try
                RaiseEvent CellEndEdit(Me, e)
            Finally
                Ending = False
            End Try
            If Not e.Cancel AndAlso Not EditDropped Then Apply(cell, e.Entry)
            Focus()
        End Sub

        Public Sub CancelEdit()
            EditDropped = True
            If EditCell IsNot Nothing AndAlso Not Ending Then StopEdit()
        End Sub

        Private Sub Push(ByVal st As ViewStep)
            Commands.Steps.Add(st) : Commands.Redos.Clear()
            If Commands.Steps.Count > 100 Then Commands.Steps.RemoveAt(0)
        End Sub
        Friend Sub Undone(ByVal st As ViewStep)
            WSet.GetLock()
            Try
                st.Restore()
            Finally
                WSet.ReleaseLock()
            End Try
            RaiseEvent RangeChanged(Me, New RangeChangedEventArgs(st.Areas(0)))
            Repaint()
        End Sub

        Private Sub ClearSelection()
            Dim ws As Ws = Sheet
            Dim s As Rng = ws.Win.Selection
            If ws.S.Protect AndAlso s.CellList(False).Any(Function(c) c.CellStyle.IsLocked) Then MayEdit(ws.Win.Active) : Return
            WSet.GetLock()
            Try
                Dim st As New ViewStep
                st.Take(s)
                s.ClearContents()
                Push(st)
            Finally
                WSet.ReleaseLock()
            End Try
            RaiseEvent RangeChanged(Me, New RangeChangedEventArgs(s))
            Invalidate()
        End Sub

        ' ---- clipboard ----
        ' The selection as an .xls workbook with the cells from A1 on ("Biff8") and as tab-separated text.
        Public Sub Copy()
            Dim ws As Ws = Sheet
            If ws Is Nothing Then Return
            If IsEditing Then Editor.Copy() : Return
            WSet.GetLock()
            Try
                Dim s As Rng = ws.Win.Selection
                Dim u As Rng = CType(ws.UsedRange, Rng)
                Dim set2 As New WbSet(WSet.Culture)
                Dim b As Wb = CType(set2.Books.Add(), Wb), w As Ws = CType(b.ActiveWorksheet, Ws)
                Dim dst As New Rng(w, 0, 0, Math.Min(s.R2 - s.R1, w.MaxRow), Math.Min(s.C2 - s.C1, w.MaxCol))
                Dim src As New Rng(ws, s.R1, s.C1, s.R1 + dst.R2, s.C1 + dst.C2)
                Shifter.CopyCells(src, dst, PasteType.All, False)
                Dim sb As New System.Text.StringBuilder
                For r As Integer = src.R1 To Math.Min(src.R2, u.R2)
                    If RowPt(ws, r) = 0 Then Continue For
                    Dim cells As New List(Of String)
                    For c As Integer = src.C1 To Math.Min(src.C2, u.C2)
                        w.S.SetColumnWidth(c - src.C1, ws.S.GetColumnWidth(c))
                        If ColPt(ws, c) > 0 Then cells.Add(ws.Cells(r, c).Text)
                    Next
                    sb.Append(String.Join(vbTab, cells)).Append(vbCrLf)
                Next
                Dim ms As New MemoryStream
                b.SaveToStream(ms, FileFormat.Excel8)
                ms.Position = 0
                Dim d As New DataObject
                d.SetData("Biff8", ms)
                d.SetData(DataFormats.UnicodeText, sb.ToString)
                d.SetData(DataFormats.Text, sb.ToString)
                Clipboard.SetDataObject(d, True)
                CutFrom = Nothing : CutKey = Nothing
            Finally
                WSet.ReleaseLock()
            End Try
        End Sub

        ' Copy, and the cells leave their place when they are pasted (while they are still unchanged).
        Public Sub Cut()
            If IsEditing Then Editor.Cut() : Return
            Copy()
            Dim ws As Ws = Sheet
            If ws Is Nothing Then Return
            CutFrom = ws.Win.Selection : CutKey = Fingerprint(CutFrom)
            Invalidate()
        End Sub
        Private Shared Function Fingerprint(ByVal r As Rng) As String
            Dim sb As New System.Text.StringBuilder
            For Each c As NP.ICell In r.CellList(False)
                sb.Append(c.RowIndex).Append(","c).Append(c.ColumnIndex).Append("="c).Append(c.ToString).Append(vbLf)
            Next
            Return sb.ToString
        End Function

        ' Pastes the clipboard's workbook ("Biff8", else its text) at the active cell.
        Public Sub Paste()
            Dim ws As Ws = Sheet
            If ws Is Nothing Then Return
            If IsEditing Then Editor.Paste() : Return
            Dim data() As Byte = Nothing
            Dim o As Object = Clipboard.GetData("Biff8")
            If TypeOf o Is MemoryStream Then
                data = CType(o, MemoryStream).ToArray
            ElseIf TypeOf o Is Byte() Then
                data = CType(o, Byte())
            ElseIf Clipboard.ContainsText Then
                data = New Byte() {&HFF, &HFE}.Concat(System.Text.Encoding.Unicode.GetBytes(Clipboard.GetText)).ToArray
            End If
            If data Is Nothing OrElse data.Length = 0 Then Return
            Dim dst As Rng
            WSet.GetLock()
            Try
                Dim clip As Wb = Wb.Load(New WbSet(WSet.Culture), data, "clip")
                Dim u As Rng = CType(clip.ActiveWorksheet.UsedRange, Rng), a As Rng = ws.Win.Active
                dst = New Rng(ws, a.R1, a.C1, Math.Min(a.R1 + u.R2, ws.MaxRow), Math.Min(a.C1 + u.C2, ws.MaxCol))
                Dim st As New ViewStep
                If CutFrom IsNot Nothing AndAlso Holds(CutFrom.B) AndAlso Fingerprint(CutFrom) = CutKey Then
                    st.Take(CutFrom) : CutFrom.Clear()
                End If
                st.Take(dst)
                Shifter.CopyCells(u, dst, PasteType.All, False)
                Push(st)
                ws.Win.Selection = dst : ws.Win.Active = dst.TopLeft
                CutFrom = Nothing
            Catch ex As Exception
                MsgBox(ex.Message, MsgBoxStyle.Critical)
                Return
            Finally
                WSet.ReleaseLock()
            End Try
            RaiseEvent RangeChanged(Me, New RangeChangedEventArgs(dst))
            Selected()
            Invalidate()
        End Sub

    End Class

End Namespace
