' Stand-in for the DevExpress XtraBars ribbon (outside library, not served here).
' The ribbon is a control docked at the top: a row with the application menu button, the quick
' access toolbar and the caption, then one tab per page; each tab shows its groups side by side
' and each group its item links as buttons and editors. The status bar docks at the bottom.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraBars.Ribbon

    <Flags>
    Public Enum RibbonItemStyles
        [Default] = 0
        Large = 1
        SmallWithText = 2
        SmallWithoutText = 4
        All = 7
    End Enum
    Public Enum RibbonControlStyle
        [Default] = 0
        Office2007 = 1
        Office2010 = 2
        Office2013 = 3
        MacOffice = 4
    End Enum

    ''' <summary>A form with a ribbon at the top and a status bar at the bottom.</summary>
    Public Class RibbonForm
        Inherits Form
        ''' <summary>A key that is an item's ItemShortcut clicks that item, but editing keys stay with a text box being edited.</summary>
        Protected Overrides Function ProcessCmdKey(ByRef msg As Message, keyData As Keys) As Boolean
            Dim c As Control = Me
            While TypeOf c Is ContainerControl AndAlso CType(c, ContainerControl).ActiveControl IsNot Nothing
                c = CType(c, ContainerControl).ActiveControl
            End While
            Dim k = keyData And Keys.KeyCode
            Dim editKey = k = Keys.Delete OrElse k = Keys.Back OrElse (keyData And Keys.Modifiers) = Keys.Control AndAlso "CVXZYA".Contains(ChrW(k))
            If _ribbon IsNot Nothing AndAlso Not (TypeOf c Is TextBoxBase AndAlso editKey) Then
                For Each item In _ribbon.Items
                    If item IsNot Nothing AndAlso item.ItemShortcut IsNot Nothing AndAlso item.ItemShortcut.Key = keyData AndAlso item.Enabled AndAlso item.Shown Then
                        item.PerformClick()
                        Return True
                    End If
                Next
            End If
            Return MyBase.ProcessCmdKey(msg, keyData)
        End Function
        Private _ribbon As RibbonControl
        Public Property StatusBar As RibbonStatusBar
        Public ReadOnly Property LookAndFeel As New LookAndFeel.UserLookAndFeel
        ' The forms' code calls the string functions Left and Right by their bare names; with a
        ' string and a length these give them, without arguments the form's edges.
        Public Overloads Property Left As Integer
            Get
                Return MyBase.Left
            End Get
            Set(value As Integer)
                MyBase.Left = value
            End Set
        End Property
        Public Overloads ReadOnly Property Left(str As String, length As Integer) As String
            Get
                Return Strings.Left(str, length)
            End Get
        End Property
        Public Overloads ReadOnly Property Right As Integer
            Get
                Return MyBase.Right
            End Get
        End Property
        Public Overloads ReadOnly Property Right(str As String, length As Integer) As String
            Get
                Return Strings.Right(str, length)
            End Get
        End Property
        Public Property Ribbon As RibbonControl
            Get
                Return _ribbon
            End Get
            Set(value As RibbonControl)
                _ribbon = value
                If value IsNot Nothing AndAlso Not Controls.Contains(value) Then Controls.Add(value)
            End Set
        End Property
    End Class

    Public Class RibbonPageCollection
        Inherits ItemList(Of RibbonPage)
        Private ReadOnly _ribbon As RibbonControl
        Friend Sub New(ribbon As RibbonControl)
            _ribbon = ribbon
        End Sub
        Public Overloads Sub AddRange(pages As RibbonPage())
            MyBase.AddRange(pages)
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonPage)
            item.Ribbon = _ribbon
            MyBase.InsertItem(index, item)
        End Sub
        ''' <summary>The page with this caption.</summary>
        Default Public Overloads ReadOnly Property Item(text As String) As RibbonPage
            Get
                Return Me.FirstOrDefault(Function(p) p.Text = text)
            End Get
        End Property
    End Class

    Public Class RibbonPageGroupCollection
        Inherits ItemList(Of RibbonPageGroup)
        Private ReadOnly _page As RibbonPage
        Friend Sub New(page As RibbonPage)
            _page = page
        End Sub
        Public Overloads Sub AddRange(groups As RibbonPageGroup())
            MyBase.AddRange(groups)
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As RibbonPageGroup)
            item.Page = _page
            MyBase.InsertItem(index, item)
        End Sub
        ''' <summary>The group with this caption.</summary>
        Default Public Overloads ReadOnly Property Item(text As String) As RibbonPageGroup
            Get
                Return Me.FirstOrDefault(Function(g) g.Text = text OrElse g.Name = text)
            End Get
        End Property
    End Class

    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class RibbonPage
        Inherits Component
        Private _text As String = ""
        Private _visible As Boolean = True
        Friend Ribbon As RibbonControl
        Public ReadOnly Property Groups As RibbonPageGroupCollection
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Image As Image
        Public Sub New()
            Groups = New RibbonPageGroupCollection(Me)
            AddHandler Groups.Changed, Sub() Ribbon?.RequestRebuild()
        End Sub
        Public Sub New(text As String)
            Me.New()
            _text = text
        End Sub
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "") : Ribbon?.RequestRebuild()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Ribbon?.RequestRebuild()
            End Set
        End Property
        Public ReadOnly Property PageIndex As Integer
            Get
                Return If(Ribbon Is Nothing, -1, Ribbon.Pages.IndexOf(Me))
            End Get
        End Property
    End Class

    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class RibbonPageGroup
        Inherits Component
        Private _text As String = ""
        Private _visible As Boolean = True
        Friend Page As RibbonPage
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Glyph As Image
        Public Sub New()
            AddHandler ItemLinks.Changed, Sub() Page?.Ribbon?.RequestRebuild()
        End Sub
        Public Sub New(text As String)
            Me.New()
            _text = text
        End Sub
        Public Property Text As String
            Get
                Return _text
            End Get
            Set(value As String)
                _text = If(value, "") : Page?.Ribbon?.RequestRebuild()
            End Set
        End Property
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Page?.Ribbon?.RequestRebuild()
            End Set
        End Property
        Public ReadOnly Property Ribbon As RibbonControl
            Get
                Return Page?.Ribbon
            End Get
        End Property
    End Class

    ''' <summary>The quick access toolbar: its links are shown in the ribbon's top row.</summary>
    Public Class RibbonQuickAccessToolbar
        Private ReadOnly _ribbon As RibbonControl
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Friend Sub New(ribbon As RibbonControl)
            _ribbon = ribbon
            AddHandler ItemLinks.Changed, Sub() _ribbon.RequestRebuild()
        End Sub
        ''' <summary>Writes the toolbar's links (item names and group starts) to an XML file.</summary>
        Public Sub SaveLayoutToXml(path As String)
            ' The XML written here is this stub's own shape: one Link element per link, with the
            ' item's name and BeginGroup. DevExpress writes its own layout serialization format,
            ' so files saved by one are not interchangeable with the other.
            Dim x As New XElement("QuickAccessToolbar",
                From l In ItemLinks Select New XElement("Link", New XAttribute("Item", l.Item.Name), New XAttribute("BeginGroup", l.BeginGroup)))
            x.Save(path)
        End Sub
        ''' <summary>Reads links written by SaveLayoutToXml; items are found by name among the ribbon's items.</summary>
        Public Sub RestoreLayoutFromXml(path As String)
            Dim x = XElement.Load(path)
            ItemLinks.BeginUpdate()
            ItemLinks.Clear()
            For Each e In x.Elements("Link")
                Dim item = _ribbon.Items.FirstOrDefault(Function(i) i.Name = CStr(e.Attribute("Item")))
                If item IsNot Nothing Then ItemLinks.Add(item, CBool(e.Attribute("BeginGroup")))
            Next
            ItemLinks.EndUpdate()
        End Sub
    End Class

    Public Class RibbonBarItems
        Inherits ItemList(Of BarItem)
        Private ReadOnly _ribbon As RibbonControl
        Friend Sub New(ribbon As RibbonControl)
            _ribbon = ribbon
        End Sub
        Public Overloads Sub AddRange(items As BarItem())
            MyBase.AddRange(items)
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As BarItem)
            If item IsNot Nothing Then item.Ribbon = _ribbon
            MyBase.InsertItem(index, item)
        End Sub
        ''' <summary>The item with this name.</summary>
        Default Public Overloads ReadOnly Property Item(name As String) As BarItem
            Get
                Return Me.FirstOrDefault(Function(i) i.Name = name)
            End Get
        End Property
    End Class

    ''' <summary>The ribbon control: pages as tabs, groups side by side, item links as buttons and editors.</summary>
    <DefaultEvent("SelectedPageChanged")>
    Public Class RibbonControl
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _top As New FlowLayoutPanel With {.Dock = DockStyle.Top, .Height = 26, .WrapContents = False, .Padding = New Padding(2, 1, 2, 1)}
        Private ReadOnly _tabs As New TabControl With {.Dock = DockStyle.Fill}
        Private ReadOnly _caption As New Label With {.AutoSize = True, .Margin = New Padding(20, 5, 0, 0)}
        Private _selected As RibbonPage
        Private _pending, _building As Boolean
        Private _appCaption As String = ""
        Private _statusBar As RibbonStatusBar
        Public Event SelectedPageChanged As EventHandler
        Public ReadOnly Property Pages As RibbonPageCollection
        Public ReadOnly Property Items As RibbonBarItems
        Public ReadOnly Property Toolbar As RibbonQuickAccessToolbar
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public ReadOnly Property ExpandCollapseItem As New BarButtonItem
        Public ReadOnly Property Manager As New BarManager
        Public Property MaxItemId As Integer
        ''' <summary>
        ''' Rebuild never reads the style, so every value draws the same plain tabs. In DevExpress
        ''' the style changes the ribbon's look and layout.
        ''' </summary>
        Public Property RibbonStyle As RibbonControlStyle
        Public Property ShowApplicationButton As DefaultBoolean = DefaultBoolean.Default
        Public Property ApplicationButtonText As String
        Public Property ApplicationIcon As Bitmap
        Public Property ApplicationButtonDropDownControl As Object
        Public Property AutoSizeItems As Boolean
        Public Property Images As Object
        Public Property LargeImages As Object
        ''' <summary>
        ''' Only stored: nothing in this stub reads it, so the ribbon stays fully expanded.
        ''' DevExpress collapses a minimized ribbon to its tab headers.
        ''' </summary>
        Public Property Minimized As Boolean
        ''' <summary>
        ''' Never read here, so pressing Alt shows no key tips. DevExpress shows them when this is
        ''' True.
        ''' </summary>
        Public Property AllowKeyTips As Boolean = True

        ''' <summary>Top row, tab headers, a group (88) and room for the page's scroll bar.</summary>
        Private Const RibbonHeight = 168
        Public Sub New()
            Pages = New RibbonPageCollection(Me)
            Items = New RibbonBarItems(Me)
            Toolbar = New RibbonQuickAccessToolbar(Me)
            Manager.Form = Me
            AddHandler Pages.Changed, Sub() RequestRebuild()
            Dock = DockStyle.Top
            Height = RibbonHeight
            Controls.Add(_tabs)
            Controls.Add(_top)
            AddHandler _tabs.SelectedIndexChanged, AddressOf TabChanged
        End Sub
        Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
            ' Every bounds change keeps the height at RibbonHeight, so a Height set by the form or
            ' a docking layout never resizes the ribbon. DevExpress sizes its ribbon from its
            ' style, its minimized state and its content instead.
            MyBase.SetBoundsCore(x, y, width, RibbonHeight, specified)
        End Sub
        Public Property ApplicationCaption As String
            Get
                Return _appCaption
            End Get
            Set(value As String)
                _appCaption = If(value, "")
                _caption.Text = _appCaption
            End Set
        End Property
        Public Property StatusBar As RibbonStatusBar
            Get
                Return _statusBar
            End Get
            Set(value As RibbonStatusBar)
                _statusBar = value
                If value IsNot Nothing Then value.Ribbon = Me
            End Set
        End Property
        Public Property SelectedPage As RibbonPage
            Get
                Return _selected
            End Get
            Set(value As RibbonPage)
                If value Is _selected Then Return
                _selected = value
                Dim tab = _tabs.TabPages.Cast(Of TabPage).FirstOrDefault(Function(t) t.Tag Is value)
                If tab IsNot Nothing AndAlso _tabs.SelectedTab IsNot tab Then
                    _tabs.SelectedTab = tab
                Else
                    RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
                End If
            End Set
        End Property
        Private Sub TabChanged(sender As Object, e As EventArgs)
            If _building OrElse _tabs.SelectedTab Is Nothing Then Return
            _selected = CType(_tabs.SelectedTab.Tag, RibbonPage)
            RaiseEvent SelectedPageChanged(Me, EventArgs.Empty)
        End Sub
        ''' <summary>Asks for the tabs to be built again once the current work is done.</summary>
        Friend Sub RequestRebuild()
            If _pending OrElse Not IsHandleCreated Then Return
            _pending = True
            BeginInvoke(New MethodInvoker(AddressOf Rebuild))
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub
        ''' <summary>Builds the top row and one tab per visible page from the current pages, groups and links.</summary>
        Private Sub Rebuild()
            _pending = False
            _building = True
            SuspendLayout()
            Try
                For Each c As Control In _top.Controls.Cast(Of Control).ToList()
                    If c IsNot _caption Then c.Dispose()
                Next
                _top.Controls.Clear()
                Dim menu = TryCast(ApplicationButtonDropDownControl, PopupMenuBase)
                If menu IsNot Nothing OrElse ShowApplicationButton = DefaultBoolean.True Then
                    Dim b As New Button With {.Text = If(String.IsNullOrEmpty(ApplicationButtonText), "≡", ApplicationButtonText), .AutoSize = True, .Height = 22, .Margin = New Padding(1),
                                              .FlatStyle = FlatStyle.Flat, .Image = ApplicationIcon, .TextImageRelation = TextImageRelation.ImageBeforeText}
                    AddHandler b.Click, Sub() menu?.ShowPopup(b.PointToScreen(New Point(0, b.Height)))
                    _top.Controls.Add(b)
                End If
                For Each l In Toolbar.ItemLinks
                    Dim v = l.Item.CreateView(l, False)
                    If TypeOf v Is BarLinkButton Then CType(v, BarLinkButton).NoText = True
                    _top.Controls.Add(v)
                Next
                _top.Controls.Add(_caption)
                For Each t As TabPage In _tabs.TabPages.Cast(Of TabPage).ToList()
                    t.Dispose()
                Next
                _tabs.TabPages.Clear()
                For Each p In Pages
                    If Not p.Visible Then Continue For
                    Dim tab As New TabPage(p.Text) With {.Tag = p, .Padding = Padding.Empty}
                    Dim row As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False, .AutoScroll = True, .Padding = Padding.Empty}
                    For Each g In p.Groups
                        If g.Visible Then row.Controls.Add(BuildGroup(g))
                    Next
                    tab.Controls.Add(row)
                    _tabs.TabPages.Add(tab)
                Next
                If _selected Is Nothing OrElse Not Pages.Contains(_selected) OrElse Not _selected.Visible Then _selected = Pages.FirstOrDefault(Function(p) p.Visible)
                Dim sel = _tabs.TabPages.Cast(Of TabPage).FirstOrDefault(Function(t) t.Tag Is _selected)
                If sel IsNot Nothing Then _tabs.SelectedTab = sel
            Finally
                _building = False
                ResumeLayout()
            End Try
        End Sub
        ''' <summary>A group: its links in columns (large ones full height, small ones three high) over its caption.</summary>
        Private Function BuildGroup(g As RibbonPageGroup) As Control
            Dim box As New Panel With {.Height = 88, .Margin = New Padding(1, 1, 3, 1)}
            Dim cap As New Label With {.Text = g.Text, .Dock = DockStyle.Bottom, .Height = 16, .TextAlign = ContentAlignment.MiddleCenter, .ForeColor = SystemColors.GrayText}
            Dim flow As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .FlowDirection = FlowDirection.TopDown, .WrapContents = True, .Padding = Padding.Empty}
            For Each l In g.ItemLinks
                If l.Item Is Nothing Then Continue For
                Dim large = (l.Item.RibbonStyle And RibbonItemStyles.Large) <> 0 AndAlso (l.Item.LargeImage() IsNot Nothing OrElse l.Item.RibbonStyle = RibbonItemStyles.Large) AndAlso TypeOf l.Item IsNot BarEditItem AndAlso TypeOf l.Item IsNot BarButtonGroup AndAlso TypeOf l.Item IsNot BarStaticItem
                Dim v = l.Item.CreateView(l, large)
                If TypeOf l.Item Is RibbonGalleryBarItem Then v.Height = 70
                If l.BeginGroup AndAlso flow.Controls.Count > 0 Then flow.SetFlowBreak(flow.Controls(flow.Controls.Count - 1), True)
                flow.Controls.Add(v)
            Next
            box.Controls.Add(flow)
            box.Controls.Add(cap)
            Dim w = TextRenderer.MeasureText(g.Text, cap.Font).Width + 8
            flow.PerformLayout()
            For Each c As Control In flow.Controls
                w = Math.Max(w, c.Right + c.Margin.Right)
            Next
            box.Width = w + 2
            AddHandler box.Paint, Sub(s, e) e.Graphics.DrawLine(SystemPens.ControlDark, box.Width - 1, 2, box.Width - 1, box.Height - 4)
            Return box
        End Function
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            RequestRebuild()
        End Sub
    End Class

    ''' <summary>The menu of the ribbon's application button.</summary>
    Public Class ApplicationMenu
        Inherits PopupMenuBase
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    ''' <summary>The status bar: its links shown left to right, right-aligned ones at the right.</summary>
    Public Class RibbonStatusBar
        Inherits Control
        Private ReadOnly _left As New FlowLayoutPanel With {.Dock = DockStyle.Fill, .WrapContents = False}
        Private ReadOnly _right As New FlowLayoutPanel With {.Dock = DockStyle.Right, .WrapContents = False, .AutoSize = True, .FlowDirection = FlowDirection.RightToLeft}
        Private _pending As Boolean
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Property Ribbon As RibbonControl
        Public Sub New()
            Dock = DockStyle.Bottom
            Height = 27
            Controls.Add(_left)
            Controls.Add(_right)
            AddHandler ItemLinks.Changed, Sub() Rebuild()
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            Rebuild()
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            e.Graphics.DrawLine(SystemPens.ControlDark, 0, 0, Width, 0)
        End Sub
        Private Sub Rebuild()
            If Not IsHandleCreated Then Return
            For Each p In {_left, _right}
                For Each c As Control In p.Controls.Cast(Of Control).ToList()
                    c.Dispose()
                Next
            Next
            For Each l In ItemLinks
                Dim v = l.Item.CreateView(l, False)
                If l.Item.Alignment = BarItemLinkAlignment.Right Then _right.Controls.Add(v) Else _left.Controls.Add(v)
            Next
        End Sub
    End Class

    ' ---- gallery ----

    Public Class GalleryItem
        Private _caption As String = ""
        Private _checked As Boolean
        Friend Group As GalleryItemGroup
        Public Property Description As String = ""
        Public Property ImageIndex As Integer = -1
        Public Property Image As Image
        Public Property Tag As Object
        Public Property Visible As Boolean = True
        Public Property SuperTip As SuperToolTip
        Public Sub New()
        End Sub
        Public Sub New(image As Image, caption As String, description As String)
            Me.Image = image : _caption = caption : Me.Description = description
        End Sub
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "") : Group?.Items.Notify()
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                _checked = value : Group?.Items.Notify()
            End Set
        End Property
        Public ReadOnly Property GalleryGroup As GalleryItemGroup
            Get
                Return Group
            End Get
        End Property
    End Class

    Public Class GalleryItemCollection
        Inherits ItemList(Of GalleryItem)
        Private ReadOnly _group As GalleryItemGroup
        Friend Sub New(group As GalleryItemGroup)
            _group = group
        End Sub
        Public Overloads Sub AddRange(items As GalleryItem())
            MyBase.AddRange(items)
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As GalleryItem)
            item.Group = _group
            MyBase.InsertItem(index, item)
        End Sub
        Protected Overrides Sub OnChanged()
            MyBase.OnChanged()
            _group.Gallery?.Groups.Notify()
        End Sub
    End Class

    Public Class GalleryItemGroup
        Friend Gallery As Gallery.BaseGallery
        Public ReadOnly Property Items As GalleryItemCollection
        Public Property Caption As String = ""
        Public Property Visible As Boolean = True
        Public Sub New()
            Items = New GalleryItemCollection(Me)
        End Sub
    End Class

    Public Class GalleryItemGroupCollection
        Inherits ItemList(Of GalleryItemGroup)
        Private ReadOnly _gallery As Gallery.BaseGallery
        Friend Sub New(gallery As Gallery.BaseGallery)
            _gallery = gallery
        End Sub
        Public Overloads Sub AddRange(groups As GalleryItemGroup())
            MyBase.AddRange(groups)
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As GalleryItemGroup)
            item.Gallery = _gallery
            MyBase.InsertItem(index, item)
        End Sub
    End Class

    Public Class GalleryItemEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As GalleryItem
        Public ReadOnly Property Gallery As Gallery.BaseGallery
        Public Sub New(gallery As Gallery.BaseGallery, item As GalleryItem)
            Me.Gallery = gallery : Me.Item = item
        End Sub
    End Class
    Public Class GalleryItemClickEventArgs
        Inherits GalleryItemEventArgs
        Public Sub New(gallery As Gallery.BaseGallery, item As GalleryItem)
            MyBase.New(gallery, item)
        End Sub
    End Class
    Public Delegate Sub GalleryItemClickEventHandler(sender As Object, e As GalleryItemClickEventArgs)

End Namespace

Namespace DevExpress.XtraBars.Ribbon.Gallery

    ''' <summary>Groups of gallery items with their images; ItemClick when one is clicked.</summary>
    Public Class BaseGallery
        Public ReadOnly Property Groups As GalleryItemGroupCollection
        Public Property Images As Object
        Public Property ImageSize As New Size(32, 32)
        Public Property ColumnCount As Integer
        ''' <summary>
        ''' No code in this stub reads RowCount; only ColumnCount affects the gallery view's width.
        ''' A DevExpress in-ribbon gallery uses it to set how many rows of items it shows.
        ''' </summary>
        Public Property RowCount As Integer
        Public Property ShowItemText As Boolean
        Public Property Appearance As New AppearanceObject
        Public Event ItemClick As GalleryItemClickEventHandler
        Public Sub New()
            Groups = New GalleryItemGroupCollection(Me)
        End Sub
        ''' <summary>All items of all groups, in order (a new list).</summary>
        Public Function GetAllItems() As List(Of GalleryItem)
            Return Groups.SelectMany(Function(g) g.Items).ToList()
        End Function
        Public Function GetItemByCaption(caption As String) As GalleryItem
            Return GetAllItems().FirstOrDefault(Function(i) i.Caption = caption)
        End Function
        Friend Function ImageOf(item As GalleryItem) As Image
            Return If(item.Image, ImageComboBoxEdit.ImageOf(Images, item.ImageIndex))
        End Function
        Friend Sub Click(item As GalleryItem)
            RaiseEvent ItemClick(Me, New GalleryItemClickEventArgs(Me, item))
        End Sub
    End Class

    Public Class InRibbonGallery
        Inherits BaseGallery
        Friend Owner As RibbonGalleryBarItem
    End Class

    ''' <summary>The gallery of a gallery control; here a plain holder of groups.</summary>
    Public Class GalleryControlGallery
        Inherits BaseGallery
    End Class

    ''' <summary>Shows a gallery's items as image buttons in rows; rebuilt when its items change.</summary>
    Friend Class GalleryView
        Inherits FlowLayoutPanel
        Private ReadOnly _gallery As BaseGallery
        Private Shared _tip As ToolTip
        Public Sub New(gallery As BaseGallery)
            _gallery = gallery
            AutoScroll = True : WrapContents = True : Margin = New Padding(1) : Padding = Padding.Empty
            Width = 240 : Height = 70
            BorderStyle = Windows.Forms.BorderStyle.FixedSingle
            AddHandler gallery.Groups.Changed, AddressOf Fill
            Fill()
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            RemoveHandler _gallery.Groups.Changed, AddressOf Fill
            MyBase.Dispose(disposing)
        End Sub
        Private Sub Fill()
            If _tip Is Nothing Then _tip = New ToolTip
            SuspendLayout()
            For Each c As Control In Controls.Cast(Of Control).ToList()
                c.Dispose()
            Next
            Dim sz = _gallery.ImageSize
            For Each item In _gallery.GetAllItems()
                ' Only the item's own Visible is checked, and group captions are never drawn.
                ' Items of a group whose Visible is False still appear, unlike a DevExpress
                ' gallery, which hides invisible groups with their items.
                If Not item.Visible Then Continue For
                Dim it = item
                Dim b As New Button With {.FlatStyle = FlatStyle.Flat, .Margin = New Padding(1), .Image = _gallery.ImageOf(item),
                                          .TextImageRelation = TextImageRelation.ImageAboveText, .Text = If(_gallery.ShowItemText, item.Caption, ""),
                                          .BackColor = If(item.Checked, SystemColors.ControlDark, Color.Transparent)}
                b.FlatAppearance.BorderSize = If(item.Checked, 1, 0)
                Dim tw = If(b.Text = "", 0, TextRenderer.MeasureText(b.Text, b.Font).Width)
                b.Size = New Size(Math.Max(sz.Width, Math.Min(tw, 80)) + 8, sz.Height + If(b.Text = "", 6, 20))
                _tip.SetToolTip(b, If(item.Description <> "", item.Description, item.Caption))
                AddHandler b.Click, Sub() _gallery.Click(it)
                Controls.Add(b)
            Next
            If _gallery.ColumnCount > 0 AndAlso Controls.Count > 0 Then Width = Math.Min(400, _gallery.ColumnCount * (Controls(0).Width + 2) + SystemInformation.VerticalScrollBarWidth + 4)
            ResumeLayout()
        End Sub
    End Class

End Namespace
