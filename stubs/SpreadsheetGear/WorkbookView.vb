' Stands in for the SpreadsheetGear spreadsheet library (an outside library, not served here):
' the WorkbookView control. It holds a workbook set (the workbook work is handed on to NPOI through
' the engine classes) and, for now, draws the active sheet as a plain grid of cell texts.
Imports System.Globalization
Namespace SpreadsheetGear.Windows.Forms

    Public Class CellBeginEditEventArgs
        Inherits EventArgs
        Public Property Cancel As Boolean
        Public ReadOnly Property ActiveCell As IRange
        Friend Sub New(ByVal cell As IRange)
            ActiveCell = cell
        End Sub
    End Class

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

    ' Undo of the view's own edits.
    Public Class CommandManager
        Public ReadOnly Property CanUndo As Boolean
            Get
                Return False
            End Get
        End Property
        Public Sub Undo()
        End Sub
    End Class

    Public Class WorkbookView
        Inherits UserControl
        Private WSet As WbSet
        Private ReadOnly Commands As New CommandManager
        Private UpdateDepth As Integer

        Public Event CellBeginEdit(ByVal sender As Object, ByVal e As CellBeginEditEventArgs)
        Public Event CellEndEdit(ByVal sender As Object, ByVal e As CellEndEditEventArgs)
        Public Event RangeChanged(ByVal sender As Object, ByVal e As RangeChangedEventArgs)
        Public Event RangeSelectionChanged(ByVal sender As Object, ByVal e As RangeSelectionChangedEventArgs)

        ' A new view holds a set with one empty workbook.
        Public Sub New()
            WSet = New WbSet(CultureInfo.CurrentCulture)
            WSet.Books.Add()
            DoubleBuffered = True
            BackColor = System.Drawing.Color.White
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
                Dim b As Wb = CType(value, Wb)
                WSet = b.Owner : WSet.Active = b
                Invalidate()
            End Set
        End Property
        <ComponentModel.Browsable(False)>
        Public ReadOnly Property ActiveWorksheet As IWorksheet
            Get
                Return If(WSet.Active Is Nothing, Nothing, WSet.Active.ActiveWorksheet)
            End Get
        End Property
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
                Return False
            End Get
        End Property

        Public Sub GetLock()
            WSet.GetLock()
        End Sub
        Public Sub ReleaseLock()
            WSet.ReleaseLock()
            If UpdateDepth = 0 Then Invalidate()
        End Sub
        Public Sub BeginUpdate()
            UpdateDepth += 1
        End Sub
        Public Sub EndUpdate()
            UpdateDepth = Math.Max(0, UpdateDepth - 1)
            If UpdateDepth = 0 Then Invalidate()
        End Sub
        Public Sub CancelEdit()
        End Sub
        Public Sub Copy()
        End Sub
        Public Sub Cut()
        End Sub
        Public Sub Paste()
        End Sub

        ' A plain grid of the cell texts from the scroll position on.
        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim ws As Ws = TryCast(ActiveWorksheet, Ws)
            If ws Is Nothing Then Return
            If Not WSet.TryLock Then Return
            Try
                Dim g As System.Drawing.Graphics = e.Graphics
                Dim y As Integer = 0
                For r As Integer = ws.Win.TopRow To ws.MaxRow
                    If y > Height Then Exit For
                    Dim rh As Integer = CInt(New Rng(ws, r, 0, r, 0).RowHeight * 96 / 72)
                    If rh = 0 Then Continue For
                    Dim x As Integer = 0
                    For c As Integer = ws.Win.LeftCol To ws.MaxCol
                        If x > Width Then Exit For
                        Dim cw As Integer = CInt(ws.S.GetColumnWidth(c) / 256.0 * 7 + 5)
                        If ws.S.IsColumnHidden(c) Then Continue For
                        g.DrawRectangle(System.Drawing.Pens.LightGray, x, y, cw, rh)
                        Dim t As String = ws.Cells(r, c).Text
                        If t <> "" Then g.DrawString(t, Font, System.Drawing.Brushes.Black, New System.Drawing.RectangleF(x + 2, y + 1, cw - 2, rh - 1))
                        x += cw
                    Next
                    y += rh
                Next
            Finally
                WSet.ReleaseLock()
            End Try
        End Sub
    End Class

End Namespace
