' Stand-in for the DevExpress WinForms utilities, look-and-feel and skins (outside library, not served here).
' Image collections, appearances, super tooltips and the skin switches the programs set.
Imports System.ComponentModel

Namespace DevExpress.Utils

    Public Enum DefaultBoolean
        [True] = 0
        [False] = 1
        [Default] = 2
    End Enum
    Public Enum HorzAlignment
        [Default] = 0
        Near = 1
        Center = 2
        Far = 3
    End Enum
    Public Enum VertAlignment
        [Default] = 0
        Top = 1
        Center = 2
        Bottom = 3
    End Enum
    Public Enum WordWrap
        [Default] = 0
        Wrap = 1
        NoWrap = 2
    End Enum
    Public Enum Trimming
        [Default] = 0
        None = 1
        Character = 2
        Word = 3
        EllipsisCharacter = 4
        EllipsisWord = 5
        EllipsisPath = 6
    End Enum

    Public Class AppearanceOptions
        Public Property UseBackColor As Boolean
        Public Property UseBorderColor As Boolean
        Public Property UseForeColor As Boolean
        Public Property UseFont As Boolean
        Public Property UseImage As Boolean
        Public Property UseTextOptions As Boolean
    End Class

    Public Class TextOptions
        Public Property HAlignment As HorzAlignment
        Public Property VAlignment As VertAlignment
        Public Property WordWrap As WordWrap
        Public Property Trimming As Trimming
    End Class

    ''' <summary>Colours, font and image of a painted element; Changed lets the owner repaint.</summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class AppearanceObject
        Private _back, _back2, _border, _fore As Color
        Private _font As Font
        Private _image As Image
        Public Event Changed As EventHandler
        Public ReadOnly Property Options As New AppearanceOptions
        Public ReadOnly Property TextOptions As New TextOptions
        Public Property GradientMode As Drawing2D.LinearGradientMode
        Private Sub Raise()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        Public Property BackColor As Color
            Get
                Return _back
            End Get
            Set(value As Color)
                _back = value : Options.UseBackColor = Not value.IsEmpty : Raise()
            End Set
        End Property
        Public Property BackColor2 As Color
            Get
                Return _back2
            End Get
            Set(value As Color)
                _back2 = value : Raise()
            End Set
        End Property
        Public Property BorderColor As Color
            Get
                Return _border
            End Get
            Set(value As Color)
                _border = value : Raise()
            End Set
        End Property
        Public Property ForeColor As Color
            Get
                Return _fore
            End Get
            Set(value As Color)
                _fore = value : Options.UseForeColor = Not value.IsEmpty : Raise()
            End Set
        End Property
        Public Property Font As Font
            Get
                Return If(_font, Control.DefaultFont)
            End Get
            Set(value As Font)
                _font = value : Options.UseFont = value IsNot Nothing : Raise()
            End Set
        End Property
        Public Property Image As Image
            Get
                Return _image
            End Get
            Set(value As Image)
                _image = value : Raise()
            End Set
        End Property
        ''' <summary>Sets the control's colours and font where this appearance names them.</summary>
        Public Sub ApplyTo(c As Control)
            If Not _back.IsEmpty AndAlso _back <> Color.Transparent Then c.BackColor = _back
            If Not _fore.IsEmpty Then c.ForeColor = _fore
            If _font IsNot Nothing Then c.Font = _font
        End Sub
        ''' <summary>
        ''' Copies only the colours, font and image; the Options flags, TextOptions and GradientMode
        ''' keep their own values, unlike the DevExpress Assign, which also copies Options and
        ''' TextOptions.
        ''' </summary>
        Public Sub Assign(other As AppearanceObject)
            _back = other._back : _back2 = other._back2 : _border = other._border : _fore = other._fore
            _font = other._font : _image = other._image
        End Sub
    End Class

    Public Class SerializableAppearanceObject
        Inherits AppearanceObject
    End Class

    Public Class KeyShortcut
        Public ReadOnly Property Key As Keys
        Public Sub New()
        End Sub
        Public Sub New(key As Keys)
            Me.Key = key
        End Sub
        Public Shared ReadOnly Empty As New KeyShortcut()
    End Class

    Public MustInherit Class BaseToolTipItem
        Public Property Text As String = ""
        Public Property LeftIndent As Integer
        Public Property Image As Image
        Public ReadOnly Property Appearance As New AppearanceObject
    End Class
    Public Class ToolTipItem
        Inherits BaseToolTipItem
    End Class
    Public Class ToolTipTitleItem
        Inherits BaseToolTipItem
    End Class
    Public Class ToolTipSeparatorItem
        Inherits BaseToolTipItem
    End Class

    ''' <summary>A tooltip of several items; shown as their texts one per line.</summary>
    Public Class SuperToolTip
        Public ReadOnly Property Items As New List(Of BaseToolTipItem)
        Public Property AllowHtmlText As DefaultBoolean = DefaultBoolean.Default
        Public Overrides Function ToString() As String
            Return String.Join(vbLf, Items.Where(Function(i) i.Text <> "").Select(Function(i) i.Text))
        End Function
        Private Shared _tip As ToolTip
        ''' <summary>Shows the tooltip's text over the control.</summary>
        Friend Shared Sub Attach(c As Control, tip As SuperToolTip)
            Attach(c, If(tip Is Nothing, Nothing, tip.ToString()))
        End Sub
        Friend Shared Sub Attach(c As Control, text As String)
            If _tip Is Nothing Then _tip = New ToolTip()
            _tip.SetToolTip(c, If(text = "", Nothing, text))
        End Sub
    End Class

    ''' <summary>The stream a Designer gives an image collection: a PNG strip of square images.</summary>
    <Serializable>
    Public Class ImageCollectionStreamer
        Public ReadOnly Property Images As New List(Of Image)
        Public Sub New()
        End Sub
        ''' <summary>Reads a PNG strip and cuts it into squares as high as the strip.</summary>
        Public Sub New(stream As IO.Stream)
            Using strip As New Bitmap(stream)
                Dim side = strip.Height
                If side <= 0 Then Return
                For x = 0 To strip.Width - side Step side
                    Images.Add(strip.Clone(New Rectangle(x, 0, side, side), Imaging.PixelFormat.Format32bppArgb))
                Next
            End Using
        End Sub
    End Class

    ''' <summary>Images by index and by the keys the Designer names them with.</summary>
    Public Class Images
        Inherits List(Of Image)
        Public ReadOnly Property Keys As New List(Of String)
        Default Public Overloads Property Item(index As Integer) As Image
            Get
                Return If(index >= 0 AndAlso index < Count, MyBase.Item(index), Nothing)
            End Get
            Set(value As Image)
                MyBase.Item(index) = value
            End Set
        End Property
        Default Public Overloads ReadOnly Property Item(name As String) As Image
            Get
                Return Item(Keys.IndexOf(name))
            End Get
        End Property
        Public Sub SetKeyName(index As Integer, name As String)
            While Keys.Count <= index
                Keys.Add("")
            End While
            Keys(index) = name
            If index < Count AndAlso MyBase.Item(index) IsNot Nothing Then MyBase.Item(index).Tag = name
        End Sub
        Public Overloads Sub Add(img As Image, Optional key As String = "")
            MyBase.Add(img)
            SetKeyName(Count - 1, key)
        End Sub
        Public Overloads Sub Clear()
            MyBase.Clear() : Keys.Clear()
        End Sub
    End Class

    Public Class ImageCollection
        Inherits Component
        Implements ISupportInitialize
        Public ReadOnly Property Images As New Images
        Public Property ImageSize As New Size(16, 16)
        Public Property TransparentColor As Color
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
        Public Property ImageStream As ImageCollectionStreamer
            Get
                Dim s As New ImageCollectionStreamer
                s.Images.AddRange(Images)
                Return s
            End Get
            Set(value As ImageCollectionStreamer)
                Images.Clear()
                If value IsNot Nothing Then
                    For Each img In value.Images
                        Images.Add(img)
                    Next
                    If value.Images.Count > 0 Then ImageSize = value.Images(0).Size
                End If
            End Set
        End Property
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace

Namespace DevExpress.LookAndFeel

    ''' <summary>Skin settings: stored only, the stand-in paints plainly.</summary>
    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public Class UserLookAndFeel
        Public Property SkinName As String = "DevExpress Style"
        Public Property UseDefaultLookAndFeel As Boolean = True
        Public Shared ReadOnly Property [Default] As New UserLookAndFeel
        Public Sub SetSkinStyle(name As String)
            SkinName = name
        End Sub
    End Class

    Public Class DefaultLookAndFeel
        Inherits Component
        Public Sub New()
        End Sub
        Public Sub New(container As IContainer)
            container?.Add(Me)
        End Sub
        Public ReadOnly Property LookAndFeel As UserLookAndFeel
            Get
                Return UserLookAndFeel.Default
            End Get
        End Property
    End Class

End Namespace

Namespace DevExpress.Skins
    Public NotInheritable Class SkinManager
        Public Shared Property FormSkinsEnabled As Boolean
        ''' <summary>
        ''' Only records the call in a flag; in DevExpress this turns on skinned painting of form
        ''' title bars and borders, which nothing in this stub does.
        ''' </summary>
        Public Shared Sub EnableFormSkins()
            FormSkinsEnabled = True
        End Sub
    End Class
End Namespace

Namespace DevExpress.UserSkins
    Public NotInheritable Class BonusSkins
        Public Shared Property Registered As Boolean
        ''' <summary>
        ''' Only sets a flag; in DevExpress this adds the bonus skins to the skin manager so they
        ''' can be chosen by name, while here no skin is added.
        ''' </summary>
        Public Shared Sub Register()
            Registered = True
        End Sub
    End Class
End Namespace

Namespace DevExpress.XtraScheduler
    ''' <summary>Appointment storage: a plain component here.</summary>
    Public Class SchedulerStorage
        Inherits Component
        Implements ISupportInitialize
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
End Namespace
