' Stand-in for the DevExpress XtraEditors repository items (outside library, not served here).
' A repository item holds an editor's settings; CreateEditor makes the matching editor control
' (a bar edit item shows that), and the editor raises the item's events with itself as sender.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Controls

Namespace DevExpress.XtraEditors.Repository

    Public Enum ScrollThumbStyle
        Bar = 0
        ArrowDownRight = 1
    End Enum

    <TypeConverter(GetType(ExpandableObjectConverter))>
    Public MustInherit Class RepositoryItem
        Inherits Component
        Implements ISupportInitialize
        Private _readOnly As Boolean
        ''' <summary>Raised when a setting the editors show has changed.</summary>
        Public Event Changed As EventHandler
        Public Event EditValueChanged As EventHandler
        Public Event EditValueChanging As ChangingEventHandler
        Public Event KeyDown As KeyEventHandler
        Public Event KeyPress As KeyPressEventHandler
        Public Event Click As EventHandler
        Public Event Enter As EventHandler
        Public Event Leave As EventHandler
        ''' <summary>
        ''' Only ReadOnly, Appearance changes and, in subclasses, Buttons, Items and Caption raise
        ''' Changed here. Auto properties like this one change silently, whereas DevExpress raises a
        ''' change notification from nearly every property setter of a repository item.
        ''' </summary>
        Public Property Name As String = ""
        Public Property AutoHeight As Boolean = True
        Public Property AllowFocused As Boolean = True
        Public Property BorderStyle As BorderStyles
        Public Property Appearance As New AppearanceObject
        Public Property AppearanceFocused As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Property EditValueChangedFiringMode As EditValueChangedFiringMode
        Public Property Tag As Object
        Public Sub New()
            AddHandler Appearance.Changed, Sub() OnChanged()
        End Sub
        Public Property [ReadOnly] As Boolean
            Get
                Return _readOnly
            End Get
            Set(value As Boolean)
                _readOnly = value : OnChanged()
            End Set
        End Property
        Public Sub OnChanged()
            RaiseEvent Changed(Me, EventArgs.Empty)
        End Sub
        ''' <summary>A new editor control showing this item's settings.</summary>
        Public MustOverride Function CreateEditor() As BaseEdit
        Friend Sub RaiseEditValueChanged(sender As Object, e As EventArgs)
            RaiseEvent EditValueChanged(sender, e)
        End Sub
        Friend Sub RaiseEditValueChanging(sender As Object, e As ChangingEventArgs)
            RaiseEvent EditValueChanging(sender, e)
        End Sub
        Friend Sub RaiseKeyDown(sender As Object, e As KeyEventArgs)
            RaiseEvent KeyDown(sender, e)
        End Sub
        Friend Sub RaiseKeyPress(sender As Object, e As KeyPressEventArgs)
            RaiseEvent KeyPress(sender, e)
        End Sub
        Friend Sub RaiseClick(sender As Object, e As EventArgs)
            RaiseEvent Click(sender, e)
        End Sub
        Friend Sub RaiseEnter(sender As Object, e As EventArgs)
            RaiseEvent Enter(sender, e)
        End Sub
        Friend Sub RaiseLeave(sender As Object, e As EventArgs)
            RaiseEvent Leave(sender, e)
        End Sub
        ''' <summary>
        ''' BeginInit does nothing in this stub, so setting ReadOnly, Appearance or Caption during
        ''' designer initialization raises Changed at once and EndInit raises it once more.
        ''' DevExpress holds change notifications while an item is initializing and applies them at
        ''' EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            OnChanged()
        End Sub
    End Class

    Public Class RepositoryItemCollection
        Inherits ItemList(Of RepositoryItem)
        Public Overloads Sub AddRange(items As RepositoryItem())
            MyBase.AddRange(items)
        End Sub
    End Class

    Public Class RepositoryItemTextEdit
        Inherits RepositoryItem
        ''' <summary>
        ''' Nothing here hooks these mask settings to Changed or applies them, so a mask set on this
        ''' item does not restrict or format input as a DevExpress text editor's mask does.
        ''' </summary>
        Public ReadOnly Property Mask As New Mask.MaskProperties
        Public Property NullValuePrompt As String = ""
        Public Property NullValuePromptShowForEmptyValue As Boolean
        Public Property ValidateOnEnterKey As Boolean
        Public Overrides Function CreateEditor() As BaseEdit
            Return New TextEdit(Me)
        End Function
    End Class


    Public Class RepositoryItemMemoEdit
        Inherits RepositoryItemTextEdit
        Public Property WordWrap As Boolean = True
        Public Property LinesCount As Integer
        Public Overrides Function CreateEditor() As BaseEdit
            Return New MemoEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemButtonEdit
        Inherits RepositoryItemTextEdit
        Public Event ButtonClick As ButtonPressedEventHandler
        Public Event ButtonPressed As ButtonPressedEventHandler
        Public ReadOnly Property Buttons As New EditorButtonCollection
        Public Property TextEditStyle As TextEditStyles
        Public Sub New()
            AddHandler Buttons.Changed, Sub() OnChanged()
            Buttons.DefaultButton = New EditorButton()
            Buttons.Add(Buttons.DefaultButton)
        End Sub
        Friend Sub RaiseButtonPressed(sender As Object, e As ButtonPressedEventArgs)
            RaiseEvent ButtonPressed(sender, e)
        End Sub
        Friend Sub RaiseButtonClick(sender As Object, e As ButtonPressedEventArgs)
            RaiseEvent ButtonClick(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New ButtonEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemHyperLinkEdit
        Inherits RepositoryItemButtonEdit
        Public Event OpenLink As OpenLinkEventHandler
        Public Property Caption As String = ""
        Friend Sub RaiseOpenLink(sender As Object, e As OpenLinkEventArgs)
            RaiseEvent OpenLink(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New HyperLinkEdit(Me)
        End Function
    End Class

    Public Class ComboBoxItemCollection
        Inherits ItemList(Of Object)
        Public Overloads Sub AddRange(items As Object())
            MyBase.AddRange(items)
        End Sub
    End Class

    Public Class RepositoryItemComboBox
        Inherits RepositoryItemButtonEdit
        Public Event SelectedIndexChanged As EventHandler
        Public ReadOnly Property Items As New ComboBoxItemCollection
        Public Sub New()
            Buttons(0).Kind = ButtonPredefines.Combo
            AddHandler Items.Changed, Sub() OnChanged()
        End Sub
        Friend Sub RaiseSelectedIndexChanged(sender As Object, e As EventArgs)
            RaiseEvent SelectedIndexChanged(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New ComboBoxEdit(Me)
        End Function
    End Class

    Public Class ImageComboBoxItemCollection
        Inherits ItemList(Of ImageComboBoxItem)
        Public Overloads Sub AddRange(items As ImageComboBoxItem())
            MyBase.AddRange(items)
        End Sub
        Public Overloads Sub Add(value As Object)
            MyBase.Add(If(TryCast(value, ImageComboBoxItem), New ImageComboBoxItem(value)))
        End Sub
    End Class

    Public Class RepositoryItemImageComboBox
        Inherits RepositoryItemComboBox
        Public Shadows ReadOnly Property Items As New ImageComboBoxItemCollection
        Public Property SmallImages As Object
        Public Property LargeImages As Object
        Public Sub New()
            AddHandler Items.Changed, Sub() OnChanged()
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New ImageComboBoxEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemFontEdit
        Inherits RepositoryItemComboBox
        Public Sub New()
            For Each f In FontFamily.Families
                Items.Add(f.Name)
            Next
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New FontEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemSpinEdit
        Inherits RepositoryItemButtonEdit
        Public Property MinValue As Decimal
        Public Property MaxValue As Decimal
        Public Property Increment As Decimal = 1D
        Public Property IsFloatValue As Boolean = True
        Public Overrides Function CreateEditor() As BaseEdit
            Return New SpinEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemDateEdit
        Inherits RepositoryItemButtonEdit
        Public ReadOnly Property VistaTimeProperties As New RepositoryItemButtonEdit
        Public Property MinValue As Date
        Public Property MaxValue As Date
        Public Sub New()
            Buttons(0).Kind = ButtonPredefines.Combo
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New DateEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemColorEdit
        Inherits RepositoryItemButtonEdit
        Public Event ColorChanged As EventHandler
        Public Sub New()
            Buttons(0).Kind = ButtonPredefines.Combo
        End Sub
        Friend Sub RaiseColorChanged(sender As Object, e As EventArgs)
            RaiseEvent ColorChanged(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New ColorEdit(Me)
        End Function
    End Class

    Public Class RepositoryItemPictureEdit
        Inherits RepositoryItem
        Public Property SizeMode As PictureSizeMode
        Public Overrides Function CreateEditor() As BaseEdit
            Return New PictureEdit(Me)
        End Function
    End Class

    ''' <summary>A picture chosen from a drop-down: shown as a picture box that opens a file dialog.</summary>
    Public Class RepositoryItemImageEdit
        Inherits RepositoryItemPictureEdit
        Public ReadOnly Property Buttons As New EditorButtonCollection
        Public Sub New()
            Buttons.DefaultButton = New EditorButton(ButtonPredefines.Combo)
            Buttons.Add(Buttons.DefaultButton)
        End Sub
    End Class

    Public Class RepositoryItemCheckEdit
        Inherits RepositoryItem
        Public Event CheckedChanged As EventHandler
        Private _caption As String = ""
        Public Property AllowGrayed As Boolean
        Public Property ValueChecked As Object = True
        Public Property ValueUnchecked As Object = False
        Public Property ValueGrayed As Object
        Public Property Caption As String
            Get
                Return _caption
            End Get
            Set(value As String)
                _caption = value : OnChanged()
            End Set
        End Property
        Friend Sub RaiseCheckedChanged(sender As Object, e As EventArgs)
            RaiseEvent CheckedChanged(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New CheckEdit(Me)
        End Function
    End Class

    Public Class RadioGroupItemCollection
        Inherits ItemList(Of RadioGroupItem)
        Public Overloads Sub AddRange(items As RadioGroupItem())
            MyBase.AddRange(items)
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As RadioGroupItem)
            item.Collection = Me
            MyBase.InsertItem(index, item)
        End Sub
        Public Function GetItemIndexByValue(value As Object) As Integer
            For i = 0 To Count - 1
                If Object.Equals(Item(i).Value, value) OrElse (Item(i).Value IsNot Nothing AndAlso value IsNot Nothing AndAlso Item(i).Value.ToString() = value.ToString()) Then Return i
            Next
            Return -1
        End Function
    End Class

    Public Class RepositoryItemRadioGroup
        Inherits RepositoryItem
        Public Event SelectedIndexChanged As EventHandler
        Public ReadOnly Property Items As New RadioGroupItemCollection
        Public Property Columns As Integer
        Public Sub New()
            AddHandler Items.Changed, Sub() OnChanged()
        End Sub
        Friend Sub RaiseSelectedIndexChanged(sender As Object, e As EventArgs)
            RaiseEvent SelectedIndexChanged(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New RadioGroup(Me)
        End Function
    End Class

    Public Class RepositoryItemTrackBar
        Inherits RepositoryItem
        Public Event ValueChanged As EventHandler
        Public Property Minimum As Integer
        Public Property Maximum As Integer = 10
        Public Property LargeChange As Integer = 5
        Public Property TickStyle As TickStyle = TickStyle.BottomRight
        Public Property Orientation As Orientation
        Public Property AutoSize As Boolean = True
        Public Property UseParentBackground As Boolean
        Public Property ShowValueToolTip As Boolean
        Public Property ScrollThumbStyle As ScrollThumbStyle
        Friend Sub RaiseValueChanged(sender As Object, e As EventArgs)
            RaiseEvent ValueChanged(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New TrackBarControl(Me)
        End Function
    End Class

    Public Class RepositoryItemZoomTrackBar
        Inherits RepositoryItemTrackBar
        Public Property Middle As Integer
        Public Sub New()
            TickStyle = TickStyle.None
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New ZoomTrackBarControl(Me)
        End Function
    End Class

    Public Class RepositoryItemProgressBar
        Inherits RepositoryItem
        Public Event CustomDisplayText As CustomDisplayTextEventHandler
        Public Property Minimum As Integer
        Public Property Maximum As Integer = 100
        Public Property PercentView As Boolean = True
        Public Property ShowTitle As Boolean
        Public Property ProgressViewStyle As ProgressViewStyle
        Public Property EndColor As Color
        Friend Sub RaiseCustomDisplayText(sender As Object, e As CustomDisplayTextEventArgs)
            RaiseEvent CustomDisplayText(sender, e)
        End Sub
        Public Overrides Function CreateEditor() As BaseEdit
            Return New ProgressBarControl(Me)
        End Function
    End Class

End Namespace
