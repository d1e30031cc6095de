' Stand-in for the DevExpress XtraEditors helper types (outside library, not served here).
' Editor buttons, list items, event arguments and enumerations the editors and the programs use.
Imports System.ComponentModel
Imports System.Collections.ObjectModel
Imports DevExpress.Utils

Namespace DevExpress.XtraEditors

    Public Enum ImageLocation
        [Default] = 0
        TopCenter = 1
        TopLeft = 2
        TopRight = 3
        MiddleCenter = 4
        MiddleLeft = 5
        MiddleRight = 6
        BottomCenter = 7
        BottomLeft = 8
        BottomRight = 9
    End Enum
    Public Enum LabelAutoSizeMode
        [Default] = 0
        None = 1
        Horizontal = 2
        Vertical = 3
    End Enum
    Public Enum HighlightStyle
        [Default] = 0
        Standard = 1
        Skinned = 2
    End Enum
    Public Enum SplitFixedPanel
        None = 0
        Panel1 = 1
        Panel2 = 2
    End Enum

    ''' <summary>A list that tells its owner when it changes.</summary>
    Public Class ItemList(Of T)
        Inherits Collection(Of T)
        Public Event Changed As EventHandler
        Protected Overridable Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Private _lock As Integer
        Public Sub BeginUpdate()
            _lock += 1
        End Sub
        Public Sub EndUpdate()
            _lock -= 1 : If _lock = 0 Then OnChanged()
        End Sub
        Public Sub AddRange(items As IEnumerable(Of T))
            BeginUpdate()
            For Each i In items
                Add(i)
            Next
            EndUpdate()
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As T)
            MyBase.InsertItem(index, item) : Notify()
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            MyBase.RemoveItem(index) : Notify()
        End Sub
        Protected Overrides Sub SetItem(index As Integer, item As T)
            MyBase.SetItem(index, item) : Notify()
        End Sub
        Protected Overrides Sub ClearItems()
            MyBase.ClearItems() : Notify()
        End Sub
        Friend Sub Notify()
            If _lock = 0 Then OnChanged()
        End Sub
    End Class

End Namespace

Namespace DevExpress.XtraEditors.Mask
    Public Enum MaskType
        None = 0
        DateTime = 1
        DateTimeAdvancingCaret = 2
        Numeric = 3
        RegEx = 4
        Regular = 5
        Simple = 6
        Custom = 7
    End Enum
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class MaskProperties
        Public Property EditMask As String = ""
        Public Property MaskType As MaskType
    End Class
End Namespace

Namespace DevExpress.XtraEditors.Controls

    Public Enum BorderStyles
        [Default] = 0
        NoBorder = 1
        Simple = 2
        Flat = 3
        HotFlat = 4
        UltraFlat = 5
        Style3D = 6
        Office2003 = 7
    End Enum
    Public Enum ButtonPredefines
        Glyph = 0
        Close = 1
        Right = 2
        Left = 3
        Up = 4
        Down = 5
        OK = 6
        Plus = 7
        Minus = 8
        Redo = 9
        Undo = 10
        Combo = 11
        SpinUp = 12
        SpinDown = 13
        SpinRight = 14
        SpinLeft = 15
        Ellipsis = 16
        Delete = 17
        DropDown = 18
        Search = 19
        Clear = 20
    End Enum
    Public Enum ProgressViewStyle
        Broken = 0
        Solid = 1
    End Enum
    Public Enum PictureSizeMode
        Clip = 0
        Stretch = 1
        Zoom = 2
        StretchHorizontal = 3
        StretchVertical = 4
        Squeeze = 5
    End Enum
    Public Enum EditValueChangedFiringMode
        [Default] = 0
        Buffered = 1
    End Enum
    Public Enum TextEditStyles
        Standard = 0
        DisableTextEditor = 1
        HideTextEditor = 2
    End Enum

    ''' <summary>A button inside a button editor; changes repaint its owner.</summary>
    Public Class EditorButton
        Private _image As Image
        Private _caption As String = ""
        Private _enabled As Boolean = True
        Private _visible As Boolean = True
        Friend Collection As EditorButtonCollection
        Public Property Kind As ButtonPredefines = ButtonPredefines.Ellipsis
        Public Property Width As Integer = -1
        Public Property IsLeft As Boolean
        Public Property ImageLocation As ImageLocation
        Public Property Shortcut As KeyShortcut
        Public Property Appearance As AppearanceObject = New AppearanceObject
        Public Property ToolTip As String = ""
        Public Property Tag As Object
        Public Property SuperTip As SuperToolTip
        Public Property EnableImageTransparency As Boolean
        Public Sub New()
        End Sub
        Public Sub New(kind As ButtonPredefines)
            Me.Kind = kind
        End Sub
        Public Sub New(kind As ButtonPredefines, caption As String, width As Integer, enabled As Boolean, visible As Boolean, isLeft As Boolean,
                       imageLocation As ImageLocation, image As Image, shortcut As KeyShortcut, appearance As AppearanceObject,
                       toolTip As String, tag As Object, superTip As SuperToolTip, enableImageTransparency As Boolean)
            Me.Kind = kind : _caption = If(caption, "") : Me.Width = width : _enabled = enabled : _visible = visible : Me.IsLeft = isLeft
            Me.ImageLocation = imageLocation : _image = image : Me.Shortcut = shortcut : If appearance IsNot Nothing Then Me.Appearance = appearance
            Me.ToolTip = toolTip : Me.Tag = tag : Me.SuperTip = superTip : Me.EnableImageTransparency = enableImageTransparency
        End Sub
        Private Sub Changed()
            Collection?.Notify()
        End Sub
        Public ReadOnly Property Index As Integer
            Get
                Return If(Collection Is Nothing, -1, Collection.IndexOf(Me))
            End Get
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Changed()
            End Set
        End Property
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : Changed()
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
        Public Property Visible As Boolean
            Get
                Return _visible
            End Get
            Set(value As Boolean)
                _visible = value : Changed()
            End Set
        End Property
        ''' <summary>The face of the button: its image, its caption or a sign for its kind.</summary>
        Friend ReadOnly Property Face As String
            Get
                ' The stub shows the button as its caption or as a text character picked by Kind.
                ' Glyph gives an empty face, and any kind not listed, Ellipsis included, gives
                ' "…". DevExpress instead paints predefined kinds with skin glyph images and Glyph
                ' buttons with their Image.
                If _caption <> "" Then Return _caption
                Select Case Kind
                    Case ButtonPredefines.Combo, ButtonPredefines.DropDown, ButtonPredefines.Down : Return "▾"
                    Case ButtonPredefines.Up : Return "▴"
                    Case ButtonPredefines.Close, ButtonPredefines.Delete, ButtonPredefines.Clear : Return "×"
                    Case ButtonPredefines.Plus : Return "+"
                    Case ButtonPredefines.Minus : Return "−"
                    Case ButtonPredefines.Left, ButtonPredefines.SpinLeft : Return "◂"
                    Case ButtonPredefines.Right, ButtonPredefines.SpinRight : Return "▸"
                    Case ButtonPredefines.OK : Return "✓"
                    Case ButtonPredefines.Search : Return "🔍"
                    Case ButtonPredefines.Glyph : Return ""
                    Case Else : Return "…"
                End Select
            End Get
        End Property
    End Class

    Public Class EditorButtonCollection
        Inherits ItemList(Of EditorButton)
        Protected Overrides Sub InsertItem(index As Integer, item As EditorButton)
            item.Collection = Me
            MyBase.InsertItem(index, item)
        End Sub
        ''' <summary>The button a new item starts with; the Designer's AddRange replaces it.</summary>
        Friend DefaultButton As EditorButton
        Public Overloads Sub AddRange(items As EditorButton())
            BeginUpdate()
            If Count = 1 AndAlso Item(0) Is DefaultButton Then Clear()
            DefaultButton = Nothing
            MyBase.AddRange(items)
            EndUpdate()
        End Sub
        Public Sub Assign(other As EditorButtonCollection)
            BeginUpdate() : Clear()
            For Each b In other
                Add(b)
            Next
            EndUpdate()
        End Sub
    End Class

    Public Class ButtonPressedEventArgs
        Inherits EventArgs
        Public ReadOnly Property Button As EditorButton
        Public Sub New(button As EditorButton)
            Me.Button = button
        End Sub
    End Class
    Public Delegate Sub ButtonPressedEventHandler(sender As Object, e As ButtonPressedEventArgs)

    Public Class ChangingEventArgs
        Inherits CancelEventArgs
        Public ReadOnly Property OldValue As Object
        Public Property NewValue As Object
        Public Sub New(oldValue As Object, newValue As Object)
            Me.OldValue = oldValue : Me.NewValue = newValue
        End Sub
    End Class
    Public Delegate Sub ChangingEventHandler(sender As Object, e As ChangingEventArgs)

    Public Class OpenLinkEventArgs
        Inherits EventArgs
        Public Property EditValue As Object
        Public Property Handled As Boolean
        Public Sub New(editValue As Object)
            Me.EditValue = editValue
        End Sub
    End Class
    Public Delegate Sub OpenLinkEventHandler(sender As Object, e As OpenLinkEventArgs)

    Public Class CustomDisplayTextEventArgs
        Inherits EventArgs
        Public ReadOnly Property Value As Object
        Public Property DisplayText As String
        Public Sub New(value As Object, displayText As String)
            Me.Value = value : Me.DisplayText = displayText
        End Sub
    End Class
    Public Delegate Sub CustomDisplayTextEventHandler(sender As Object, e As CustomDisplayTextEventArgs)

    Public Class RadioGroupItem
        Private _description As String = ""
        Friend Collection As ItemList(Of RadioGroupItem)
        Public Property Value As Object
        Public Property Enabled As Boolean = True
        Public Property Description As String
            Get
                Return _description
            End Get
            Set(value As String)
                _description = value : Collection?.Notify()
            End Set
        End Property
        Public Sub New()
        End Sub
        Public Sub New(value As Object, description As String)
            Me.Value = value : Me.Description = description
        End Sub
    End Class

    Public Class ImageComboBoxItem
        Public Property Value As Object
        Public Property Description As String
        Public Property ImageIndex As Integer = -1
        Public Sub New()
        End Sub
        Public Sub New(value As Object)
            Me.Value = value
        End Sub
        Public Sub New(value As Object, imageIndex As Integer)
            Me.Value = value : Me.ImageIndex = imageIndex
        End Sub
        Public Sub New(description As String, value As Object, imageIndex As Integer)
            Me.Description = description : Me.Value = value : Me.ImageIndex = imageIndex
        End Sub
        Public Overrides Function ToString() As String
            Return If(String.IsNullOrEmpty(Description), If(Value, "").ToString(), Description)
        End Function
    End Class

    ''' <summary>An item of a checked list box; its check state is the one shown in the box.</summary>
    Public Class CheckedListBoxItem
        Private _state As CheckState
        Friend Owner As CheckedListBox
        Public Property Value As Object
        Public Property Description As String
        Public Property Enabled As Boolean = True
        Public Sub New()
        End Sub
        Public Sub New(value As Object)
            Me.Value = value
        End Sub
        Public Sub New(value As Object, description As String)
            Me.Value = value : Me.Description = description
        End Sub
        Public Sub New(value As Object, description As String, checkState As CheckState)
            Me.Value = value : Me.Description = description : _state = checkState
        End Sub
        Public Sub New(value As Object, isChecked As Boolean)
            Me.Value = value : _state = If(isChecked, CheckState.Checked, CheckState.Unchecked)
        End Sub
        Public Property CheckState As CheckState
            Get
                Dim i = If(Owner Is Nothing, -1, Owner.Items.IndexOf(Me))
                Return If(i >= 0, Owner.GetItemCheckState(i), _state)
            End Get
            Set(value As CheckState)
                _state = value
                Dim i = If(Owner Is Nothing, -1, Owner.Items.IndexOf(Me))
                If i >= 0 Then Owner.SetItemCheckState(i, value)
            End Set
        End Property
        Public Property Checked As Boolean
            Get
                Return CheckState = CheckState.Checked
            End Get
            Set(value As Boolean)
                CheckState = If(value, CheckState.Checked, CheckState.Unchecked)
            End Set
        End Property
        Public Overrides Function ToString() As String
            Return If(String.IsNullOrEmpty(Description), If(Value, "").ToString(), Description)
        End Function
    End Class

    ''' <summary>A slide show of images, one shown at a time, arrows to move.</summary>
    Public Class ImageSlider
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _images As New ItemList(Of Image)
        Private _current As Integer
        Public Property AllowLooping As Boolean
        Public Sub New()
            SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            AddHandler _images.Changed, Sub() Invalidate()
        End Sub
        Public ReadOnly Property Images As ItemList(Of Image)
            Get
                Return _images
            End Get
        End Property
        Public Property CurrentImageIndex As Integer
            Get
                Return Math.Min(_current, _images.Count - 1)
            End Get
            Set(value As Integer)
                _current = Math.Max(0, value) : Invalidate()
            End Set
        End Property
        Public ReadOnly Property CurrentImage As Image
            Get
                Return If(CurrentImageIndex >= 0, _images(CurrentImageIndex), Nothing)
            End Get
        End Property
        Public Sub SlideNext()
            If _images.Count > 0 Then CurrentImageIndex = If(_current + 1 < _images.Count, _current + 1, If(AllowLooping, 0, _current))
        End Sub
        Public Sub SlidePrev()
            If _images.Count > 0 Then CurrentImageIndex = If(_current > 0, _current - 1, If(AllowLooping, _images.Count - 1, 0))
        End Sub
        Protected Overrides Sub OnMouseClick(e As MouseEventArgs)
            MyBase.OnMouseClick(e)
            If e.X < Width \ 4 Then SlidePrev() Else If e.X > Width * 3 \ 4 Then SlideNext()
        End Sub
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim img = CurrentImage
            If img IsNot Nothing Then
                Dim k = Math.Min(Width / img.Width, Height / img.Height)
                Dim w = CInt(img.Width * k), h = CInt(img.Height * k)
                e.Graphics.DrawImage(img, (Width - w) \ 2, (Height - h) \ 2, w, h)
            End If
            ' Here the navigation arrows are plain text characters in 16-pixel strips at each
            ' edge, drawn only when there are two or more images, and clicks act on the outer
            ' quarters of the width. DevExpress ImageSlider draws its own skinned navigation
            ' buttons instead.
            If _images.Count > 1 Then
                TextRenderer.DrawText(e.Graphics, "◂", Font, New Rectangle(0, 0, 16, Height), ForeColor)
                TextRenderer.DrawText(e.Graphics, "▸", Font, New Rectangle(Width - 16, 0, 16, Height), ForeColor)
            End If
        End Sub
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
