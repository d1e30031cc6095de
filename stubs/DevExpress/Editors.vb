' Stand-in for the DevExpress XtraEditors controls (outside library, not served here).
' Each editor is a control hosting the nearest WinForms control; its value is EditValue, its
' settings are Properties (a repository item), and it raises its own and its item's events.
Imports System.ComponentModel
Imports DevExpress.Utils
Imports DevExpress.LookAndFeel
Imports DevExpress.XtraEditors.Controls
Imports DevExpress.XtraEditors.Repository

Namespace DevExpress.XtraEditors

    ''' <summary>A button that leaves the focus where it was (editor buttons).</summary>
    Friend Class NoFocusButton
        Inherits Button
        Public Sub New()
            SetStyle(ControlStyles.Selectable, False)
            Margin = Padding.Empty
        End Sub
        ''' <summary>Painted here: the toolkit leaves out a caption that does not fit a low button.</summary>
        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            Dim r = ClientRectangle
            Dim pressed = Capture AndAlso MouseButtons = MouseButtons.Left AndAlso r.Contains(PointToClient(MousePosition))
            ControlPaint.DrawButton(e.Graphics, r, If(pressed, ButtonState.Pushed, If(Enabled, ButtonState.Normal, ButtonState.Inactive)))
            If Image IsNot Nothing Then
                e.Graphics.DrawImage(Image, 3, (Height - Image.Height) \ 2, Image.Width, Image.Height)
                r = New Rectangle(Image.Width + 3, 0, Width - Image.Width - 3, Height)
            End If
            If Text <> "" Then TextRenderer.DrawText(e.Graphics, Text, Font, r, If(Enabled, ForeColor, SystemColors.GrayText), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.NoClipping Or TextFormatFlags.NoPrefix)
        End Sub
    End Class

    ''' <summary>Base of the editors: a control around one WinForms control.</summary>
    <DefaultEvent("EditValueChanged")>
    Public MustInherit Class BaseEdit
        Inherits Control
        Implements ISupportInitialize
        Private ReadOnly _props As RepositoryItem
        Private _value As Object
        Private _superTip As SuperToolTip
        Protected Friend Inner As Control
        ''' <summary>True while the editor writes its value into the inner control.</summary>
        Protected Updating As Boolean
        Public Event EditValueChanged As EventHandler
        Public Event EditValueChanging As ChangingEventHandler
        Public Property IsModified As Boolean
        ''' <summary>
        ''' ToolTip is only stored in this stub and is never shown. In DevExpress, an editor
        ''' displays its ToolTip text as a hint when the mouse rests on it.
        ''' </summary>
        Public Property ToolTip As String = ""

        Protected Sub New(props As RepositoryItem)
            _props = props
            Inner = CreateInner()
            Inner.Dock = DockStyle.Fill
            Controls.Add(Inner)
            Hook(Inner)
            AddHandler props.Changed, Sub() ApplyProperties()
            ApplyProperties()
        End Sub
        ''' <summary>Passes the inner control's keys, mouse and focus on as this editor's.</summary>
        Protected Sub Hook(c As Control)
            AddHandler c.KeyDown, Sub(s, e)
                                      OnKeyDown(e) : _props.RaiseKeyDown(Me, e)
                                  End Sub
            AddHandler c.KeyPress, Sub(s, e)
                                       OnKeyPress(e) : _props.RaiseKeyPress(Me, e)
                                   End Sub
            AddHandler c.KeyUp, Sub(s, e) OnKeyUp(e)
            AddHandler c.Click, Sub(s, e)
                                    OnClick(e) : _props.RaiseClick(Me, If(TryCast(e, MouseEventArgs), New MouseEventArgs(MouseButtons.None, 1, 0, 0, 0)))
                                End Sub
            AddHandler c.DoubleClick, Sub(s, e) OnDoubleClick(e)
            AddHandler c.MouseDown, Sub(s, e) OnMouseDown(e)
            AddHandler c.MouseUp, Sub(s, e) OnMouseUp(e)
            AddHandler c.MouseEnter, Sub(s, e) OnMouseEnter(e)
            AddHandler c.MouseLeave, Sub(s, e) OnMouseLeave(e)
            AddHandler c.GotFocus, Sub(s, e) OnGotFocus(e)
            AddHandler c.LostFocus, Sub(s, e) OnLostFocus(e)
            AddHandler c.Enter, Sub(s, e) _props.RaiseEnter(Me, e)
            AddHandler c.Leave, Sub(s, e) _props.RaiseLeave(Me, e)
        End Sub
        Protected MustOverride Function CreateInner() As Control
        ''' <summary>Shows EditValue in the inner control.</summary>
        Protected Overridable Sub ValueToInner()
        End Sub
        ''' <summary>Shows the settings of Properties in the inner control.</summary>
        Protected Overridable Sub ApplyProperties()
            If Inner Is Nothing Then Return
            Inner.Enabled = True
            _props.Appearance.ApplyTo(Inner)
            SetStyle(ControlStyles.Selectable, _props.AllowFocused)
        End Sub
        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(100, 20)
            End Get
        End Property
        ''' <summary>The height the editor takes when Properties.AutoHeight is set (or in a bar); 0 for none.</summary>
        Protected Overridable Function AutoHeightValue() As Integer
            Return 0
        End Function
        Friend InBar As Boolean
        Protected Overrides Sub SetBoundsCore(x As Integer, y As Integer, width As Integer, height As Integer, specified As BoundsSpecified)
            Dim h = If(_props IsNot Nothing AndAlso (_props.AutoHeight OrElse InBar), AutoHeightValue(), 0)
            If h > 0 Then height = h
            MyBase.SetBoundsCore(x, y, width, height, specified)
        End Sub
        Protected Overrides Sub OnFontChanged(e As EventArgs)
            MyBase.OnFontChanged(e)
            Height = Height
        End Sub
        Protected Overrides Sub OnHandleCreated(e As EventArgs)
            MyBase.OnHandleCreated(e)
            ApplyProperties()
        End Sub
        Public ReadOnly Property Properties As RepositoryItem
            Get
                Return _props
            End Get
        End Property
        Public ReadOnly Property LookAndFeel As UserLookAndFeel
            Get
                Return _props.LookAndFeel
            End Get
        End Property
        Public Property BorderStyle As BorderStyles
            Get
                Return _props.BorderStyle
            End Get
            Set(value As BorderStyles)
                _props.BorderStyle = value : ApplyProperties()
            End Set
        End Property
        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value
                SuperToolTip.Attach(Inner, value)
            End Set
        End Property
        <Bindable(True)>
        Public Property EditValue As Object
            Get
                Return _value
            End Get
            Set(value As Object)
                If Object.Equals(value, _value) Then Return
                _value = value
                Updating = True
                Try
                    ValueToInner()
                Finally
                    Updating = False
                End Try
                OnEditValueChanged()
            End Set
        End Property
        ''' <summary>Shows a value without raising events (an editor's first value, a bar item's value).</summary>
        Friend Sub SetValueSilently(value As Object)
            _value = value
            Updating = True
            Try
                ValueToInner()
            Finally
                Updating = False
            End Try
        End Sub
        ''' <summary>A value the user gave in the inner control: EditValueChanging may cancel or alter it.</summary>
        Protected Sub UserValue(newValue As Object)
            If Updating OrElse Object.Equals(newValue, _value) Then Return
            Dim e As New ChangingEventArgs(_value, newValue)
            RaiseEvent EditValueChanging(Me, e)
            _props.RaiseEditValueChanging(Me, e)
            If e.Cancel Then
                Updating = True
                ValueToInner()
                Updating = False
                Return
            End If
            _value = e.NewValue
            If Not Object.Equals(e.NewValue, newValue) Then
                Updating = True
                ValueToInner()
                Updating = False
            End If
            IsModified = True
            OnEditValueChanged()
        End Sub
        Protected Overridable Sub OnEditValueChanged()
            RaiseEvent EditValueChanged(Me, EventArgs.Empty)
            _props.RaiseEditValueChanged(Me, EventArgs.Empty)
        End Sub
        Public Overrides Property Text As String
            Get
                Return DisplayText
            End Get
            Set(value As String)
                EditValue = value
            End Set
        End Property
        Public Overridable ReadOnly Property DisplayText As String
            Get
                Return If(_value Is Nothing OrElse TypeOf _value Is DBNull, "", _value.ToString())
            End Get
        End Property
        Public Overrides Property BackColor As Color
            Get
                Return MyBase.BackColor
            End Get
            Set(value As Color)
                MyBase.BackColor = value
                If Inner Is Nothing Then Return
                If value.IsEmpty Then
                    Inner.ResetBackColor()
                    _props.Appearance.ApplyTo(Inner)
                Else
                    Inner.BackColor = value
                End If
            End Set
        End Property
        Protected Overrides Sub OnForeColorChanged(e As EventArgs)
            MyBase.OnForeColorChanged(e)
            If Inner IsNot Nothing Then Inner.ForeColor = ForeColor
        End Sub
        Protected Overrides Sub OnGotFocus(e As EventArgs)
            If Inner IsNot Nothing AndAlso Not Inner.ContainsFocus AndAlso Inner.CanFocus Then Inner.Focus()
            MyBase.OnGotFocus(e)
        End Sub
        Public Overridable Sub SelectAll()
        End Sub
        ''' <summary>
        ''' BeginInit does nothing in this stub. In DevExpress, BeginInit holds back the editor's
        ''' updates until the matching EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
            ApplyProperties()
        End Sub
    End Class

    ''' <summary>The editor's text box: Enter raises KeyDown first, and reaches the form's AcceptButton only when a handler leaves it unhandled.</summary>
    Friend Class EnterBox
        Inherits TextBox
        Protected Overrides Function ProcessDialogKey(keyData As Keys) As Boolean
            If keyData <> Keys.Enter Then Return MyBase.ProcessDialogKey(keyData)
            Dim e As New KeyEventArgs(keyData)
            OnKeyDown(e)
            If Not e.Handled Then MyBase.ProcessDialogKey(keyData)
            Return True
        End Function
    End Class

    Public Class TextEdit
        Inherits BaseEdit
        Protected Friend Box As TextBox
        Public Sub New()
            Me.New(New RepositoryItemTextEdit)
        End Sub
        Friend Sub New(p As RepositoryItemTextEdit)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemTextEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemTextEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            Box = New EnterBox With {.BorderStyle = Windows.Forms.BorderStyle.FixedSingle}
            AddHandler Box.TextChanged, Sub() UserValue(Box.Text)
            Return Box
        End Function
        Protected Overrides Sub ValueToInner()
            Box.Text = DisplayText
        End Sub
        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            If Box Is Nothing Then Return
            Dim p = Properties
            Box.ReadOnly = p.ReadOnly
            Box.BorderStyle = If(p.BorderStyle = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            Select Case p.Appearance.TextOptions.HAlignment
                Case HorzAlignment.Center : Box.TextAlign = HorizontalAlignment.Center
                Case HorzAlignment.Far : Box.TextAlign = HorizontalAlignment.Right
                Case Else : Box.TextAlign = HorizontalAlignment.Left
            End Select
        End Sub
        Public Overrides Sub SelectAll()
            Box.SelectAll()
        End Sub
        Protected Overrides Function AutoHeightValue() As Integer
            Return If(Box Is Nothing OrElse Box.Multiline, 0, Box.PreferredHeight + 2)
        End Function
        Public Property SelectionStart As Integer
            Get
                Return Box.SelectionStart
            End Get
            Set(value As Integer)
                Box.SelectionStart = value
            End Set
        End Property
        Public Property SelectionLength As Integer
            Get
                Return Box.SelectionLength
            End Get
            Set(value As Integer)
                Box.SelectionLength = value
            End Set
        End Property
        Public Sub Copy()
            Box.Copy()
        End Sub
        Public Sub Paste()
            Box.Paste()
        End Sub
        Public Sub Cut()
            Box.Cut()
        End Sub
    End Class

    Public Class MemoEdit
        Inherits TextEdit
        Public Sub New()
            Me.New(New RepositoryItemMemoEdit)
        End Sub
        Friend Sub New(p As RepositoryItemMemoEdit)
            MyBase.New(p)
            Box.Multiline = True
            Box.AcceptsReturn = True
            Box.ScrollBars = ScrollBars.Vertical
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemMemoEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemMemoEdit)
            End Get
        End Property
        Protected Overrides ReadOnly Property DefaultSize As Size
            Get
                Return New Size(100, 96)
            End Get
        End Property
        ''' <summary>
        ''' Lines is read-only in this stub. In DevExpress, MemoEdit.Lines can also be assigned to
        ''' replace the text.
        ''' </summary>
        Public ReadOnly Property Lines As String()
            Get
                Return Box.Lines
            End Get
        End Property
    End Class

    ''' <summary>A text box with the Properties.Buttons beside it.</summary>
    Public Class ButtonEdit
        Inherits TextEdit
        Private _strip As Panel
        Public Event ButtonClick As ButtonPressedEventHandler
        Public Event ButtonPressed As ButtonPressedEventHandler
        Public Sub New()
            Me.New(New RepositoryItemButtonEdit)
        End Sub
        Friend Sub New(p As RepositoryItemButtonEdit)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemButtonEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemButtonEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            Dim host As New Panel
            _strip = host
            host.Controls.Add(MyBase.CreateInner())
            Box.Dock = DockStyle.Fill
            AddHandler Box.KeyDown, Sub(s, e)
                                        OnKeyDown(e) : Properties.RaiseKeyDown(Me, e)
                                    End Sub
            Return host
        End Function
        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            If _strip Is Nothing Then Return
            If Properties.TextEditStyle = TextEditStyles.DisableTextEditor Then Box.ReadOnly = True
            Box.Visible = Properties.TextEditStyle <> TextEditStyles.HideTextEditor
            For i = _strip.Controls.Count - 1 To 0 Step -1
                If _strip.Controls(i) IsNot Box Then _strip.Controls(i).Dispose()
            Next
            For Each b In Properties.Buttons
                If Not b.Visible Then Continue For
                Dim btn As New NoFocusButton With {.Enabled = b.Enabled, .Tag = b, .Dock = If(b.IsLeft, DockStyle.Left, DockStyle.Right)}
                If b.Image IsNot Nothing Then
                    btn.Image = b.Image
                    btn.Width = If(b.Width > 0, b.Width, b.Image.Width + 6)
                    If b.Caption <> "" Then btn.Text = b.Caption : btn.Width += TextRenderer.MeasureText(b.Caption, Font).Width : btn.TextImageRelation = TextImageRelation.ImageBeforeText
                Else
                    btn.Text = b.Face
                    btn.Width = If(b.Width > 0, b.Width, Math.Max(18, TextRenderer.MeasureText(btn.Text, Font).Width + 6))
                End If
                If b.SuperTip IsNot Nothing Then SuperToolTip.Attach(btn, b.SuperTip) Else If b.ToolTip <> "" Then SuperToolTip.Attach(btn, b.ToolTip)
                AddHandler btn.MouseDown, Sub(s, e) If e.Button = MouseButtons.Left Then PerformPress(b)
                AddHandler btn.Click, Sub() PerformClick(b)
                _strip.Controls.Add(btn)
                btn.SendToBack()
            Next
        End Sub
        Protected Overridable Sub PerformPress(b As EditorButton)
            Dim e As New ButtonPressedEventArgs(b)
            RaiseEvent ButtonPressed(Me, e)
            Properties.RaiseButtonPressed(Me, e)
        End Sub
        Public Overridable Sub PerformClick(b As EditorButton)
            Dim e As New ButtonPressedEventArgs(b)
            RaiseEvent ButtonClick(Me, e)
            Properties.RaiseButtonClick(Me, e)
        End Sub
    End Class

    Public Class HyperLinkEdit
        Inherits ButtonEdit
        Private _link As LinkLabel
        Public Event OpenLink As OpenLinkEventHandler
        Public Sub New()
            Me.New(New RepositoryItemHyperLinkEdit)
        End Sub
        Friend Sub New(p As RepositoryItemHyperLinkEdit)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemHyperLinkEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemHyperLinkEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            _link = New LinkLabel With {.AutoSize = False, .TextAlign = ContentAlignment.MiddleLeft}
            AddHandler _link.LinkClicked, Sub() ShowBrowser()
            Return _link
        End Function
        Protected Overrides Sub ValueToInner()
            _link.Text = If(Properties.Caption <> "", Properties.Caption, DisplayText)
        End Sub
        Protected Overrides Sub ApplyProperties()
            If _link Is Nothing Then Return
            Properties.Appearance.ApplyTo(_link)
            ValueToInner()
        End Sub
        ''' <summary>Raises OpenLink and, unless a handler took it, opens the link.</summary>
        Public Sub ShowBrowser()
            Dim e As New OpenLinkEventArgs(EditValue)
            RaiseEvent OpenLink(Me, e)
            Properties.RaiseOpenLink(Me, e)
            If Not e.Handled AndAlso e.EditValue IsNot Nothing AndAlso e.EditValue.ToString() <> "" Then
                Try
                    Process.Start(e.EditValue.ToString())
                Catch ex As Exception
                End Try
            End If
        End Sub
    End Class

    ''' <summary>A combo box; EditValue is the chosen item or the typed text.</summary>
    Public Class ComboBoxEdit
        Inherits ButtonEdit
        Protected Friend Combo As ComboBox
        Public Event SelectedIndexChanged As EventHandler
        Public Sub New()
            Me.New(New RepositoryItemComboBox)
        End Sub
        Friend Sub New(p As RepositoryItemComboBox)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemComboBox
            Get
                Return CType(MyBase.Properties, RepositoryItemComboBox)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            Combo = New ComboBox With {.IntegralHeight = False}
            AddHandler Combo.SelectedIndexChanged, Sub()
                                                       If Updating Then Return
                                                       UserValue(ItemValue(Combo.SelectedItem))
                                                       RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
                                                       Properties.RaiseSelectedIndexChanged(Me, EventArgs.Empty)
                                                   End Sub
            AddHandler Combo.TextChanged, Sub() If Combo.SelectedIndex < 0 AndAlso Combo.DropDownStyle = ComboBoxStyle.DropDown Then UserValue(Combo.Text)
            Return Combo
        End Function
        Protected Overridable Function ItemValue(item As Object) As Object
            Return item
        End Function
        Protected Overridable Function SourceItems() As IEnumerable
            Return Properties.Items
        End Function
        Protected Overrides Sub ApplyProperties()
            If Combo Is Nothing Then Return
            Properties.Appearance.ApplyTo(Combo)
            Updating = True
            Try
                Combo.DropDownStyle = If(Properties.TextEditStyle = TextEditStyles.Standard AndAlso Not Properties.ReadOnly, ComboBoxStyle.DropDown, ComboBoxStyle.DropDownList)
                Combo.Enabled = Not Properties.ReadOnly
                Combo.Items.Clear()
                For Each i In SourceItems()
                    Combo.Items.Add(i)
                Next
                ValueToInner()
            Finally
                Updating = False
            End Try
        End Sub
        Protected Overrides Sub ValueToInner()
            Dim idx = -1
            For i = 0 To Combo.Items.Count - 1
                If Object.Equals(ItemValue(Combo.Items(i)), EditValue) Then idx = i : Exit For
            Next
            If idx < 0 AndAlso EditValue IsNot Nothing Then
                For i = 0 To Combo.Items.Count - 1
                    If Combo.Items(i).ToString() = EditValue.ToString() Then idx = i : Exit For
                Next
            End If
            If idx >= 0 Then
                Combo.SelectedIndex = idx
            Else
                Combo.SelectedIndex = -1
                If Combo.DropDownStyle = ComboBoxStyle.DropDown Then Combo.Text = DisplayText
            End If
        End Sub
        Public Property SelectedIndex As Integer
            Get
                Return Combo.SelectedIndex
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < Combo.Items.Count Then
                    EditValue = ItemValue(Combo.Items(value))
                Else
                    EditValue = Nothing
                End If
            End Set
        End Property
        Public Property SelectedItem As Object
            Get
                Return Combo.SelectedItem
            End Get
            Set(value As Object)
                EditValue = ItemValue(value)
            End Set
        End Property
        Public Overrides Sub SelectAll()
            Combo.SelectAll()
        End Sub
        Protected Overrides Function AutoHeightValue() As Integer
            Return If(Combo Is Nothing, 0, Combo.PreferredHeight + 2)
        End Function
    End Class

    Public Class FontEdit
        Inherits ComboBoxEdit
        Public Sub New()
            Me.New(New RepositoryItemFontEdit)
        End Sub
        Friend Sub New(p As RepositoryItemFontEdit)
            MyBase.New(p)
        End Sub
    End Class

    ''' <summary>A combo box of ImageComboBoxItem; EditValue is the chosen item's Value.</summary>
    Public Class ImageComboBoxEdit
        Inherits ComboBoxEdit
        Public Sub New()
            Me.New(New RepositoryItemImageComboBox)
        End Sub
        Friend Sub New(p As RepositoryItemImageComboBox)
            MyBase.New(p)
            Combo.DrawMode = DrawMode.OwnerDrawFixed
            AddHandler Combo.DrawItem, AddressOf DrawItem
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemImageComboBox
            Get
                Return CType(MyBase.Properties, RepositoryItemImageComboBox)
            End Get
        End Property
        Protected Overrides Function ItemValue(item As Object) As Object
            Dim i = TryCast(item, ImageComboBoxItem)
            Return If(i Is Nothing, item, i.Value)
        End Function
        Protected Overrides Function SourceItems() As IEnumerable
            Return Properties.Items
        End Function
        Protected Overrides Sub ApplyProperties()
            MyBase.ApplyProperties()
            If Combo IsNot Nothing Then Combo.DropDownStyle = ComboBoxStyle.DropDownList
        End Sub
        Private Sub DrawItem(sender As Object, e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index < 0 Then Return
            Dim item = TryCast(Combo.Items(e.Index), ImageComboBoxItem)
            Dim x = e.Bounds.X + 2
            Dim img = ImageOf(If(Properties.SmallImages, Properties.LargeImages), If(item Is Nothing, -1, item.ImageIndex))
            If img IsNot Nothing Then
                Dim h = e.Bounds.Height - 2
                e.Graphics.DrawImage(img, x, e.Bounds.Y + 1, h, h) : x += h + 4
            End If
            TextRenderer.DrawText(e.Graphics, Combo.Items(e.Index).ToString(), e.Font, New Point(x, e.Bounds.Y + 1), e.ForeColor)
        End Sub
        ''' <summary>The image at index in an ImageCollection or ImageList.</summary>
        Friend Shared Function ImageOf(images As Object, index As Integer) As Image
            If index < 0 OrElse images Is Nothing Then Return Nothing
            If TypeOf images Is ImageCollection Then Return CType(images, ImageCollection).Images(index)
            Dim il = TryCast(images, ImageList)
            If il IsNot Nothing AndAlso index < il.Images.Count Then Return il.Images(index)
            Return Nothing
        End Function
    End Class

    ''' <summary>A number box; EditValue and Value are Decimal.</summary>
    Public Class SpinEdit
        Inherits ButtonEdit
        Private _num As NumericUpDown
        Public Sub New()
            Me.New(New RepositoryItemSpinEdit)
        End Sub
        Friend Sub New(p As RepositoryItemSpinEdit)
            MyBase.New(p)
            SetValueSilently(0D)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemSpinEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemSpinEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            _num = New NumericUpDown With {.Minimum = -1000000000000D, .Maximum = 1000000000000D}
            ' A number past the range is taken clamped, and the box shows the clamped one.
            AddHandler _num.ValueChanged, Sub()
                                              UserValue(Clamp(_num.Value))
                                              If _num.Value <> Value Then ValueToInner()
                                          End Sub
            ' Mono takes typed text into Value only on Return: a box left with typed text takes it too.
            AddHandler _num.Leave, Sub()
                                       Dim v As Decimal
                                       If Decimal.TryParse(_num.Text, v) Then _num.Value = v
                                   End Sub
            Return _num
        End Function
        Private Function Clamp(v As Decimal) As Decimal
            Dim p = Properties
            If p.MaxValue > p.MinValue Then v = Math.Min(p.MaxValue, Math.Max(p.MinValue, v))
            If Not p.IsFloatValue Then v = Math.Round(v)
            Return v
        End Function
        Protected Overrides Sub ApplyProperties()
            If _num Is Nothing Then Return
            Dim p = Properties
            p.Appearance.ApplyTo(_num)
            _num.ReadOnly = p.ReadOnly
            _num.Increment = If(p.Increment = 0, 1D, p.Increment)
            _num.DecimalPlaces = Decimals(p)
            ' Right-aligned, the toolkit's number box shows no text: numbers stand at the left.
            _num.TextAlign = If(p.Appearance.TextOptions.HAlignment = HorzAlignment.Center, HorizontalAlignment.Center, HorizontalAlignment.Left)
        End Sub
        ''' <summary>Places shown: none for whole numbers, else those of Increment or of the mask ("n2", "0.00").</summary>
        Private Shared Function Decimals(p As RepositoryItemSpinEdit) As Integer
            If Not p.IsFloatValue Then Return 0
            Dim d = (Decimal.GetBits(p.Increment)(3) >> 16) And &HFF
            Dim m = If(p.Mask.EditMask, "")
            Dim dot = m.IndexOfAny(".,".ToCharArray)
            If dot >= 0 Then d = Math.Max(d, m.Length - dot - 1)
            If m.Length = 2 AndAlso Char.IsLetter(m(0)) AndAlso Char.IsDigit(m(1)) Then d = Math.Max(d, CInt(Val(m(1))))
            Return Math.Min(d, 10)
        End Function
        Protected Overrides Function AutoHeightValue() As Integer
            Return If(_num Is Nothing, 0, _num.PreferredHeight + 2)
        End Function
        Protected Overrides Sub ValueToInner()
            _num.Value = Value
        End Sub
        Public Property Value As Decimal
            Get
                Try
                    Return If(EditValue Is Nothing OrElse TypeOf EditValue Is DBNull OrElse EditValue.ToString() = "", 0D, CDec(EditValue))
                Catch ex As Exception
                    Return 0D
                End Try
            End Get
            Set(value As Decimal)
                EditValue = value
            End Set
        End Property
        Public Overrides ReadOnly Property DisplayText As String
            Get
                Return Value.ToString(If(_num Is Nothing, "0", "F" & _num.DecimalPlaces))
            End Get
        End Property
    End Class

    Public Class DateEdit
        Inherits ButtonEdit
        Private _picker As DateTimePicker
        Public Sub New()
            Me.New(New RepositoryItemDateEdit)
        End Sub
        Friend Sub New(p As RepositoryItemDateEdit)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemDateEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemDateEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            _picker = New DateTimePicker With {.Format = DateTimePickerFormat.Custom, .CustomFormat = " "}
            AddHandler _picker.ValueChanged, Sub() UserValue(_picker.Value.Date)
            ' Mono raises no CloseUp: the date the calendar opens on (today, when empty) is taken as it opens, so it too can be picked.
            AddHandler _picker.DropDown, Sub() UserValue(_picker.Value.Date)
            Return _picker
        End Function
        Protected Overrides Sub OnEditValueChanged()
            ValueToInner()
            MyBase.OnEditValueChanged()
        End Sub
        Protected Overrides Sub ApplyProperties()
            If _picker IsNot Nothing Then _picker.Enabled = Not Properties.ReadOnly
        End Sub
        Protected Overrides Function AutoHeightValue() As Integer
            Return If(_picker Is Nothing, 0, _picker.PreferredHeight + 2)
        End Function
        ''' <summary>Shows the date, or nothing while EditValue holds none the picker can (Nothing, the empty Date.MinValue).</summary>
        Protected Overrides Sub ValueToInner()
            Dim yra = TypeOf EditValue Is Date AndAlso CDate(EditValue) >= _picker.MinDate AndAlso CDate(EditValue) <= _picker.MaxDate
            If yra Then _picker.Value = CDate(EditValue)
            _picker.Format = If(yra, DateTimePickerFormat.Short, DateTimePickerFormat.Custom)
        End Sub
        Public Property DateTime As Date
            Get
                Return If(TypeOf EditValue Is Date, CDate(EditValue), Date.MinValue)
            End Get
            Set(value As Date)
                EditValue = value
            End Set
        End Property
    End Class

    ''' <summary>A colour swatch; a click opens the colour dialog. EditValue is the Color.</summary>
    Public Class ColorEdit
        Inherits ButtonEdit
        Private _swatch As Label
        Public Event ColorChanged As EventHandler
        Public Sub New()
            Me.New(New RepositoryItemColorEdit)
        End Sub
        Friend Sub New(p As RepositoryItemColorEdit)
            MyBase.New(p)
            SetValueSilently(Color.Black)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemColorEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemColorEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            _swatch = New Label With {.BorderStyle = Windows.Forms.BorderStyle.FixedSingle, .TextAlign = ContentAlignment.MiddleRight}
            AddHandler _swatch.Click, Sub() ShowPopup()
            Return _swatch
        End Function
        ''' <summary>
        ''' This override is empty, so Properties.Appearance and BorderStyle never reach the swatch.
        ''' DevExpress's ColorEdit shows them. ReadOnly is honoured only when the colour dialog is
        ''' about to open.
        ''' </summary>
        Protected Overrides Sub ApplyProperties()
        End Sub
        Public Sub ShowPopup()
            If Properties.ReadOnly Then Return
            Using d As New ColorDialog With {.Color = Color, .FullOpen = True}
                If d.ShowDialog(FindForm()) = DialogResult.OK Then UserValue(d.Color)
            End Using
        End Sub
        Protected Overrides Sub ValueToInner()
            _swatch.BackColor = Color
            _swatch.ForeColor = If(Color.GetBrightness() < 0.5, Color.White, Color.Black)
            _swatch.Text = "▾"
        End Sub
        Protected Overrides Sub OnEditValueChanged()
            MyBase.OnEditValueChanged()
            RaiseEvent ColorChanged(Me, EventArgs.Empty)
            Properties.RaiseColorChanged(Me, EventArgs.Empty)
        End Sub
        Public Property Color As Color
            Get
                If TypeOf EditValue Is Color Then Return CType(EditValue, Color)
                If TypeOf EditValue Is Integer Then Return Color.FromArgb(CInt(EditValue))
                Return Color.Empty
            End Get
            Set(value As Color)
                EditValue = value
            End Set
        End Property
    End Class

    Public Class CheckEdit
        Inherits BaseEdit
        Private _box As CheckBox
        Public Event CheckedChanged As EventHandler
        Public Sub New()
            Me.New(New RepositoryItemCheckEdit)
        End Sub
        Friend Sub New(p As RepositoryItemCheckEdit)
            MyBase.New(p)
            SetValueSilently(p.ValueUnchecked)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemCheckEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemCheckEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            _box = New CheckBox
            AddHandler _box.CheckStateChanged, Sub()
                                                   Select Case _box.CheckState
                                                       Case CheckState.Checked : UserValue(Properties.ValueChecked)
                                                       Case CheckState.Unchecked : UserValue(Properties.ValueUnchecked)
                                                       Case Else : UserValue(Properties.ValueGrayed)
                                                   End Select
                                               End Sub
            Return _box
        End Function
        Protected Overrides Sub ApplyProperties()
            If _box Is Nothing Then Return
            Properties.Appearance.ApplyTo(_box)
            _box.Text = Properties.Caption
            _box.ThreeState = Properties.AllowGrayed
            _box.AutoCheck = Not Properties.ReadOnly
        End Sub
        Protected Overrides Sub ValueToInner()
            _box.CheckState = StateOf(EditValue)
        End Sub
        Private Function StateOf(v As Object) As CheckState
            If Object.Equals(v, Properties.ValueChecked) OrElse (TypeOf v Is Boolean AndAlso CBool(v)) Then Return CheckState.Checked
            If Properties.AllowGrayed AndAlso Object.Equals(v, Properties.ValueGrayed) Then Return CheckState.Indeterminate
            Return CheckState.Unchecked
        End Function
        Protected Overrides Sub OnEditValueChanged()
            MyBase.OnEditValueChanged()
            RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            Properties.RaiseCheckedChanged(Me, EventArgs.Empty)
        End Sub
        Public Property Checked As Boolean
            Get
                Return StateOf(EditValue) = CheckState.Checked
            End Get
            Set(value As Boolean)
                EditValue = If(value, Properties.ValueChecked, Properties.ValueUnchecked)
            End Set
        End Property
        Public Property CheckState As CheckState
            Get
                Return StateOf(EditValue)
            End Get
            Set(value As CheckState)
                Select Case value
                    Case CheckState.Checked : EditValue = Properties.ValueChecked
                    Case CheckState.Unchecked : EditValue = Properties.ValueUnchecked
                    Case Else : EditValue = Properties.ValueGrayed
                End Select
            End Set
        End Property
        Public Overrides Property Text As String
            Get
                Return Properties.Caption
            End Get
            Set(value As String)
                Properties.Caption = value
            End Set
        End Property
    End Class

    ''' <summary>Radio buttons, one per Properties.Items; EditValue is the chosen item's Value.</summary>
    Public Class RadioGroup
        Inherits BaseEdit
        Private _panel As TableLayoutPanel
        Private _index As Integer = -1
        Public Event SelectedIndexChanged As EventHandler
        Public Sub New()
            Me.New(New RepositoryItemRadioGroup)
        End Sub
        Friend Sub New(p As RepositoryItemRadioGroup)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemRadioGroup
            Get
                Return CType(MyBase.Properties, RepositoryItemRadioGroup)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            _panel = New TableLayoutPanel
            Return _panel
        End Function
        Protected Overrides Sub ApplyProperties()
            If _panel Is Nothing Then Return
            Properties.Appearance.ApplyTo(_panel)
            _panel.BorderStyle = If(Properties.BorderStyle = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            _panel.SuspendLayout()
            For i = _panel.Controls.Count - 1 To 0 Step -1
                _panel.Controls(i).Dispose()
            Next
            Dim items = Properties.Items
            Dim cols = If(Properties.Columns > 0, Properties.Columns, Math.Max(1, items.Count))
            If Properties.Columns = 0 AndAlso Height > 2 * Width \ Math.Max(1, items.Count) Then cols = 1
            Dim rows = CInt(Math.Ceiling(items.Count / cols))
            _panel.ColumnStyles.Clear() : _panel.RowStyles.Clear()
            _panel.ColumnCount = cols : _panel.RowCount = Math.Max(1, rows)
            For c = 1 To cols
                _panel.ColumnStyles.Add(New ColumnStyle(SizeType.Percent, 100.0F / cols))
            Next
            For r = 1 To rows
                _panel.RowStyles.Add(New RowStyle(SizeType.Percent, 100.0F / rows))
            Next
            For i = 0 To items.Count - 1
                Dim k = i
                Dim rb As New RadioButton With {.Text = items(i).Description, .Enabled = items(i).Enabled AndAlso Not Properties.ReadOnly, .Dock = DockStyle.Fill, .Margin = Padding.Empty, .AutoCheck = False, .Checked = (i = _index)}
                AddHandler rb.Click, Sub() SelectedIndex = k
                Hook(rb)
                _panel.Controls.Add(rb, i Mod cols, i \ cols)
            Next
            _panel.ResumeLayout()
        End Sub
        Protected Overrides Sub ValueToInner()
            SetIndex(Properties.Items.GetItemIndexByValue(EditValue))
        End Sub
        Private Sub SetIndex(i As Integer)
            If i = _index Then Return
            _index = i
            For Each rb As RadioButton In _panel.Controls
                rb.Checked = (_panel.Controls.GetChildIndex(rb) = i)
            Next
            RaiseEvent SelectedIndexChanged(Me, EventArgs.Empty)
            Properties.RaiseSelectedIndexChanged(Me, EventArgs.Empty)
        End Sub
        Public Property SelectedIndex As Integer
            Get
                Return _index
            End Get
            Set(value As Integer)
                If value >= 0 AndAlso value < Properties.Items.Count Then
                    If Updating Then Return
                    UserValue(Properties.Items(value).Value)
                    SetIndex(value)
                Else
                    EditValue = Nothing : SetIndex(-1)
                End If
            End Set
        End Property
    End Class

    Public Class PictureEdit
        Inherits BaseEdit
        Private _pic As PictureBox
        Public Sub New()
            Me.New(New RepositoryItemPictureEdit)
        End Sub
        Friend Sub New(p As RepositoryItemPictureEdit)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemPictureEdit
            Get
                Return CType(MyBase.Properties, RepositoryItemPictureEdit)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            _pic = New PictureBox
            Return _pic
        End Function
        Protected Overrides Sub ApplyProperties()
            If _pic Is Nothing Then Return
            Properties.Appearance.ApplyTo(_pic)
            _pic.BorderStyle = If(Properties.BorderStyle = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            Select Case Properties.SizeMode
                Case PictureSizeMode.Clip : _pic.SizeMode = PictureBoxSizeMode.CenterImage
                Case PictureSizeMode.Zoom, PictureSizeMode.Squeeze : _pic.SizeMode = PictureBoxSizeMode.Zoom
                Case Else : _pic.SizeMode = PictureBoxSizeMode.StretchImage
            End Select
        End Sub
        Protected Overrides Sub ValueToInner()
            If TypeOf EditValue Is Byte() Then
                _pic.Image = Image.FromStream(New IO.MemoryStream(CType(EditValue, Byte())))
            Else
                _pic.Image = TryCast(EditValue, Image)
            End If
        End Sub
        Public Property Image As Image
            Get
                Return _pic.Image
            End Get
            Set(value As Image)
                EditValue = value
            End Set
        End Property
    End Class

    ''' <summary>A painted progress bar with the text the CustomDisplayText event gives.</summary>
    Public Class ProgressBarControl
        Inherits BaseEdit
        Private _bar As Control
        Public Event CustomDisplayText As CustomDisplayTextEventHandler
        Public Sub New()
            Me.New(New RepositoryItemProgressBar)
        End Sub
        Friend Sub New(p As RepositoryItemProgressBar)
            MyBase.New(p)
            SetValueSilently(0)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemProgressBar
            Get
                Return CType(MyBase.Properties, RepositoryItemProgressBar)
            End Get
        End Property
        Private Class Bar
            Inherits Control
            Public Sub New()
                SetStyle(ControlStyles.AllPaintingInWmPaint Or ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw Or ControlStyles.UserPaint, True)
            End Sub
        End Class
        Protected Overrides Function CreateInner() As Control
            _bar = New Bar
            AddHandler _bar.Paint, AddressOf PaintBar
            Return _bar
        End Function
        Protected Overrides Sub ApplyProperties()
            _bar?.Invalidate()
        End Sub
        Protected Overrides Sub ValueToInner()
            _bar.Invalidate()
        End Sub
        Private Sub PaintBar(sender As Object, e As PaintEventArgs)
            Dim p = Properties
            Dim r = _bar.ClientRectangle
            e.Graphics.Clear(If(p.Appearance.BackColor.IsEmpty, SystemColors.Window, p.Appearance.BackColor))
            Dim span = Math.Max(1, p.Maximum - p.Minimum)
            Dim w = CInt((r.Width - 2) * Math.Min(1.0, Math.Max(0.0, (Position - p.Minimum) / span)))
            Using b As New SolidBrush(If(p.EndColor.IsEmpty, SystemColors.Highlight, p.EndColor))
                e.Graphics.FillRectangle(b, 1, 1, w, r.Height - 2)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlDark, 0, 0, r.Width - 1, r.Height - 1)
            If p.ShowTitle Then
                Dim text = If(p.PercentView, CInt(100 * (Position - p.Minimum) / span) & "%", Position.ToString())
                Dim a As New CustomDisplayTextEventArgs(EditValue, text)
                RaiseEvent CustomDisplayText(Me, a)
                p.RaiseCustomDisplayText(Me, a)
                TextRenderer.DrawText(e.Graphics, a.DisplayText, Font, r, If(p.Appearance.ForeColor.IsEmpty, ForeColor, p.Appearance.ForeColor), TextFormatFlags.HorizontalCenter Or TextFormatFlags.VerticalCenter Or TextFormatFlags.WordBreak)
            End If
        End Sub
        Public Property Position As Integer
            Get
                Try
                    Return CInt(EditValue)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(value As Integer)
                EditValue = Math.Max(Properties.Minimum, Math.Min(Properties.Maximum, value))
                If IsHandleCreated Then _bar.Update()
            End Set
        End Property
    End Class

    ''' <summary>A track bar; EditValue and Value are the position.</summary>
    Public Class TrackBarControl
        Inherits BaseEdit
        Protected Friend Track As TrackBar
        Public Event ValueChanged As EventHandler
        Public Sub New()
            Me.New(New RepositoryItemTrackBar)
        End Sub
        Friend Sub New(p As RepositoryItemTrackBar)
            MyBase.New(p)
            SetValueSilently(0)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemTrackBar
            Get
                Return CType(MyBase.Properties, RepositoryItemTrackBar)
            End Get
        End Property
        Protected Overrides Function CreateInner() As Control
            Track = New TrackBar With {.AutoSize = False}
            AddHandler Track.ValueChanged, Sub() UserValue(Track.Value)
            Return Track
        End Function
        Protected Overrides Sub ApplyProperties()
            If Track Is Nothing Then Return
            Dim p = Properties
            p.Appearance.ApplyTo(Track)
            Updating = True
            Track.Minimum = Math.Min(p.Minimum, p.Maximum) : Track.Maximum = p.Maximum
            Track.LargeChange = p.LargeChange : Track.TickStyle = p.TickStyle : Track.Orientation = p.Orientation
            Track.Enabled = Not p.ReadOnly
            ValueToInner()
            Updating = False
        End Sub
        Protected Overrides Sub ValueToInner()
            Track.Value = Math.Max(Track.Minimum, Math.Min(Track.Maximum, Value))
        End Sub
        Protected Overrides Sub OnEditValueChanged()
            MyBase.OnEditValueChanged()
            RaiseEvent ValueChanged(Me, EventArgs.Empty)
            Properties.RaiseValueChanged(Me, EventArgs.Empty)
        End Sub
        Public Property Value As Integer
            Get
                Try
                    Return CInt(EditValue)
                Catch ex As Exception
                    Return 0
                End Try
            End Get
            Set(value As Integer)
                EditValue = value
            End Set
        End Property
    End Class

    Public Class ZoomTrackBarControl
        Inherits TrackBarControl
        Public Sub New()
            Me.New(New RepositoryItemZoomTrackBar)
        End Sub
        Friend Sub New(p As RepositoryItemZoomTrackBar)
            MyBase.New(p)
        End Sub
        Public Shadows ReadOnly Property Properties As RepositoryItemZoomTrackBar
            Get
                Return CType(MyBase.Properties, RepositoryItemZoomTrackBar)
            End Get
        End Property
    End Class

    ' ---- controls that are not value editors ----

    Public Class LabelControl
        Inherits Label
        Private _mode As LabelAutoSizeMode
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        ''' <summary>
        ''' BorderStyle is only stored in this stub and draws nothing. In DevExpress, LabelControl
        ''' paints the chosen border around its text.
        ''' </summary>
        Public Shadows Property BorderStyle As BorderStyles
        Public Sub New()
            AutoSize = True
            AddHandler Appearance.Changed, Sub() ApplyAppearance()
        End Sub
        Private Sub ApplyAppearance()
            Appearance.ApplyTo(Me)
            If Appearance.BackColor = Color.Transparent Then BackColor = Color.Transparent
            Dim h = Appearance.TextOptions.HAlignment, v = Appearance.TextOptions.VAlignment
            Dim col = If(h = HorzAlignment.Center, 1, If(h = HorzAlignment.Far, 2, 0))
            Dim row = If(v = VertAlignment.Center, 1, If(v = VertAlignment.Bottom, 2, 0))
            TextAlign = CType(1 << (row * 4 + col), ContentAlignment)
        End Sub
        Public Property AutoSizeMode As LabelAutoSizeMode
            Get
                Return _mode
            End Get
            Set(value As LabelAutoSizeMode)
                _mode = value
                AutoSize = (value = LabelAutoSizeMode.Default OrElse value = LabelAutoSizeMode.Horizontal)
            End Set
        End Property
    End Class

    <DefaultEvent("Click")>
    Public Class SimpleButton
        Inherits Button
        Private _loc As ImageLocation
        Private _superTip As SuperToolTip
        Private _images As Object
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        ''' <summary>
        ''' ButtonStyle is only stored in this stub and does not change how the button is drawn. In
        ''' DevExpress, it selects the border style the button paints.
        ''' </summary>
        Public Property ButtonStyle As BorderStyles
        Public Sub New()
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(Me)
            UseVisualStyleBackColor = True
        End Sub
        Public Property AllowFocus As Boolean
            Get
                Return GetStyle(ControlStyles.Selectable)
            End Get
            Set(value As Boolean)
                SetStyle(ControlStyles.Selectable, value)
            End Set
        End Property
        Public Property SuperTip As SuperToolTip
            Get
                Return _superTip
            End Get
            Set(value As SuperToolTip)
                _superTip = value : SuperToolTip.Attach(Me, value)
            End Set
        End Property
        ''' <summary>An ImageCollection or ImageList that ImageIndex picks from.</summary>
        Public Shadows Property ImageList As Object
            Get
                Return _images
            End Get
            Set(value As Object)
                _images = value
                If TypeOf value Is ImageList Then MyBase.ImageList = CType(value, ImageList) Else ShowIndexed()
            End Set
        End Property
        Public Shadows Property ImageIndex As Integer
            Get
                Return MyBase.ImageIndex
            End Get
            Set(value As Integer)
                If TypeOf _images Is ImageList Then MyBase.ImageIndex = value Else _index = value : ShowIndexed()
            End Set
        End Property
        Private _index As Integer = -1
        Private Sub ShowIndexed()
            Dim img = ImageComboBoxEdit.ImageOf(_images, _index)
            If img IsNot Nothing Then Image = img
        End Sub
        Public Property ImageLocation As ImageLocation
            Get
                Return _loc
            End Get
            Set(value As ImageLocation)
                _loc = value
                Select Case value
                    Case ImageLocation.TopCenter, ImageLocation.TopLeft, ImageLocation.TopRight
                        TextImageRelation = TextImageRelation.ImageAboveText : ImageAlign = ContentAlignment.TopCenter
                    Case ImageLocation.BottomCenter, ImageLocation.BottomLeft, ImageLocation.BottomRight
                        TextImageRelation = TextImageRelation.TextAboveImage : ImageAlign = ContentAlignment.BottomCenter
                    Case ImageLocation.MiddleRight
                        TextImageRelation = TextImageRelation.TextBeforeImage : ImageAlign = ContentAlignment.MiddleRight
                    Case ImageLocation.MiddleCenter
                        TextImageRelation = TextImageRelation.Overlay : ImageAlign = ContentAlignment.MiddleCenter
                    Case Else
                        TextImageRelation = TextImageRelation.ImageBeforeText : ImageAlign = ContentAlignment.MiddleLeft
                End Select
            End Set
        End Property
    End Class

    Public Class CheckButton
        Inherits SimpleButton
        Private _checked As Boolean
        Public Event CheckedChanged As EventHandler
        Public Property Checked As Boolean
            Get
                Return _checked
            End Get
            Set(value As Boolean)
                If value = _checked Then Return
                _checked = value
                FlatStyle = If(value, FlatStyle.Flat, FlatStyle.Standard)
                If value Then BackColor = SystemColors.ControlDark Else UseVisualStyleBackColor = True
                RaiseEvent CheckedChanged(Me, EventArgs.Empty)
            End Set
        End Property
        Protected Overrides Sub OnClick(e As EventArgs)
            Checked = Not Checked
            MyBase.OnClick(e)
        End Sub
    End Class

    Public Class ListBoxControl
        Inherits ListBox
        Implements ISupportInitialize
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        ''' <summary>
        ''' HighlightedItemStyle is only stored in this stub and changes nothing on screen. In
        ''' DevExpress, it selects how the item under the mouse is highlighted.
        ''' </summary>
        Public Property HighlightedItemStyle As HighlightStyle
        Public Sub New()
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(Me)
        End Sub
        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return If(MyBase.BorderStyle = Windows.Forms.BorderStyle.None, BorderStyles.NoBorder, BorderStyles.Default)
            End Get
            Set(value As BorderStyles)
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property
        ''' <summary>
        ''' BeginInit does nothing in this stub. In DevExpress, BeginInit holds back the list's
        ''' updates until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class CheckedListBoxItemCollection
        Inherits ItemList(Of CheckedListBoxItem)
        Private ReadOnly _owner As CheckedListBox
        Friend Sub New(owner As CheckedListBox)
            _owner = owner
        End Sub
        Public Overloads Sub AddRange(items As CheckedListBoxItem())
            MyBase.AddRange(items)
        End Sub
        Public Overloads Sub Add(value As Object)
            MyBase.Add(If(TryCast(value, CheckedListBoxItem), New CheckedListBoxItem(value)))
        End Sub
        Public Overloads Sub Add(value As Object, isChecked As Boolean)
            MyBase.Add(New CheckedListBoxItem(value, isChecked))
        End Sub
        Protected Overrides Sub InsertItem(index As Integer, item As CheckedListBoxItem)
            Dim state = item.CheckState
            MyBase.InsertItem(index, item)
            _owner.Items.Insert(index, item)
            item.Owner = _owner
            _owner.SetItemCheckState(index, state)
        End Sub
        Protected Overrides Sub RemoveItem(index As Integer)
            Me(index).Owner = Nothing
            MyBase.RemoveItem(index)
            _owner.Items.RemoveAt(index)
        End Sub
        Protected Overrides Sub ClearItems()
            For Each i In Me
                i.Owner = Nothing
            Next
            MyBase.ClearItems()
            _owner.Items.Clear()
        End Sub
    End Class

    ''' <summary>A checked list box whose items are CheckedListBoxItem.</summary>
    Public Class CheckedListBoxControl
        Inherits CheckedListBox
        Implements ISupportInitialize
        Public ReadOnly Property Appearance As New AppearanceObject
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Shadows ReadOnly Property Items As CheckedListBoxItemCollection
        ''' <summary>
        ''' AllowGrayed is only stored in this stub, so a click still toggles an item between
        ''' checked and unchecked only. In DevExpress, setting it lets items also take the grayed
        ''' state.
        ''' </summary>
        Public Property AllowGrayed As Boolean
        Public Sub New()
            Items = New CheckedListBoxItemCollection(Me)
            AddHandler Appearance.Changed, Sub() Appearance.ApplyTo(Me)
        End Sub
        Public Shadows Property BorderStyle As BorderStyles
            Get
                Return If(MyBase.BorderStyle = Windows.Forms.BorderStyle.None, BorderStyles.NoBorder, BorderStyles.Default)
            End Get
            Set(value As BorderStyles)
                MyBase.BorderStyle = If(value = BorderStyles.NoBorder, Windows.Forms.BorderStyle.None, Windows.Forms.BorderStyle.FixedSingle)
            End Set
        End Property
        ''' <summary>
        ''' BeginInit does nothing in this stub. In DevExpress, BeginInit holds back the control's
        ''' updates until EndInit.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    Public Class ImageListBoxItem
        Public Property Value As Object
        Public Property ImageIndex As Integer = -1
        Public Property Description As String
        Public Sub New(value As Object, imageIndex As Integer)
            Me.Value = value : Me.ImageIndex = imageIndex
        End Sub
        Public Overrides Function ToString() As String
            Return If(String.IsNullOrEmpty(Description), If(Value, "").ToString(), Description)
        End Function
    End Class

    Public Class ImageListBoxItemCollection
        Private ReadOnly _owner As ListBox
        Friend Sub New(owner As ListBox)
            _owner = owner
        End Sub
        Default Public ReadOnly Property Item(index As Integer) As ImageListBoxItem
            Get
                Return CType(_owner.Items(index), ImageListBoxItem)
            End Get
        End Property
        Public ReadOnly Property Count As Integer
            Get
                Return _owner.Items.Count
            End Get
        End Property
        Public Sub Add(value As Object, imageIndex As Integer)
            _owner.Items.Add(New ImageListBoxItem(value, imageIndex))
        End Sub
        Public Sub Add(value As Object)
            _owner.Items.Add(If(TryCast(value, ImageListBoxItem), New ImageListBoxItem(value, -1)))
        End Sub
        Public Sub RemoveAt(index As Integer)
            _owner.Items.RemoveAt(index)
        End Sub
        Public Sub Clear()
            _owner.Items.Clear()
        End Sub
    End Class

    ''' <summary>A list box that draws each item's image from ImageList before its text.</summary>
    Public Class ImageListBoxControl
        Inherits ListBoxControl
        Private _images As Object
        Public Shadows ReadOnly Property Items As ImageListBoxItemCollection
        Public Sub New()
            Items = New ImageListBoxItemCollection(Me)
            DrawMode = DrawMode.OwnerDrawFixed
        End Sub
        Public Property ImageList As Object
            Get
                Return _images
            End Get
            Set(value As Object)
                _images = value
                Dim img = ImageComboBoxEdit.ImageOf(value, 0)
                If img IsNot Nothing Then ItemHeight = Math.Min(255, Math.Max(img.Height + 4, Font.Height + 4))
                Invalidate()
            End Set
        End Property
        Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
            e.DrawBackground()
            If e.Index < 0 OrElse e.Index >= MyBase.Items.Count Then Return
            Dim it = TryCast(MyBase.Items(e.Index), ImageListBoxItem)
            Dim x = e.Bounds.X + 2
            Dim img = ImageComboBoxEdit.ImageOf(_images, If(it Is Nothing, -1, it.ImageIndex))
            If img IsNot Nothing Then e.Graphics.DrawImage(img, x, e.Bounds.Y + 2, img.Width, img.Height) : x += img.Width + 4
            TextRenderer.DrawText(e.Graphics, MyBase.Items(e.Index).ToString(), e.Font, New Rectangle(x, e.Bounds.Y, e.Bounds.Right - x, e.Bounds.Height), e.ForeColor, TextFormatFlags.VerticalCenter)
            e.DrawFocusRectangle()
        End Sub
    End Class

    Public Class SplitGroupPanel
        Inherits Panel
        Private ReadOnly _owner As SplitContainerControl
        Private ReadOnly _first As Boolean
        Friend Sub New(owner As SplitContainerControl, first As Boolean)
            _owner = owner : _first = first
            Dock = DockStyle.Fill
        End Sub
        Public Property MinSize As Integer
            Get
                Return If(_first, _owner.Panel1MinSize, _owner.Panel2MinSize)
            End Get
            Set(value As Integer)
                Try
                    If _first Then _owner.Panel1MinSize = value Else _owner.Panel2MinSize = value
                Catch ex As Exception
                End Try
            End Set
        End Property
    End Class

    ''' <summary>Two panels and a splitter; SplitterPosition is the size of the fixed panel.</summary>
    Public Class SplitContainerControl
        Inherits SplitContainer
        Implements ISupportInitialize
        Private _fixed As SplitFixedPanel = SplitFixedPanel.Panel1
        Private _pos As Integer = -1
        Public Shadows ReadOnly Property Panel1 As SplitGroupPanel
        Public Shadows ReadOnly Property Panel2 As SplitGroupPanel
        Public ReadOnly Property LookAndFeel As New UserLookAndFeel
        Public Sub New()
            Panel1 = New SplitGroupPanel(Me, True)
            Panel2 = New SplitGroupPanel(Me, False)
            MyBase.Panel1.Controls.Add(Panel1)
            MyBase.Panel2.Controls.Add(Panel2)
        End Sub
        Public Property Horizontal As Boolean
            Get
                Return Orientation = Orientation.Vertical
            End Get
            Set(value As Boolean)
                Orientation = If(value, Orientation.Vertical, Orientation.Horizontal)
            End Set
        End Property
        Public Shadows Property FixedPanel As SplitFixedPanel
            Get
                Return _fixed
            End Get
            Set(value As SplitFixedPanel)
                _fixed = value
                MyBase.FixedPanel = CType(value, FixedPanel)
                If _pos >= 0 Then SplitterPosition = _pos
            End Set
        End Property
        Public Property SplitterPosition As Integer
            Get
                Dim whole = If(Horizontal, Width, Height)
                Return If(_fixed = SplitFixedPanel.Panel2, whole - SplitterDistance - SplitterWidth, SplitterDistance)
            End Get
            Set(value As Integer)
                _pos = value
                Dim whole = If(Horizontal, Width, Height)
                Try
                    SplitterDistance = If(_fixed = SplitFixedPanel.Panel2, Math.Max(0, whole - value - SplitterWidth), value)
                Catch ex As Exception
                End Try
            End Set
        End Property
        Public Shadows Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub
        Public Shadows Sub EndInit() Implements ISupportInitialize.EndInit
            If _pos >= 0 Then SplitterPosition = _pos
        End Sub
    End Class

End Namespace
