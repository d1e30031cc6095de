' Stand-in for the DevExpress XtraBars items and menus (outside library, not served here).
' Bar items are components; each place that holds a link to an item (a ribbon group, the quick
' access toolbar, a status bar, a menu) shows it as a WinForms button, label, editor or menu item,
' and a click raises the item's ItemClick with the bar manager as sender.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.XtraEditors
Imports DevExpress.XtraEditors.Repository
Imports DevExpress.XtraBars.Ribbon

Namespace DevExpress.XtraBars

    Public Enum BarItemVisibility
        Always = 0
        Never = 1
        OnlyInCustomizing = 2
        OnlyInRuntime = 3
    End Enum
    Public Enum BarItemLinkAlignment
        [Default] = 0
        Left = 1
        Right = 2
    End Enum
    Public Enum BarButtonStyle
        [Default] = 0
        Check = 1
        DropDown = 2
        CheckDropDown = 3
    End Enum
    Public Enum BarItemEventFireMode
        [Default] = 0
        Immediate = 1
        Postponed = 2
    End Enum
    Public Enum MenuDrawMode
        [Default] = 0
        LargeImagesText = 1
        LargeImagesTextDescription = 2
        SmallImagesText = 3
    End Enum

    Public Class BarShortcut
        Public ReadOnly Property Key As Keys
        Public Sub New()
        End Sub
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub
        Public Overrides Function ToString() As String
            Return If(Key = Keys.None, "", New KeysConverter().ConvertToString(Key))
        End Function
    End Class

    Public Class ItemClickEventArgs
        Inherits EventArgs
        Public ReadOnly Property Item As BarItem
        Public ReadOnly Property Link As BarItemLink
        Public Sub New(item As BarItem, link As BarItemLink)
            Me.Item = item : Me.Link = link
        End Sub
    End Class
    Public Delegate Sub ItemClickEventHandler(sender As Object, e As ItemClickEventArgs)

    ''' <summary>One place where an item is shown.</summary>
    Public Class BarItemLink
        Public ReadOnly Property Item As BarItem
        Public Property BeginGroup As Boolean
        Public Property Visible As Boolean = True
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public ReadOnly Property Caption As String
            Get
                Return Item.Caption
            End Get
        End Property
    End Class

    Public Class BarItemLinkCollection
        Inherits ItemList(Of BarItemLink)
        Public Overloads Function Add(item As BarItem) As BarItemLink
            Return Add(item, False)
        End Function
        Public Overloads Function Add(item As BarItem, beginGroup As Boolean) As BarItemLink
            Dim l As New BarItemLink(item) With {.BeginGroup = beginGroup}
            MyBase.Add(l)
            Return l
        End Function
        ''' <summary>
        ''' keyTip, dropDownKeyTip and visible are dropped, so the new link stays visible even when
        ''' visible is False; DevExpress applies the visible argument to the link it adds.
        ''' </summary>
        Public Overloads Function Add(item As BarItem, beginGroup As Boolean, keyTip As String, dropDownKeyTip As String, visible As Boolean) As BarItemLink
            Return Add(item, beginGroup)
        End Function
        Public Overloads Sub Remove(item As BarItem)
            For i = Count - 1 To 0 Step -1
                If Me(i).Item Is item Then RemoveAt(i)
            Next
        End Sub
    End Class

    Public Class LinkPersistInfo
        Public Property Item As BarItem
        Public Property BeginGroup As Boolean
        Public Sub New()
        End Sub
        Public Sub New(item As BarItem)
            Me.Item = item
        End Sub
        Public Sub New(item As BarItem, beginGroup As Boolean)
            Me.Item = item : Me.BeginGroup = beginGroup
        End Sub
    End Class

    Public Class LinksInfo
        Inherits List(Of LinkPersistInfo)
        Private ReadOnly _links As BarItemLinkCollection
        Friend Sub New(links As BarItemLinkCollection)
            _links = links
        End Sub
        Public Overloads Sub AddRange(items As LinkPersistInfo())
            MyBase.AddRange(items)
            For Each i In items
                If i.Item IsNot Nothing Then _links.Add(i.Item, i.BeginGroup)
            Next
        End Sub
    End Class

    Public Class BarItemAppearance
        Public ReadOnly Property Normal As New AppearanceObject
        Public ReadOnly Property Hovered As New AppearanceObject
        Public ReadOnly Property Pressed As New AppearanceObject
        Public ReadOnly Property Disabled As New AppearanceObject
    End Class

    ''' <summary>Owns the items of a form; the sender of their ItemClick, with the link pressed.</summary>
    Public Class BarManager
        Inherits Component
        Implements ISupportInitialize
        Public Property PressedLink As BarItemLink
        Public Property Form As Control
        Public Property Images As Object
        Public Property LargeImages As Object
        Public Property MaxItemId As Integer
        Public ReadOnly Property Items As New List(Of BarItem)
        Public ReadOnly Property RepositoryItems As New RepositoryItemCollection
        Public Shared ReadOnly Property [Default] As New BarManager
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Base of the bar items: caption, glyphs, state and the ItemClick event.</summary>
    <DesignTimeVisible(False), ToolboxItem(False)>
    Public Class BarItem
        Inherits Component
        Private _caption As String = ""
        Private _glyph, _largeGlyph As Image
        Private _enabled As Boolean = True
        Private _visibility As BarItemVisibility
        Private _superTip As SuperToolTip
        Public Event ItemClick As ItemClickEventHandler
        ''' <summary>Raised when the item looks different; the places showing it redraw.</summary>
        Friend Event StateChanged As EventHandler
        Public Property Id As Integer
        Public Property Name As String = ""
        Public Property Tag As Object
        Public Property Description As String = ""
        Public Property ItemShortcut As BarShortcut
        Public Property ShortcutKeyDisplayString As String = ""
        Public Property RibbonStyle As RibbonItemStyles = RibbonItemStyles.All
        Public Property ImageIndex As Integer = -1
        Public Property LargeImageIndex As Integer = -1
        Public Property Alignment As BarItemLinkAlignment
        Public ReadOnly Property ItemAppearance As New BarItemAppearance
        Public Property Appearance As New AppearanceObject
        Public ReadOnly Property Links As New List(Of BarItemLink)
        Friend Ribbon As RibbonControl
        Public Sub New()
        End Sub
        Friend Sub Changed()
            RaiseEvent StateChanged(Me, EventArgs.Empty)
        End Sub
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = If(value, "") : Changed()
            End Set
        End Property
        Public Property Glyph As Image
            Get
                Return _glyph
            End Get
            Set(value As Image)
                _glyph = value : Changed()
            End Set
        End Property
        Public Property LargeGlyph As Image
            Get
                Return _largeGlyph
            End Get
            Set(value As Image)
                _largeGlyph = value : Changed()
            End Set
        End Property
        Public Property Enabled As Boolean
            Get
                Return _enabled
            End Get
            Set(value As Boolean)
                _enabled = value : Changed()
            End Set
        End Property
        Public Property Visibility As BarItemVisibility
            Get
                Return _visibility
            End Get
            Set(value As BarItemVisibility)
                _visibility = value : Changed()
            End Set
        End Property
        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value : Changed()
            End Set
        End Property
        Friend ReadOnly Property Shown As Boolean
            Get
                Return _visibility <> BarItemVisibility.Never AndAlso _visibility <> BarItemVisibility.OnlyInCustomizing
            End Get
        End Property
        ''' <summary>The bar manager that is the sender of ItemClick.</summary>
        Public ReadOnly Property Manager As BarManager
            Get
                ' An item outside a ribbon reports the one shared BarManager.Default. So
                ' ItemClick's sender and PressedLink go there, not to the manager whose Items hold
                ' the item. In DevExpress, Manager is the item's own bar manager.
                Return If(Ribbon Is Nothing, BarManager.Default, Ribbon.Manager)
            End Get
        End Property
        ''' <summary>The small glyph, else the image the ribbon's Images give at ImageIndex.</summary>
        Friend Function SmallImage() As Image
            If _glyph IsNot Nothing Then Return _glyph
            If Ribbon IsNot Nothing Then Return ImageComboBoxEdit.ImageOf(Ribbon.Images, ImageIndex)
            Return Nothing
        End Function
        Friend Function LargeImage() As Image
            If _largeGlyph IsNot Nothing Then Return _largeGlyph
            If Ribbon IsNot Nothing AndAlso LargeImageIndex >= 0 Then Return ImageComboBoxEdit.ImageOf(Ribbon.LargeImages, LargeImageIndex)
            Return Nothing
        End Function
        Friend Function TipText() As String
            Return If(_superTip Is Nothing, "", _superTip.ToString())
        End Function
        Public Sub PerformClick()
            PerformClick(If(Links.Count > 0, Links(0), New BarItemLink(Me)))
        End Sub
        ''' <summary>What a click on a link to this item does.</summary>
        Friend Overridable Sub PerformClick(link As BarItemLink)
            If Not _enabled Then Return
            Manager.PressedLink = link
            Dim e As New ItemClickEventArgs(Me, link)
            RaiseEvent ItemClick(Manager, e)
        End Sub
        ''' <summary>A control showing a link to this item in a ribbon group or bar.</summary>
        Friend Overridable Function CreateView(link As BarItemLink, large As Boolean) As Control
            Return New BarLinkButton(link, large)
        End Function
        ''' <summary>A menu entry showing a link to this item.</summary>
        Friend Overridable Function CreateMenuItem(link As BarItemLink) As ToolStripItem
            Return New BarLinkMenuItem(link)
        End Function
        ''' <summary>Items the item drops down (sub items, drop-down menus); Nothing when none.</summary>
        Friend Overridable Function DropDownLinks() As BarItemLinkCollection
            Return Nothing
        End Function
        Friend Overridable ReadOnly Property IsDown As Boolean
            Get
                Return False
            End Get
        End Property
    End Class

    Public Class BarBaseButtonItem
        Inherits BarItem
        Private _down As Boolean
        Public Property ButtonStyle As BarButtonStyle
        ''' <summary>The PopupMenu shown by the arrow of a drop-down button.</summary>
        Public Property DropDownControl As Object
        Public Property Down As Boolean
            Get
                Return _down
            End Get
            Set(value As Boolean)
                If value = _down Then Return
                _down = value
                Changed()
                OnDownChanged()
            End Set
        End Property
        Protected Overridable Sub OnDownChanged()
        End Sub
        Friend Overrides ReadOnly Property IsDown As Boolean
            Get
                Return _down
            End Get
        End Property
        Friend Overrides Function DropDownLinks() As BarItemLinkCollection
            Dim m = TryCast(DropDownControl, PopupMenu)
            If m Is Nothing OrElse (ButtonStyle <> BarButtonStyle.DropDown AndAlso ButtonStyle <> BarButtonStyle.CheckDropDown) Then Return Nothing
            Return m.ItemLinks
        End Function
        Friend Overrides Sub PerformClick(link As BarItemLink)
            If Not Enabled Then Return
            If ButtonStyle = BarButtonStyle.Check OrElse ButtonStyle = BarButtonStyle.CheckDropDown Then
                Down = Not Down
            End If
            MyBase.PerformClick(link)
        End Sub
    End Class

    Public Class BarButtonItem
        Inherits BarBaseButtonItem
        Public Sub New()
        End Sub
    End Class

    Public Class BarCheckItem
        Inherits BarBaseButtonItem
        Public Event CheckedChanged As ItemClickEventHandler
        Public Sub New()
            ButtonStyle = BarButtonStyle.Check
        End Sub
        Public Property Checked As Boolean
            Get
                Return Down
            End Get
            Set(value As Boolean)
                Down = value
            End Set
        End Property
        Protected Overrides Sub OnDownChanged()
            Dim link = If(Links.Count > 0, Links(0), New BarItemLink(Me))
            RaiseEvent CheckedChanged(Manager, New ItemClickEventArgs(Me, link))
        End Sub
    End Class

    Public Class BarStaticItem
        Inherits BarItem
        Public Property AutoSize As Integer
        Public Property Width As Integer
        Public Property TextAlignment As StringAlignment = StringAlignment.Near
        Public Property LeftIndent As Integer
        Friend Overrides Function CreateView(link As BarItemLink, large As Boolean) As Control
            Return New BarLinkButton(link, False) With {.IsStatic = True}
        End Function
    End Class

    ''' <summary>An item whose links drop down as a menu.</summary>
    Public Class BarSubItem
        Inherits BarItem
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public ReadOnly Property LinksPersistInfo As LinksInfo
        Public Property MenuDrawMode As MenuDrawMode
        Public Sub New()
            LinksPersistInfo = New LinksInfo(ItemLinks)
        End Sub
        Friend Overrides Function DropDownLinks() As BarItemLinkCollection
            Return ItemLinks
        End Function
    End Class

    Public Class BarLinkContainerItem
        Inherits BarSubItem
    End Class

    ''' <summary>A row of small buttons without captions.</summary>
    Public Class BarButtonGroup
        Inherits BarItem
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Sub New()
            AddHandler ItemLinks.Changed, Sub() Changed()
        End Sub
        Friend Overrides Function CreateView(link As BarItemLink, large As Boolean) As Control
            Dim p As New FlowLayoutPanel With {.AutoSize = True, .WrapContents = False, .Margin = New Padding(1), .Padding = Padding.Empty}
            For Each l In ItemLinks
                Dim v = l.Item.CreateView(l, False)
                If TypeOf v Is BarLinkButton Then CType(v, BarLinkButton).NoText = True
                p.Controls.Add(v)
            Next
            Return p
        End Function
    End Class

    ''' <summary>An editor in a bar: the control its Edit item creates, with the caption before it.</summary>
    Public Class BarEditItem
        Inherits BarItem
        Private _edit As RepositoryItem
        Private _value As Object
        Public Event EditValueChanged As EventHandler
        Public Property EditHeight As Integer = -1
        Public Property ItemClickFireMode As BarItemEventFireMode
        Public Property Width As Integer = 100
        Public Property CaptionAlignment As HorzAlignment
        Public Property Edit As RepositoryItem
            Get
                Return _edit
            End Get
            Set(value As RepositoryItem)
                _edit = value : Changed()
            End Set
        End Property
        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Object.Equals(value, _value) Then Return
                _value = value
                Changed()
                RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Friend Overrides Function CreateView(link As BarItemLink, large As Boolean) As Control
            Return New BarEditView(Me)
        End Function
        Friend Overrides Function CreateMenuItem(link As BarItemLink) As ToolStripItem
            Return New ToolStripControlHost(New BarEditView(Me))
        End Function
    End Class

    Public Class PopupMenuBase
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Property ItemLinks As New BarItemLinkCollection
        Public Property Name As String = ""
        Public Property Manager As BarManager
        Public Property Ribbon As RibbonControl
        Public Property MenuDrawMode As MenuDrawMode
        Private _menu As ContextMenuStrip
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
        ''' <summary>Builds the menu of the links and shows it at a screen point.</summary>
        Public Sub ShowPopup(p As Point)
            HidePopup()
            _menu = BarMenus.Build(ItemLinks)
            _menu.Show(p)
        End Sub
        Public Sub HidePopup()
            If _menu IsNot Nothing Then _menu.Close() : _menu.Dispose() : _menu = Nothing
        End Sub
        Public ReadOnly Property Visible As Boolean
            Get
                Return _menu IsNot Nothing AndAlso _menu.Visible
            End Get
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class PopupMenu
        Inherits PopupMenuBase
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            MyBase.New(container)
        End Sub
    End Class

    Friend NotInheritable Class BarMenus
        ''' <summary>A context menu with one entry per shown link, separators before groups.</summary>
        Public Shared Function Build(links As BarItemLinkCollection) As ContextMenuStrip
            Dim m As New ContextMenuStrip
            Fill(m.Items, links)
            Return m
        End Function
        Public Shared Sub Fill(items As ToolStripItemCollection, links As BarItemLinkCollection)
            For Each l In links
                If Not l.Item.Shown OrElse Not l.Visible Then Continue For
                If l.BeginGroup AndAlso items.Count > 0 Then items.Add(New ToolStripSeparator)
                items.Add(l.Item.CreateMenuItem(l))
            Next
        End Sub
    End Class

    ''' <summary>A menu entry for a link; sub items open their own links.</summary>
    Friend Class BarLinkMenuItem
        Inherits ToolStripMenuItem
        Private ReadOnly _link As BarItemLink
        Public Sub New(link As BarItemLink)
            _link = link
            Dim item = link.Item
            Text = item.Caption.Replace("&", "&&")
            Image = If(item.SmallImage(), item.LargeImage())
            Enabled = item.Enabled
            Checked = item.IsDown
            ToolTipText = item.TipText()
            If item.ItemShortcut IsNot Nothing Then ShortcutKeyDisplayString = item.ItemShortcut.ToString()
            Dim subs = item.DropDownLinks()
            If subs IsNot Nothing AndAlso (TypeOf item Is BarSubItem) Then
                BarMenus.Fill(DropDownItems, subs)
            End If
        End Sub
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If Not HasDropDownItems Then _link.Item.PerformClick(_link)
        End Sub
    End Class

    ''' <summary>A button for a link: large (glyph above caption) or small (glyph before caption).</summary>
    Friend Class BarLinkButton
        Inherits Button
        Private ReadOnly _link As BarItemLink
        Private ReadOnly _large As Boolean
        Private _noText, _static As Boolean
        Private Shared _tip As ToolTip
        Public Sub New(link As BarItemLink, large As Boolean)
            _link = link : _large = large
            SetStyle(ControlStyles.Selectable, False)
            FlatStyle = FlatStyle.Flat
            FlatAppearance.BorderSize = 0
            FlatAppearance.CheckedBackColor = SystemColors.ControlDark
            Margin = New Padding(1)
            Padding = Padding.Empty
            AutoSize = False
            AddHandler link.Item.StateChanged, AddressOf Sync
            Sync()
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            RemoveHandler _link.Item.StateChanged, AddressOf Sync
            MyBase.Dispose(disposing)
        End Sub
        Public Property NoText As Boolean
            Get
                Return _noText
            End Get
            Set(value As Boolean)
                _noText = value : Sync()
            End Set
        End Property
        Public Property IsStatic As Boolean
            Get
                Return _static
            End Get
            Set(value As Boolean)
                _static = value : Sync()
            End Set
        End Property
        Private Function HasArrow() As Boolean
            Return _link.Item.DropDownLinks() IsNot Nothing
        End Function
        Private Sub Sync()
            Dim item = _link.Item
            Dim showText = Not _noText AndAlso (_large OrElse (item.RibbonStyle And RibbonItemStyles.SmallWithText) <> 0 OrElse item.RibbonStyle = RibbonItemStyles.Default OrElse _static)
            Dim img = If(_large, If(item.LargeImage(), item.SmallImage()), item.SmallImage())
            ' Checked: down, or showing the image keyed "…checkbox_yes…" (a tick the blank art can't show).
            Dim down = item.IsDown OrElse (TypeOf item.SmallImage()?.Tag Is String AndAlso CStr(item.SmallImage().Tag).Contains("checkbox_yes"))
            ' A blank placeholder glyph shows nothing, so the caption is shown in its place.
            If img IsNot Nothing AndAlso IsBlank(img) Then img = Nothing
            If img Is Nothing AndAlso Not showText Then showText = True
            Text = If(showText, item.Caption.Replace("&", "&&"), "") & If(HasArrow() OrElse TypeOf item Is BarSubItem, " ▾", "")
            Image = img
            Enabled = item.Enabled OrElse _static
            Visible = item.Shown
            BackColor = If(down, SystemColors.ControlDark, Color.Transparent)
            FlatAppearance.BorderSize = If(down, 1, 0)
            FlatAppearance.BorderColor = SystemColors.ControlDarkDark
            If item.ItemAppearance.Normal.Font IsNot Nothing AndAlso item.ItemAppearance.Normal.Options.UseFont Then Font = item.ItemAppearance.Normal.Font
            If Not item.ItemAppearance.Normal.ForeColor.IsEmpty Then ForeColor = item.ItemAppearance.Normal.ForeColor
            If _tip Is Nothing Then _tip = New ToolTip
            Dim t = item.TipText()
            _tip.SetToolTip(Me, If(t = "", Nothing, t))
            Dim textSize = TextRenderer.MeasureText(If(Text = "", " ", Text), Font)
            If _large Then
                TextImageRelation = TextImageRelation.ImageAboveText
                ImageAlign = ContentAlignment.TopCenter
                TextAlign = ContentAlignment.BottomCenter
                Size = New Size(Math.Max(If(img Is Nothing, 32, img.Width + 8), Math.Min(textSize.Width + 8, 90)), 66)
            Else
                TextImageRelation = TextImageRelation.ImageBeforeText
                ImageAlign = ContentAlignment.MiddleLeft
                TextAlign = ContentAlignment.MiddleLeft
                Dim w = If(img Is Nothing, 0, Math.Min(img.Width, 16) + 4) + If(Text = "", 0, textSize.Width + 4)
                Size = New Size(Math.Max(22, w + 4), 22)
            End If
        End Sub
        Private Shared ReadOnly _blank As New Runtime.CompilerServices.ConditionalWeakTable(Of Image, Object)
        ''' <summary>True when every pixel of the image is fully transparent (the placeholder art).</summary>
        Private Shared Function IsBlank(img As Image) As Boolean
            Return CBool(_blank.GetValue(img, Function(i)
                                                   Dim b = TryCast(i, Bitmap)
                                                   If b Is Nothing Then Return False
                                                   For y = 0 To b.Height - 1
                                                       For x = 0 To b.Width - 1
                                                           If b.GetPixel(x, y).A <> 0 Then Return False
                                                       Next
                                                   Next
                                                   Return True
                                               End Function))
        End Function
        Protected Overrides Sub OnClick(e As EventArgs)
            MyBase.OnClick(e)
            If _static Then Return
            Dim item = _link.Item
            Dim subs = item.DropDownLinks()
            Dim p = PointToClient(MousePosition)
            ' The arrow has no area of its own here. A click counts as on it when it lands in the
            ' bottom 18 pixels of a large button or the right 14 pixels of a small one. A
            ' BarSubItem opens its menu wherever it is clicked. DevExpress draws a drop-down
            ' button as a split button with a separate arrow part.
            Dim onArrow = If(_large, p.Y > Height - 18, p.X > Width - 14)
            If subs IsNot Nothing AndAlso (TypeOf item Is BarSubItem OrElse onArrow) Then
                Dim m = BarMenus.Build(subs)
                m.Show(Me, New Point(0, Height))
            Else
                item.PerformClick(_link)
            End If
        End Sub
    End Class

    ''' <summary>Shows a BarEditItem: caption and the editor of its repository item, values kept in step.</summary>
    Friend Class BarEditView
        Inherits FlowLayoutPanel
        Private ReadOnly _item As BarEditItem
        Private _editor As BaseEdit
        Private ReadOnly _label As New Label With {.AutoSize = True, .Margin = New Padding(2, 4, 2, 0)}
        Private _busy As Boolean
        Public Sub New(item As BarEditItem)
            _item = item
            AutoSize = True : WrapContents = False : Margin = New Padding(1) : Padding = Padding.Empty
            Controls.Add(_label)
            AddHandler item.StateChanged, AddressOf Sync
            Sync()
        End Sub
        Protected Overrides Sub Dispose(disposing As Boolean)
            RemoveHandler _item.StateChanged, AddressOf Sync
            MyBase.Dispose(disposing)
        End Sub
        Private Sub Sync()
            If _busy Then Return
            _busy = True
            Try
                _label.Text = _item.Caption
                _label.Visible = _item.Caption <> ""
                If _item.Edit Is Nothing Then
                    If _editor IsNot Nothing Then _editor.Dispose() : _editor = Nothing
                Else
                    If _editor Is Nothing OrElse _editor.Properties IsNot _item.Edit Then
                        _editor?.Dispose()
                        _editor = _item.Edit.CreateEditor()
                        _editor.InBar = True
                        _editor.Margin = New Padding(1)
                        AddHandler _editor.EditValueChanged, Sub()
                                                                 If Not _busy Then _item.EditValue = _editor.EditValue
                                                             End Sub
                        Controls.Add(_editor)
                    End If
                    _editor.Width = If(_item.Width > 0, _item.Width, 100)
                    _editor.Height = If(_item.EditHeight > 0, _item.EditHeight, If(TypeOf _editor Is TrackBarControl, 26, 22))
                    _editor.SetValueSilently(_item.EditValue)
                    _editor.Enabled = _item.Enabled
                End If
                Visible = _item.Shown
            Finally
                _busy = False
            End Try
        End Sub
    End Class

    Public Class RibbonGalleryBarItem
        Inherits BarItem
        Public ReadOnly Property Gallery As New Ribbon.Gallery.InRibbonGallery
        Public Event GalleryItemClick As GalleryItemClickEventHandler
        Public Sub New()
            Gallery.Owner = Me
            AddHandler Gallery.ItemClick, Sub(s, e) RaiseEvent GalleryItemClick(Me, e)
        End Sub
        Friend Overrides Function CreateView(link As BarItemLink, large As Boolean) As Control
            Return New Ribbon.Gallery.GalleryView(Gallery)
        End Function
    End Class

End Namespace

Namespace DevExpress.XtraBars.Helpers
    ''' <summary>Would fill a gallery with the skins; skins are a renderer, so this leaves the gallery as it is.</summary>
    Public NotInheritable Class SkinHelper
        Public Shared Sub InitSkinGallery(gallery As RibbonGalleryBarItem, Optional useDefaultCustomSkin As Boolean = False)
        End Sub
    End Class
End Namespace
