' Stand-in for the Infragistics Windows Forms controls (namespace Infragistics.Win.UltraWinEditors):
' text, numeric, check, combo and colour editors, built on the Windows Forms controls. Values are
' kept in fields, so worker threads can read them without touching a window, and the changed
' events fire for changes made from code as well as by the user.

Namespace UltraWinEditors

    ''' <summary>A text box; ValueChanged follows every change of Text.</summary>
    Public Class UltraTextEditor
        Inherits TextBox
        Implements ISupportInitialize

        Private _text As String = String.Empty

        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Property AlwaysInEditMode As Boolean
        Public Property ShowOverflowIndicator As Boolean

        Public Overrides Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                MyBase.Text = value
            End Set
        End Property

        Protected Overrides Sub OnTextChanged(ByVal e As EventArgs)
            _text = MyBase.Text
            MyBase.OnTextChanged(e)
            RaiseEvent ValueChanged(Me, e)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A spin box whose Value is an Object: a number, or Nothing when empty.</summary>
    Public Class UltraNumericEditor
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents _spin As New NumericUpDown With {.Dock = DockStyle.Fill, .Minimum = Integer.MinValue, .Maximum = Integer.MaxValue}
        Private _value As Object = 0
        Private _minValue As Object
        Private _maxValue As Object
        Private _updating As Boolean

        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            Controls.Add(_spin)
            ShowValue()
        End Sub

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                If Object.Equals(_value, value) Then Return
                _value = value
                ShowValue()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Public Property MinValue As Object
            Get
                Return _minValue
            End Get
            Set(ByVal value As Object)
                _minValue = value
                _updating = True
                _spin.Minimum = CDec(value)
                _updating = False
                ShowValue()
            End Set
        End Property

        Public Property MaxValue As Object
            Get
                Return _maxValue
            End Get
            Set(ByVal value As Object)
                _maxValue = value
                _updating = True
                _spin.Maximum = CDec(value)
                _updating = False
                ShowValue()
            End Set
        End Property

        ''' <summary>
        ''' SpinButtonDisplayStyle and SpinWrap are kept but not applied in this stub. Spinning
        ''' stops at MinValue and MaxValue and never wraps around, unlike Infragistics with SpinWrap
        ''' set to True.
        ''' </summary>
        Public Property SpinButtonDisplayStyle As ButtonDisplayStyle
        Public Property SpinWrap As Boolean

        Private Sub ShowValue()
            _updating = True
            If _value Is Nothing OrElse Not IsNumeric(_value) Then
                _spin.Text = String.Empty
            Else
                _spin.Value = Math.Min(_spin.Maximum, Math.Max(_spin.Minimum, CDec(_value)))
            End If
            _updating = False
        End Sub

        Private Sub OnSpinValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _spin.ValueChanged
            If Not _updating Then Value = CInt(_spin.Value)
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>A check box that can sit on a transparent background.</summary>
    Public Class UltraCheckEditor
        Inherits CheckBox

        Public Sub New()
            SetStyle(ControlStyles.SupportsTransparentBackColor, True)
        End Sub

        Public Shadows Property Appearance As Appearance
    End Class

    ''' <summary>An entry of a value list: the data value and the text shown for it.</summary>
    Public Class ValueListItem
        Friend Sub New(ByVal dataValue As Object, ByVal displayText As String)
            Me.DataValue = dataValue
            Me.DisplayText = If(displayText, Convert.ToString(dataValue))
        End Sub

        Public ReadOnly Property DataValue As Object
        Public ReadOnly Property DisplayText As String
    End Class

    ''' <summary>The items of a combo editor or combo tool.</summary>
    Public Class ValueListItemsCollection
        Private ReadOnly _items As New List(Of ValueListItem)
        Friend Changed As Action

        Public Function Add(ByVal dataValue As Object, ByVal displayText As String) As ValueListItem
            Dim item As New ValueListItem(dataValue, displayText)
            _items.Add(item)
            Changed?.Invoke()
            Return item
        End Function

        Public Sub Clear()
            _items.Clear()
            Changed?.Invoke()
        End Sub

        Default Public ReadOnly Property Item(ByVal index As Integer) As ValueListItem
            Get
                Return _items(index)
            End Get
        End Property

        Friend ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Friend Sub Fill(ByVal items As List(Of ValueListItem))
            _items.Clear()
            _items.AddRange(items)
            Changed?.Invoke()
        End Sub

        Friend Function IndexOf(ByVal item As ValueListItem) As Integer
            Return _items.IndexOf(item)
        End Function

        ''' <summary>
        ''' The first item whose data value equals value; values of other types match by their text,
        ''' so Byte 1 finds Integer 1 and an enum value finds its name.
        ''' </summary>
        Friend Function IndexOfValue(ByVal value As Object) As Integer
            For i As Integer = 0 To _items.Count - 1
                Dim dataValue As Object = _items(i).DataValue
                If Object.Equals(dataValue, value) OrElse
                    (dataValue IsNot Nothing AndAlso value IsNot Nothing AndAlso dataValue.ToString() = value.ToString()) Then Return i
            Next
            Return -1
        End Function

        Friend Function IndexOfText(ByVal text As String) As Integer
            Return _items.FindIndex(Function(item) item.DisplayText = text)
        End Function
    End Class

    ''' <summary>
    ''' A drop-down list of items that carry data values. Value is the selected item's data value;
    ''' setting it selects the item with that value, or shows the value's own text when no item has it.
    ''' </summary>
    Public Class UltraComboEditor
        Inherits Control
        Implements ISupportInitialize

        Private WithEvents _combo As New ComboBox With {.Dock = DockStyle.Fill}
        Private _value As Object
        Private _selectedIndex As Integer = -1
        Private _text As String = String.Empty
        Private _dataSource As Object
        Private _displayMember As String
        Private _valueMember As String
        Private _updating As Boolean

        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            Items.Changed = AddressOf ShowItems
            Controls.Add(_combo)
        End Sub

        Public ReadOnly Property Items As New ValueListItemsCollection

        Public Property Value As Object
            Get
                Return _value
            End Get
            Set(ByVal value As Object)
                Dim index As Integer = Items.IndexOfValue(value)
                If index >= 0 Then
                    SelectedIndex = index
                Else
                    Choose(-1, value, Convert.ToString(value))
                End If
            End Set
        End Property

        Public Property SelectedIndex As Integer
            Get
                Return _selectedIndex
            End Get
            Set(ByVal value As Integer)
                If value < 0 Then
                    Choose(-1, Nothing, String.Empty)
                Else
                    Choose(value, Items(value).DataValue, Items(value).DisplayText)
                End If
            End Set
        End Property

        Public Property SelectedItem As ValueListItem
            Get
                Return If(_selectedIndex < 0, Nothing, Items(_selectedIndex))
            End Get
            Set(ByVal value As ValueListItem)
                SelectedIndex = Items.IndexOf(value)
            End Set
        End Property

        ''' <summary>Text matching an item's text selects it; any other text leaves no value.</summary>
        Public Overrides Property Text As String
            Get
                Return _text
            End Get
            Set(ByVal value As String)
                Dim index As Integer = Items.IndexOfText(value)
                If index >= 0 Then
                    SelectedIndex = index
                Else
                    Choose(-1, Nothing, value)
                End If
            End Set
        End Property

        ''' <summary>A DataTable (items from its DisplayMember and ValueMember columns) or a list of values.</summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(ByVal value As Object)
                _dataSource = value
                Bind()
            End Set
        End Property

        Public Property DisplayMember As String
            Get
                Return _displayMember
            End Get
            Set(ByVal value As String)
                _displayMember = value
                Bind()
            End Set
        End Property

        Public Property ValueMember As String
            Get
                Return _valueMember
            End Get
            Set(ByVal value As String)
                _valueMember = value
                Bind()
            End Set
        End Property

        ''' <summary>
        ''' These six settings are kept but not applied in this stub. Items stay in the order added
        ''' even with SortStyle Ascending, typed text outside the list is accepted whatever
        ''' LimitToList says, and an empty value shows empty text rather than NullText. Infragistics
        ''' sorts the list, enforces LimitToList and shows NullText.
        ''' </summary>
        Public Property DropDownStyle As DropDownStyle
        Public Property LimitToList As Boolean
        Public Property Nullable As Boolean
        Public Property NullText As String
        Public Property SortStyle As ValueListSortStyle
        Public Property AutoComplete As Boolean

        Public Sub Clear()
            Choose(-1, Nothing, String.Empty)
        End Sub

        Public Sub CloseUp()
            If _combo.IsHandleCreated Then _combo.DroppedDown = False
        End Sub

        Private Sub Choose(ByVal index As Integer, ByVal value As Object, ByVal text As String)
            Dim changed As Boolean = Not Object.Equals(_value, value)
            _selectedIndex = index
            _value = value
            _text = text
            ShowSelection()
            If changed Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
        End Sub

        Private Sub ShowSelection()
            _updating = True
            If _combo.SelectedIndex <> _selectedIndex Then _combo.SelectedIndex = _selectedIndex
            If _combo.Text <> _text Then _combo.Text = _text
            _updating = False
        End Sub

        ''' <summary>New items keep the value: it is selected again if an item has it.</summary>
        Private Sub ShowItems()
            _updating = True
            _combo.Items.Clear()
            For i As Integer = 0 To Items.Count - 1
                _combo.Items.Add(Items(i).DisplayText)
            Next
            _updating = False
            _selectedIndex = If(_value Is Nothing, -1, Items.IndexOfValue(_value))
            If _selectedIndex >= 0 Then _text = Items(_selectedIndex).DisplayText
            ShowSelection()
        End Sub

        Private Sub Bind()
            If _dataSource Is Nothing Then Return
            Dim source As IEnumerable = If(TypeOf _dataSource Is DataTable, DirectCast(_dataSource, DataTable).DefaultView, DirectCast(_dataSource, IEnumerable))
            Dim list As New List(Of ValueListItem)
            For Each entry As Object In source
                list.Add(New ValueListItem(Member(entry, _valueMember), Convert.ToString(Member(entry, _displayMember))))
            Next
            Items.Fill(list)
        End Sub

        Private Shared Function Member(ByVal entry As Object, ByVal name As String) As Object
            Dim row As DataRowView = TryCast(entry, DataRowView)
            If row Is Nothing OrElse String.IsNullOrEmpty(name) Then Return entry
            Return row(name)
        End Function

        Private Sub OnComboSelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _combo.SelectedIndexChanged
            If Not _updating Then SelectedIndex = _combo.SelectedIndex
        End Sub

        Private Sub OnComboTextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles _combo.TextChanged
            If Not _updating AndAlso _combo.Text <> _text Then Text = _combo.Text
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

    ''' <summary>Shows a colour; a click opens the colour dialog.</summary>
    Public Class UltraColorPicker
        Inherits Control
        Implements ISupportInitialize

        Private _color As System.Drawing.Color

        Public Event ValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New()
            SetStyle(ControlStyles.ResizeRedraw, True)
        End Sub

        Public Property Color As System.Drawing.Color
            Get
                Return _color
            End Get
            Set(ByVal value As System.Drawing.Color)
                If _color = value Then Return
                _color = value
                Invalidate()
                RaiseEvent ValueChanged(Me, EventArgs.Empty)
            End Set
        End Property

        Protected Overrides Sub OnPaint(ByVal e As PaintEventArgs)
            MyBase.OnPaint(e)
            Dim swatch As New Rectangle(3, 3, Math.Max(Height - 7, 1), Math.Max(Height - 7, 1))
            Using brush As New SolidBrush(_color)
                e.Graphics.FillRectangle(brush, swatch)
            End Using
            e.Graphics.DrawRectangle(SystemPens.ControlText, swatch)
            TextRenderer.DrawText(e.Graphics, _color.Name, Font, New Rectangle(swatch.Right + 4, 0, Width - swatch.Right - 4, Height),
                                  ForeColor, TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
            ControlPaint.DrawBorder3D(e.Graphics, ClientRectangle, Border3DStyle.Sunken)
        End Sub

        Protected Overrides Sub OnClick(ByVal e As EventArgs)
            MyBase.OnClick(e)
            Using dialog As New ColorDialog With {.Color = _color}
                If dialog.ShowDialog(FindForm()) = DialogResult.OK Then Color = dialog.Color
            End Using
        End Sub

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
