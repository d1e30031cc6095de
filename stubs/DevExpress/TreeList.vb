' Stand-in for the DevExpress XtraTreeList tree list (outside library, not served here).
' An owner-drawn tree of nodes with several columns, in unbound mode: nodes hold one value per
' column and a Tag; the first visible column carries the tree's indent and expand buttons.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraTreeList.Nodes
Imports DevExpress.XtraTreeList.Columns

Namespace DevExpress.XtraTreeList.Columns

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class OptionsColumn
        Public Property AllowEdit As Boolean = True
        Public Property AllowMove As Boolean = True
        Public Property [ReadOnly] As Boolean
    End Class

    Public Class TreeListColumn
        Inherits Component
        Private _width As Integer = 50
        Private _visibleIndex As Integer = -1
        Private _sort As SortOrder
        Friend Owner As TreeList
        Public Property Caption As String = ""
        Public Property FieldName As String = ""
        Public Property Name As String = ""
        Public Property MinWidth As Integer = 20
        Public Property Tag As Object
        Public ReadOnly Property OptionsColumn As New OptionsColumn
        Public ReadOnly Property AbsoluteIndex As Integer
            Get
                Return If(Owner Is Nothing, -1, Owner.Columns.IndexOf(Me))
            End Get
        End Property
        Public Property Width As Integer
            Get
                Return _width
            End Get
            Set(value As Integer)
                _width = Math.Max(value, MinWidth) : Owner?.Invalidate()
            End Set
        End Property
        ''' <summary>Place among the shown columns; -1 hides the column.</summary>
        Public Property VisibleIndex As Integer
            Get
                Return _visibleIndex
            End Get
            Set(value As Integer)
                _visibleIndex = value : Owner?.Invalidate()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visibleIndex >= 0
            End Get
            Set(value As Boolean)
                If value = Visible Then Return
                If value Then
                    VisibleIndex = If(Owner Is Nothing, 0, Owner.Columns.Where(Function(c) c.Visible).Count())
                Else
                    VisibleIndex = -1
                End If
            End Set
        End Property
        Public Property SortOrder As SortOrder
            Get
                Return _sort
            End Get
            Set(value As SortOrder)
                _sort = value : Owner?.Invalidate()
            End Set
        End Property
        Public ReadOnly Property TreeList As TreeList
            Get
                Return Owner
            End Get
        End Property
    End Class

    Public Class TreeListColumnCollection
        Inherits XtraEditors.ItemList(Of TreeListColumn)
        Private ReadOnly _owner As TreeList
        Friend Sub New(owner As TreeList)
            _owner = owner
        End Sub
        Public Overloads Sub AddRange(columns As TreeListColumn())
            MyBase.AddRange(columns)
        End Sub
        Public Overloads Function Add() As TreeListColumn
            Dim c As New TreeListColumn
            MyBase.Add(c)
            Return c
        End Function
        Protected Overrides Sub InsertItem(index As Integer, item As TreeListColumn)
            item.Owner = _owner
            MyBase.InsertItem(index, item)
            _owner.Invalidate()
        End Sub
        Default Public Overloads ReadOnly Property Item(fieldName As String) As TreeListColumn
            Get
                Return Me.FirstOrDefault(Function(c) c.FieldName = fieldName OrElse c.Name = fieldName)
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.XtraTreeList.Nodes

    Public Class TreeListNodes
        Implements IEnumerable
        Private ReadOnly _list As New List(Of TreeListNode)
        Friend ReadOnly Owner As TreeList
        Friend ReadOnly ParentNode As TreeListNode
        Friend Sub New(owner As TreeList, parent As TreeListNode)
            Me.Owner = owner : ParentNode = parent
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As TreeListNode
            Get
                Return _list(index)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _list.Count
            End Get
        End Property
        Public Function IndexOf(node As TreeListNode) As Integer
            Return _list.IndexOf(node)
        End Function
        Public Function Add(nodeData As Object) As TreeListNode
            Return Owner.AppendNode(nodeData, ParentNode)
        End Function
        Friend Sub Append(node As TreeListNode)
            _list.Add(node)
        End Sub
        ''' <summary>Takes the node (wherever it is in this tree) and its children out of the tree.</summary>
        Public Sub Remove(node As TreeListNode)
            If node Is Nothing Then Return
            Dim holder = If(node.ParentNode Is Nothing, Owner.Nodes, node.ParentNode.Nodes)
            holder._list.Remove(node)
            Owner.NodeRemoved(node)
        End Sub
        Public Sub Clear()
            Dim gone = _list.ToList()
            _list.Clear()
            For Each n In gone
                Owner.NodeRemoved(n)
            Next
            If ParentNode Is Nothing Then Owner.ResetIds()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return _list.ToList().GetEnumerator()
        End Function
        Friend ReadOnly Property List As List(Of TreeListNode)
            Get
                Return _list
            End Get
        End Property
    End Class

    Public Class TreeListNode
        Implements ICloneable
        Private ReadOnly _values As New List(Of Object)
        Private _expanded As Boolean
        Private _owner As TreeList
        Friend Parent As TreeListNode
        Public Property Tag As Object
        Public Property Id As Integer
        Private _visible As Boolean = True
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : _owner.Invalidate()
            End Set
        End Property
        Public Property Checked As Boolean
        Public Property ImageIndex As Integer = -1
        Public ReadOnly Property Nodes As TreeListNodes
        Friend Sub New(owner As TreeList, parent As TreeListNode)
            _owner = owner : Me.Parent = parent
            Nodes = New TreeListNodes(owner, Me)
        End Sub
        Public ReadOnly Property TreeList As TreeList
            Get
                Return _owner
            End Get
        End Property
        Public ReadOnly Property ParentNode As TreeListNode
            Get
                Return Parent
            End Get
        End Property
        Public ReadOnly Property Level As Integer
            Get
                Return If(Parent Is Nothing, 0, Parent.Level + 1)
            End Get
        End Property
        Public ReadOnly Property HasChildren As Boolean
            Get
                Return Nodes.Count > 0
            End Get
        End Property
        ''' <summary>The top-level node this node is under (itself at level 0).</summary>
        Public ReadOnly Property RootNode As TreeListNode
            Get
                Return If(Parent Is Nothing, Me, Parent.RootNode)
            End Get
        End Property
        Friend ReadOnly Property Owner As TreeListNodes
            Get
                Return If(Parent Is Nothing, _owner.Nodes, Parent.Nodes)
            End Get
        End Property
        ''' <summary>Expanding or collapsing raises the tree's Before and After events; Before may refuse.</summary>
        Public Property Expanded As Boolean
            Get
                Return _expanded
            End Get
            Set(value As Boolean)
                If value = _expanded Then Return
                If Not _owner.ChangeExpanded(Me, value) Then Return
            End Set
        End Property
        Friend Sub SetExpanded(value As Boolean)
            _expanded = value
        End Sub
        Public Sub ExpandAll()
            Expanded = True
            For Each n As TreeListNode In Nodes
                n.ExpandAll()
            Next
        End Sub
        ''' <summary>
        ''' Selected is tied to focus in this stub: setting it focuses the node and clearing it
        ''' unfocuses it. In DevExpress, selection and focus are kept apart when multiple selection
        ''' is on.
        ''' </summary>
        Public Property Selected As Boolean
            Get
                Return _owner.FocusedNode Is Me
            End Get
            Set(value As Boolean)
                If value Then
                    _owner.FocusedNode = Me
                ElseIf Selected Then
                    _owner.FocusedNode = Nothing
                End If
            End Set
        End Property
        Public Property Focused As Boolean
            Get
                Return Selected
            End Get
            Set(value As Boolean)
                Selected = value
            End Set
        End Property
        Private Function ColumnIndex(column As Object) As Integer
            If TypeOf column Is TreeListColumn Then Return CType(column, TreeListColumn).AbsoluteIndex
            If TypeOf column Is String Then
                Dim c = _owner.Columns(CStr(column))
                Return If(c Is Nothing, -1, c.AbsoluteIndex)
            End If
            Return CInt(column)
        End Function
        Public Function GetValue(column As Object) As Object
            Dim i = ColumnIndex(column)
            Return If(i >= 0 AndAlso i < _values.Count, _values(i), Nothing)
        End Function
        Public Sub SetValue(column As Object, value As Object)
            Dim i = ColumnIndex(column)
            If i < 0 Then Return
            While _values.Count <= i
                _values.Add(Nothing)
            End While
            _values(i) = value
            _owner.Invalidate()
        End Sub
        Default Public Property Item(column As Object) As Object
            Get
                Return GetValue(column)
            End Get
            Set(value As Object)
                SetValue(column, value)
            End Set
        End Property
        Public Function GetDisplayText(column As Object) As String
            Dim v = GetValue(column)
            Return If(v Is Nothing OrElse TypeOf v Is DBNull, "", v.ToString())
        End Function
        Friend Sub SetValues(data As Object)
            _values.Clear()
            If TypeOf data Is Object() Then
                _values.AddRange(CType(data, Object()))
            ElseIf TypeOf data Is IEnumerable AndAlso TypeOf data IsNot String Then
                For Each v In CType(data, IEnumerable)
                    _values.Add(v)
                Next
            ElseIf data IsNot Nothing Then
                _values.Add(data)
            End If
        End Sub
        ''' <summary>A copy of the node's values and tag, not placed in any tree.</summary>
        Public Function Clone() As Object Implements ICloneable.Clone
            Dim n As New TreeListNode(_owner, Nothing) With {.Tag = Tag, .Id = Id}
            n._values.AddRange(_values)
            n._expanded = _expanded
            Return n
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraTreeList

    Public Enum TreeListState
        Regular = 0
        Editing = 1
        ColumnDragging = 2
        ColumnSizing = 3
        NodePressed = 4
    End Enum
    Public Enum HitInfoType
        None = 0
        Empty = 1
        Cell = 2
        Button = 3
        RowIndent = 4
        Row = 5
        Column = 6
        RowIndicator = 7
    End Enum

    Public Class TreeListHitInfo
        Public Property HitInfoType As HitInfoType
        Public Property Node As TreeListNode
        Public Property Column As TreeListColumn
    End Class

    Public Class NodeEventArgs
        Inherits EventArgs
        Public ReadOnly Property Node As TreeListNode
        Public Sub New(node As TreeListNode)
            Me.Node = node
        End Sub
    End Class
    Public Delegate Sub NodeEventHandler(sender As Object, e As NodeEventArgs)
    Public Class FocusedNodeChangedEventArgs
        Inherits NodeEventArgs
        Public ReadOnly Property OldNode As TreeListNode
        Public Sub New(oldNode As TreeListNode, node As TreeListNode)
            MyBase.New(node)
            Me.OldNode = oldNode
        End Sub
    End Class
    Public Delegate Sub FocusedNodeChangedEventHandler(sender As Object, e As FocusedNodeChangedEventArgs)
    Public Class BeforeExpandEventArgs
        Inherits NodeEventArgs
        Public Property CanExpand As Boolean = True
        Public Sub New(node As TreeListNode)
            MyBase.New(node)
        End Sub
    End Class
    Public Delegate Sub BeforeExpandEventHandler(sender As Object, e As BeforeExpandEventArgs)
    Public Class BeforeCollapseEventArgs
        Inherits NodeEventArgs
        Public Property CanCollapse As Boolean = True
        Public Sub New(node As TreeListNode)
            MyBase.New(node)
        End Sub
    End Class
    Public Delegate Sub BeforeCollapseEventHandler(sender As Object, e As BeforeCollapseEventArgs)
    Public Class GetCustomNodeCellStyleEventArgs
        Inherits NodeEventArgs
        Public ReadOnly Property Column As TreeListColumn
        Public ReadOnly Property Appearance As AppearanceObject
        Public Sub New(node As TreeListNode, column As TreeListColumn, appearance As AppearanceObject)
            MyBase.New(node)
            Me.Column = column : Me.Appearance = appearance
        End Sub
    End Class
    Public Delegate Sub GetCustomNodeCellStyleEventHandler(sender As Object, e As GetCustomNodeCellStyleEventArgs)
    Public Class CustomDrawNodeCellEventArgs
        Inherits GetCustomNodeCellStyleEventArgs
        Public ReadOnly Property Graphics As Graphics
        Public ReadOnly Property Bounds As Rectangle
        Public Property CellText As String
        Public Property Handled As Boolean
        Public Sub New(node As TreeListNode, column As TreeListColumn, appearance As AppearanceObject, g As Graphics, bounds As Rectangle, text As String)
            MyBase.New(node, column, appearance)
            Graphics = g : Me.Bounds = bounds : CellText = text
        End Sub
    End Class
    Public Delegate Sub CustomDrawNodeCellEventHandler(sender As Object, e As CustomDrawNodeCellEventArgs)

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class TreeListOptionsBehavior
        ''' <summary>
        ''' Editable here, and AllowEdit and ReadOnly on columns, are never read. Cells are only
        ''' drawn and never edited in place, unlike DevExpress, where an editable cell opens an
        ''' in-place editor.
        ''' </summary>
        Public Property Editable As Boolean = True
        Public Property AllowExpandOnDblClick As Boolean = True
        ''' <summary>
        ''' AllowIncrementalSearch and ExpandNodesOnIncrementalSearch are never read in this stub,
        ''' so typing does not search the nodes as it does in DevExpress when the option is on.
        ''' </summary>
        Public Property AllowIncrementalSearch As Boolean
        Public Property ExpandNodesOnIncrementalSearch As Boolean
        Public Property AutoMoveRowFocus As Boolean
        Public Property AutoFocusNewNode As Boolean
        Public Property Enabled As Boolean = True
    End Class
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class TreeListOptionsView
        Public Property ShowColumns As Boolean = True
        Public Property ShowHorzLines As Boolean = True
        Public Property ShowVertLines As Boolean = True
        Public Property ShowIndicator As Boolean = True
        Public Property ShowRoot As Boolean = True
        Public Property AutoWidth As Boolean = True
    End Class
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class TreeListOptionsSelection
        Public Property EnableAppearanceFocusedCell As Boolean = True
        ''' <summary>
        ''' MultiSelect is never read in this stub, so the selection never holds more than the
        ''' focused node. In DevExpress, turning it on lets several nodes be selected at once.
        ''' </summary>
        Public Property MultiSelect As Boolean
    End Class
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class TreeListAppearanceCollection
        Public ReadOnly Property Row As New AppearanceObject
        Public ReadOnly Property FocusedRow As New AppearanceObject
        Public ReadOnly Property FocusedCell As New AppearanceObject
        Public ReadOnly Property SelectedRow As New AppearanceObject
        ''' <summary>
        ''' Only Row, FocusedRow and Empty are read when painting. EvenRow, SelectedRow,
        ''' FocusedCell, HorzLine and VertLine have no effect here, and grid lines always use system
        ''' colors, whereas DevExpress paints with these appearances.
        ''' </summary>
        Public ReadOnly Property EvenRow As New AppearanceObject
        Public ReadOnly Property HorzLine As New AppearanceObject
        Public ReadOnly Property VertLine As New AppearanceObject
        Public ReadOnly Property Empty As New AppearanceObject
    End Class

    ''' <summary>The selected nodes: the focused one.</summary>
    Public Class TreeListMultiSelection
        Implements IEnumerable
        Private ReadOnly _owner As TreeList
        Friend Sub New(owner As TreeList)
            _owner = owner
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As TreeListNode
            Get
                Return If(index = 0, _owner.FocusedNode, Nothing)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return If(_owner.FocusedNode Is Nothing, 0, 1)
            End Get
        End Property
        Public Sub [Set](node As TreeListNode)
            _owner.FocusedNode = node
        End Sub
        Public Sub Add(node As TreeListNode)
            _owner.FocusedNode = node
        End Sub
        ''' <summary>
        ''' Clear has an empty body in this stub, so the focused node stays selected. In DevExpress,
        ''' Clear empties the selection.
        ''' </summary>
        Public Sub Clear()
        End Sub
        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return If(_owner.FocusedNode Is Nothing, New TreeListNode() {}, {_owner.FocusedNode}).GetEnumerator()
        End Function
    End Class

    ''' <summary>The tree list: rows of the expanded nodes, columns side by side, a vertical scroll bar.</summary>
    <DefaultEvent("FocusedNodeChanged")>
    Public Class TreeList
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _scroll As New VScrollBar With {.Dock = DockStyle.Right, .Visible = False}
        Private _focused As TreeListNode
        Private _nextId As Integer
        Private _load, _update As Integer
        Private _rows As List(Of TreeListNode)
        Private _borderStyle As BorderStyles
        Public ReadOnly Property Nodes As TreeListNodes
        Public ReadOnly Property Columns As TreeListColumnCollection
        Public ReadOnly Property Selection As TreeListMultiSelection
        Public ReadOnly Property OptionsBehavior As New TreeListOptionsBehavior
        Public ReadOnly Property OptionsView As New TreeListOptionsView
        Public ReadOnly Property OptionsSelection As New TreeListOptionsSelection
        Public ReadOnly Property Appearance As New TreeListAppearanceCollection
        ''' <summary>
        ''' LookAndFeel is never read, so painting uses system colors whatever skin is set, unlike
        ''' DevExpress, which draws with the chosen skin.
        ''' </summary>
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Property FixedLineWidth As Integer = 2
        Public Property TreeLevelWidth As Integer = 18
        Public Property RowHeight As Integer = -1
        Public Event FocusedNodeChanged As FocusedNodeChangedEventHandler
        Public Event AfterFocusNode As NodeEventHandler
        Public Event BeforeExpand As BeforeExpandEventHandler
        Public Event AfterExpand As NodeEventHandler
        Public Event BeforeCollapse As BeforeCollapseEventHandler
        Public Event AfterCollapse As NodeEventHandler
        Public Event NodeCellStyle As GetCustomNodeCellStyleEventHandler
        Public Event CustomDrawNodeCell As CustomDrawNodeCellEventHandler

        Public Sub New()
            Nodes = New TreeListNodes(Me, Nothing)
            Columns = New TreeListColumnCollection(Me)
            Selection = New TreeListMultiSelection(Me)
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint Or ControlStyles.Selectable, True)
            BackColor = SystemColors.Window
            Controls.Add(_scroll)
            AddHandler _scroll.ValueChanged, Sub() Invalidate()
            AddHandler Columns.Changed, Sub() Invalidate()
        End Sub
        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(400, 200)
            End Get
        End Property
        Public Property BorderStyle As BorderStyles
            Get
                Return _borderStyle
            End Get
            Set(value As BorderStyles)
                _borderStyle = value : Invalidate()
            End Set
        End Property
        Public ReadOnly Property State As TreeListState
            Get
                ' State is fixed at Regular because this stub has no in-place editing, column
                ' dragging or column sizing. DevExpress reports whichever of these is under way.
                Return TreeListState.Regular
            End Get
        End Property

        ' ---- nodes ----

        Public Function AppendNode(nodeData As Object, parentNode As TreeListNode) As TreeListNode
            Return AppendNode(nodeData, parentNode, Nothing)
        End Function
        Public Function AppendNode(nodeData As Object, parentNodeId As Integer) As TreeListNode
            Return AppendNode(nodeData, FindNodeByID(parentNodeId), Nothing)
        End Function
        ''' <summary>Adds a node with the column values in nodeData under parentNode (Nothing: at the top).</summary>
        Public Function AppendNode(nodeData As Object, parentNode As TreeListNode, tag As Object) As TreeListNode
            Dim n As New TreeListNode(Me, parentNode) With {.Tag = tag, .Id = _nextId}
            _nextId += 1
            n.SetValues(nodeData)
            If parentNode Is Nothing Then Nodes.Append(n) Else parentNode.Nodes.Append(n)
            Changed()
            If (_focused Is Nothing OrElse OptionsBehavior.AutoFocusNewNode) AndAlso _load = 0 AndAlso _update = 0 Then FocusedNode = n
            Return n
        End Function
        Friend Sub ResetIds()
            _nextId = 0
        End Sub
        Friend Sub NodeRemoved(n As TreeListNode)
            If _focused IsNot Nothing AndAlso (_focused Is n OrElse IsUnder(_focused, n)) Then
                Dim old = _focused
                _focused = Nothing
                Changed()
                Dim nxt = If(Rows.Count > 0, Rows(0), Nothing)
                If nxt IsNot Nothing AndAlso _load = 0 Then FocusedNode = nxt Else RaiseFocusChanged(old)
            Else
                Changed()
            End If
        End Sub
        Private Shared Function IsUnder(n As TreeListNode, ancestor As TreeListNode) As Boolean
            Dim p = n.ParentNode
            While p IsNot Nothing
                If p Is ancestor Then Return True
                p = p.ParentNode
            End While
            Return False
        End Function
        Public Sub ClearNodes()
            Nodes.Clear()
        End Sub
        Public Function FindNodeByID(id As Integer) As TreeListNode
            Return AllNodes(Nodes).FirstOrDefault(Function(n) n.Id = id)
        End Function
        Private Shared Iterator Function AllNodes(list As TreeListNodes) As IEnumerable(Of TreeListNode)
            For Each n As TreeListNode In list
                Yield n
                For Each c In AllNodes(n.Nodes)
                    Yield c
                Next
            Next
        End Function
        Public Sub ExpandAll()
            For Each n As TreeListNode In Nodes
                n.ExpandAll()
            Next
        End Sub
        Friend Function ChangeExpanded(n As TreeListNode, value As Boolean) As Boolean
            ' A node without children is not expanded, and no events are raised for it.
            If value AndAlso Not n.HasChildren Then Return False
            If value Then
                Dim e As New BeforeExpandEventArgs(n)
                RaiseEvent BeforeExpand(Me, e)
                If Not e.CanExpand Then Return False
                n.SetExpanded(True) : Changed()
                RaiseEvent AfterExpand(Me, New NodeEventArgs(n))
            Else
                Dim e As New BeforeCollapseEventArgs(n)
                RaiseEvent BeforeCollapse(Me, e)
                If Not e.CanCollapse Then Return False
                n.SetExpanded(False) : Changed()
                RaiseEvent AfterCollapse(Me, New NodeEventArgs(n))
                If _focused IsNot Nothing AndAlso IsUnder(_focused, n) Then FocusedNode = n
            End If
            Return True
        End Function
        Public Sub BeginUnboundLoad()
            _load += 1
        End Sub
        Public Sub EndUnboundLoad()
            _load = Math.Max(0, _load - 1)
            Changed()
            If _load = 0 AndAlso _focused Is Nothing AndAlso Rows.Count > 0 Then FocusedNode = Rows(0)
        End Sub
        Public Sub BeginUpdate()
            _update += 1
        End Sub
        Public Sub EndUpdate()
            _update = Math.Max(0, _update - 1)
            Changed()
            If _update = 0 AndAlso _load = 0 AndAlso _focused Is Nothing AndAlso Rows.Count > 0 Then FocusedNode = Rows(0)
        End Sub
        Public Sub BeginSort()
            _update += 1
        End Sub
        Public Sub EndSort()
            Dim sortCol = Columns.FirstOrDefault(Function(c) c.SortOrder <> SortOrder.None)
            If sortCol IsNot Nothing Then SortNodes(Nodes, sortCol)
            EndUpdate()
        End Sub

        ' ---- focus ----

        Public Property FocusedNode As TreeListNode
            Get
                Return _focused
            End Get
            Set(value As TreeListNode)
                If value Is _focused Then Return
                Dim old = _focused
                _focused = value
                If value IsNot Nothing Then
                    Dim p = value.ParentNode
                    While p IsNot Nothing
                        If Not p.Expanded Then p.SetExpanded(True) : _rows = Nothing
                        p = p.ParentNode
                    End While
                    MakeNodeVisible(value)
                End If
                Invalidate()
                RaiseFocusChanged(old)
            End Set
        End Property
        Private Sub RaiseFocusChanged(old As TreeListNode)
            RaiseEvent FocusedNodeChanged(Me, New FocusedNodeChangedEventArgs(old, _focused))
            RaiseEvent AfterFocusNode(Me, New NodeEventArgs(_focused))
        End Sub
        Public Sub MakeNodeVisible(node As TreeListNode)
            Dim i = Rows.IndexOf(node)
            If i < 0 Then Return
            If i < TopVisibleNodeIndex Then
                TopVisibleNodeIndex = i
            ElseIf i >= TopVisibleNodeIndex + VisibleRowCount Then
                TopVisibleNodeIndex = i - VisibleRowCount + 1
            End If
        End Sub

        ' ---- layout ----

        ''' <summary>The shown nodes in order: expanded branches, every level sorted by a column's SortOrder.</summary>
        Private ReadOnly Property Rows As List(Of TreeListNode)
            Get
                If _rows Is Nothing Then
                    _rows = New List(Of TreeListNode)
                    Dim sortCol = Columns.FirstOrDefault(Function(c) c.SortOrder <> SortOrder.None)
                    If sortCol IsNot Nothing Then SortNodes(Nodes, sortCol)
                    AddRows(Nodes)
                End If
                Return _rows
            End Get
        End Property
        ''' <summary>Keeps the nodes of every level, collapsed or not, in the collections in the column's order.</summary>
        Private Sub SortNodes(list As TreeListNodes, sortCol As TreeListColumn)
            Dim key = Function(n As TreeListNode) n.GetDisplayText(sortCol.AbsoluteIndex)
            Dim sorted = If(sortCol.SortOrder = SortOrder.Ascending, list.List.OrderBy(key, StringComparer.CurrentCulture), list.List.OrderByDescending(key, StringComparer.CurrentCulture)).ToList()
            list.List.Clear()
            list.List.AddRange(sorted)
            For Each n In sorted
                SortNodes(n.Nodes, sortCol)
            Next
        End Sub
        Private Sub AddRows(list As TreeListNodes)
            For Each n In list.List.Where(Function(x) x.Visible).ToList()
                _rows.Add(n)
                If n.Expanded Then AddRows(n.Nodes)
            Next
        End Sub
        Private Sub Changed()
            _rows = Nothing
            If _update = 0 AndAlso _load = 0 Then Invalidate()
        End Sub
        ''' <summary>The shown rows are worked out again at the next paint (not while loading or updating).</summary>
        Public Shadows Sub Invalidate()
            _rows = Nothing
            If _update = 0 AndAlso _load = 0 Then MyBase.Invalidate()
        End Sub
        Private ReadOnly Property RowH As Integer
            Get
                Return If(RowHeight > 0, RowHeight, Font.Height + 4)
            End Get
        End Property
        Private ReadOnly Property HeaderH As Integer
            Get
                Return If(OptionsView.ShowColumns, Font.Height + 6, 0)
            End Get
        End Property
        Private ReadOnly Property VisibleRowCount As Integer
            Get
                Return Math.Max(1, (ClientSize.Height - HeaderH) \ RowH)
            End Get
        End Property
        Public Property TopVisibleNodeIndex As Integer
            Get
                Return _scroll.Value
            End Get
            Set(value As Integer)
                UpdateScroll()
                _scroll.Value = Math.Max(0, Math.Min(value, Math.Max(0, Rows.Count - VisibleRowCount)))
            End Set
        End Property
        Private Sub UpdateScroll()
            Dim n = Rows.Count, vis = VisibleRowCount
            _scroll.Maximum = Math.Max(0, n - 1)
            _scroll.LargeChange = vis
            _scroll.Visible = n > vis
            If _scroll.Value > Math.Max(0, n - vis) Then _scroll.Value = Math.Max(0, n - vis)
        End Sub
        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            UpdateScroll()
        End Sub
        Private ReadOnly Property Indicator As Integer
            Get
                Return If(OptionsView.ShowIndicator, 12, 0)
            End Get
        End Property
        ''' <summary>The shown columns with their left edge and width.</summary>
        Private Function ColumnBounds() As List(Of Tuple(Of TreeListColumn, Integer, Integer))
            Dim cols = Columns.Where(Function(c) c.Visible).OrderBy(Function(c) c.VisibleIndex).ThenBy(Function(c) c.AbsoluteIndex).ToList()
            Dim avail = ClientSize.Width - Indicator - If(_scroll.Visible, _scroll.Width, 0)
            Dim total = cols.Sum(Function(c) c.Width)
            Dim k = If(OptionsView.AutoWidth AndAlso total > 0, avail / total, 1.0)
            Dim res As New List(Of Tuple(Of TreeListColumn, Integer, Integer))
            Dim x = Indicator
            For i = 0 To cols.Count - 1
                Dim w = If(OptionsView.AutoWidth AndAlso i = cols.Count - 1, avail + Indicator - x, CInt(cols(i).Width * k))
                res.Add(Tuple.Create(cols(i), x, w))
                x += w
            Next
            Return res
        End Function

        Public Function CalcHitInfo(pt As Point) As TreeListHitInfo
            Dim h As New TreeListHitInfo With {.HitInfoType = HitInfoType.None}
            If pt.Y < HeaderH Then
                h.HitInfoType = HitInfoType.Column
                h.Column = ColumnBounds().FirstOrDefault(Function(c) pt.X >= c.Item2 AndAlso pt.X < c.Item2 + c.Item3)?.Item1
                Return h
            End If
            Dim r = TopVisibleNodeIndex + (pt.Y - HeaderH) \ RowH
            If r < 0 OrElse r >= Rows.Count OrElse pt.Y < 0 Then h.HitInfoType = HitInfoType.Empty : Return h
            h.Node = Rows(r)
            If pt.X < Indicator Then h.HitInfoType = HitInfoType.RowIndicator : Return h
            Dim indent = Indicator + (h.Node.Level + If(OptionsView.ShowRoot, 1, 0)) * TreeLevelWidth
            If pt.X < indent Then
                h.HitInfoType = If(pt.X >= indent - TreeLevelWidth AndAlso h.Node.HasChildren, HitInfoType.Button, HitInfoType.RowIndent)
                Return h
            End If
            For Each c In ColumnBounds()
                If pt.X >= c.Item2 AndAlso pt.X < c.Item2 + c.Item3 Then h.Column = c.Item1 : h.HitInfoType = HitInfoType.Cell : Return h
            Next
            h.HitInfoType = HitInfoType.Row
            Return h
        End Function

        ' ---- painting ----

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            UpdateScroll()
            Dim g = e.Graphics
            g.Clear(If(Appearance.Empty.BackColor.IsEmpty, BackColor, Appearance.Empty.BackColor))
            Dim cols = ColumnBounds()
            Dim rh = RowH, top = HeaderH
            If OptionsView.ShowColumns Then
                g.FillRectangle(SystemBrushes.Control, 0, 0, ClientSize.Width, top)
                For Each c In cols
                    g.DrawRectangle(SystemPens.ControlDark, c.Item2, 0, c.Item3 - 1, top - 1)
                    TextRenderer.DrawText(g, c.Item1.Caption, Font, New Rectangle(c.Item2 + 2, 0, c.Item3 - 4, top), ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis)
                Next
            End If
            Dim rows = Me.Rows
            Dim first = TopVisibleNodeIndex
            For r = first To Math.Min(rows.Count - 1, first + VisibleRowCount)
                Dim n = rows(r)
                Dim y = top + (r - first) * rh
                Dim focused = n Is _focused
                For ci = 0 To cols.Count - 1
                    Dim col = cols(ci).Item1
                    Dim x = cols(ci).Item2, w = cols(ci).Item3
                    Dim a As New AppearanceObject
                    a.Assign(Appearance.Row)
                    a.Font = If(Appearance.Row.Options.UseFont, Appearance.Row.Font, Font)
                    If a.ForeColor.IsEmpty Then a.ForeColor = ForeColor
                    If focused Then
                        a.BackColor = If(Appearance.FocusedRow.BackColor.IsEmpty, SystemColors.Highlight, Appearance.FocusedRow.BackColor)
                        If Appearance.FocusedRow.BackColor.IsEmpty Then a.ForeColor = SystemColors.HighlightText
                        If Not Appearance.FocusedRow.ForeColor.IsEmpty Then a.ForeColor = Appearance.FocusedRow.ForeColor
                    End If
                    RaiseEvent NodeCellStyle(Me, New GetCustomNodeCellStyleEventArgs(n, col, a))
                    Dim cell As New Rectangle(x, y, w, rh)
                    Dim textX = x
                    If ci = 0 Then textX = Indicator + (n.Level + If(OptionsView.ShowRoot, 1, 0)) * TreeLevelWidth
                    Dim textRect As New Rectangle(textX + 2, y, Math.Max(0, x + w - textX - 2), rh)
                    Dim ce As New CustomDrawNodeCellEventArgs(n, col, a, g, textRect, n.GetDisplayText(col.AbsoluteIndex))
                    RaiseEvent CustomDrawNodeCell(Me, ce)
                    If Not a.BackColor.IsEmpty AndAlso a.BackColor <> Color.Transparent Then
                        Using b As New SolidBrush(a.BackColor)
                            g.FillRectangle(b, If(ci = 0, New Rectangle(textX, y, x + w - textX, rh), cell))
                        End Using
                    End If
                    If Not ce.Handled Then
                        TextRenderer.DrawText(g, ce.CellText, a.Font, textRect, a.ForeColor, TextFormatFlags.VerticalCenter Or TextFormatFlags.EndEllipsis Or TextFormatFlags.NoPrefix)
                    End If
                    If OptionsView.ShowVertLines Then g.DrawLine(SystemPens.ControlLight, x + w - 1, y, x + w - 1, y + rh)
                Next
                If n.HasChildren AndAlso (OptionsView.ShowRoot OrElse n.Level > 0) Then
                    Dim bx = Indicator + (n.Level + If(OptionsView.ShowRoot, 1, 0) - 1) * TreeLevelWidth + (TreeLevelWidth - 9) \ 2
                    Dim by = y + (rh - 9) \ 2
                    g.FillRectangle(SystemBrushes.Window, bx, by, 8, 8)
                    g.DrawRectangle(SystemPens.ControlDarkDark, bx, by, 8, 8)
                    g.DrawLine(SystemPens.ControlText, bx + 2, by + 4, bx + 6, by + 4)
                    If Not n.Expanded Then g.DrawLine(SystemPens.ControlText, bx + 4, by + 2, bx + 4, by + 6)
                End If
                If OptionsView.ShowHorzLines Then g.DrawLine(SystemPens.ControlLight, 0, y + rh - 1, ClientSize.Width, y + rh - 1)
                If focused AndAlso Focused Then ControlPaint.DrawFocusRectangle(g, New Rectangle(0, y, ClientSize.Width - If(_scroll.Visible, _scroll.Width, 0), rh))
            Next
            If _borderStyle <> BorderStyles.NoBorder Then ControlPaint.DrawBorder(g, ClientRectangle, SystemColors.ControlDark, ButtonBorderStyle.Solid)
            MyBase.OnPaint(e)
        End Sub

        ' ---- mouse and keys ----

        Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
            If CanFocus Then Focus()
            _rightDown = (e.Button = MouseButtons.Right)
            Dim h = CalcHitInfo(e.Location)
            If h.Node IsNot Nothing Then
                If h.HitInfoType = HitInfoType.Button AndAlso e.Button = MouseButtons.Left Then
                    h.Node.Expanded = Not h.Node.Expanded
                Else
                    FocusedNode = h.Node
                End If
            End If
            MyBase.OnMouseDown(e)
        End Sub
        Private _menuPending As Boolean, _rightDown As Boolean
        ''' <summary>The context menu opens after MouseUp, so a menu chosen in a MouseUp handler is the one shown.</summary>
        Protected Overrides Sub WndProc(ByRef m As Message)
            If m.Msg = &H7B AndAlso _rightDown Then _menuPending = True : Return
            MyBase.WndProc(m)
        End Sub
        Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
            MyBase.OnMouseUp(e)
            _rightDown = False
            If _menuPending Then
                _menuPending = False
                If ContextMenuStrip IsNot Nothing AndAlso Not ContextMenuStrip.Visible Then ContextMenuStrip.Show(MousePosition)
            End If
        End Sub
        Protected Overrides Sub OnDoubleClick(e As EventArgs)
            Dim h = CalcHitInfo(PointToClient(MousePosition))
            MyBase.OnDoubleClick(e)
            If OptionsBehavior.AllowExpandOnDblClick AndAlso h.Node IsNot Nothing AndAlso h.Node.HasChildren AndAlso h.HitInfoType <> HitInfoType.Button Then h.Node.Expanded = Not h.Node.Expanded
        End Sub
        Protected Overrides Sub OnMouseWheel(e As MouseEventArgs)
            TopVisibleNodeIndex -= Math.Sign(e.Delta) * 3
            MyBase.OnMouseWheel(e)
        End Sub
        Protected Overrides Function IsInputKey(keyData As Keys) As Boolean
            Select Case keyData And Keys.KeyCode
                Case Keys.Up, Keys.Down, Keys.Left, Keys.Right, Keys.PageUp, Keys.PageDown, Keys.Home, Keys.End
                    Return True
            End Select
            Return MyBase.IsInputKey(keyData)
        End Function
        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            MyBase.OnKeyDown(e)
            If e.Handled OrElse Rows.Count = 0 Then Return
            Dim i = Rows.IndexOf(_focused)
            Select Case e.KeyCode
                Case Keys.Up : i -= 1
                Case Keys.Down : i += 1
                Case Keys.PageUp : i -= VisibleRowCount
                Case Keys.PageDown : i += VisibleRowCount
                Case Keys.Home : i = 0
                Case Keys.End : i = Rows.Count - 1
                Case Keys.Right, Keys.Add
                    If _focused IsNot Nothing AndAlso _focused.HasChildren Then
                        If Not _focused.Expanded Then _focused.Expanded = True Else i += 1
                    End If
                Case Keys.Left, Keys.Subtract
                    If _focused IsNot Nothing Then
                        If _focused.Expanded Then
                            _focused.Expanded = False
                        ElseIf _focused.ParentNode IsNot Nothing Then
                            i = Rows.IndexOf(_focused.ParentNode)
                        End If
                    End If
                Case Else : Return
            End Select
            i = Math.Max(0, Math.Min(Rows.Count - 1, i))
            FocusedNode = Rows(i)
            e.Handled = True
        End Sub
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            MyBase.OnGotFocus(e) : MyBase.Invalidate()
        End Sub
        Protected Overrides Sub OnLostFocus(e As EventArgs)
            MyBase.OnLostFocus(e) : MyBase.Invalidate()
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            Invalidate()
        End Sub
    End Class

End Namespace
