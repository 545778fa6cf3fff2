' Stand-in for Janus.Windows.EditControls: UIButton (on Button), UIComboBox (on ComboBox, items with a text
' and a value), UIGroupBox (on GroupBox). Only the members the Client calls.
Namespace Janus.Windows.EditControls

    Public Class UIButton
        Inherits Button

        Private _tip As ToolTip
        Private _toolTipText As String = ""

        Public Sub New()
            TextImageRelation = TextImageRelation.ImageBeforeText
        End Sub

        Public Property ToolTipText As String
            Get
                Return _toolTipText
            End Get
            Set(value As String)
                _toolTipText = If(value, "")
                If _tip Is Nothing Then _tip = New ToolTip
                _tip.SetToolTip(Me, _toolTipText)
            End Set
        End Property

        Private _icon As Icon
        Public Property Icon As Icon
            Get
                Return _icon
            End Get
            Set(value As Icon)
                _icon = value
                Image = If(value Is Nothing, Nothing, value.ToBitmap())
            End Set
        End Property

        ''' <summary>
        ''' Never read here: the button shows the icon's bitmap at the icon's own size, whereas
        ''' Janus draws the button image at ImageSize.
        ''' </summary>
        Public Property ImageSize As Size
        ''' <summary>
        ''' VisualStyle and UseThemes are only stored; nothing reads them, so the button keeps the
        ''' plain WinForms look, whereas Janus paints by them.
        ''' </summary>
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property UseThemes As Boolean

        Protected Overrides Sub Dispose(disposing As Boolean)
            If disposing AndAlso _tip IsNot Nothing Then _tip.Dispose()
            MyBase.Dispose(disposing)
        End Sub
    End Class

    Public Class UIComboBoxItem
        Public Sub New(text As String, value As Object)
            Me.Text = If(text, "")
            Me.Value = value
        End Sub
        Public ReadOnly Property Text As String
        Public ReadOnly Property Value As Object
        Public Overrides Function ToString() As String
            Return Text
        End Function
    End Class

    Public Class UIComboBoxItemCollection
        Private ReadOnly _items As ComboBox.ObjectCollection

        Friend Sub New(items As ComboBox.ObjectCollection)
            _items = items
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As UIComboBoxItem
            Get
                Return CType(_items(index), UIComboBoxItem)
            End Get
        End Property

        ' An item, or a text that is also its value.
        Public Function Add(item As Object) As UIComboBoxItem
            Dim i = TryCast(item, UIComboBoxItem)
            If i Is Nothing Then i = New UIComboBoxItem(If(item Is Nothing, "", item.ToString()), item)
            _items.Add(i)
            Return i
        End Function

        Public Function Add(text As String, value As Object) As UIComboBoxItem
            Return Add(New UIComboBoxItem(text, value))
        End Function

        Public Sub Remove(item As UIComboBoxItem)
            _items.Remove(item)
        End Sub

        Public Sub Clear()
            _items.Clear()
        End Sub
    End Class

    Public Class UIComboBox
        Inherits ComboBox

        Private _source As Object
        Private _displayMember As String = ""
        Private _valueMember As String = ""

        Public Sub New()
            Items = New UIComboBoxItemCollection(MyBase.Items)
        End Sub

        Public Shadows ReadOnly Property Items As UIComboBoxItemCollection

        Public Shadows ReadOnly Property SelectedItem As UIComboBoxItem
            Get
                Return TryCast(MyBase.SelectedItem, UIComboBoxItem)
            End Get
        End Property

        ' The selected item's value; with no item selected, the text typed (or set) in the box, else Nothing.
        Public Shadows Property SelectedValue As Object
            Get
                If SelectedItem IsNot Nothing Then Return SelectedItem.Value
                Return If(Text = "", Nothing, Text)
            End Get
            Set(value As Object)
                For i = 0 To Items.Count - 1
                    If SameValue(Items(i).Value, value) Then
                        SelectedIndex = i
                        Return
                    End If
                Next
                SelectedIndex = -1
                Text = If(value Is Nothing OrElse TypeOf value Is DBNull, "", value.ToString())
            End Set
        End Property

        ' A list of objects shown by DisplayMember, valued by ValueMember; nothing is selected after binding.
        Public Shadows Property DataSource As Object
            Get
                Return _source
            End Get
            Set(value As Object)
                _source = value
                Fill()
            End Set
        End Property

        Public Shadows Property DisplayMember As String
            Get
                Return _displayMember
            End Get
            Set(value As String)
                _displayMember = If(value, "")
                If _source IsNot Nothing Then Fill()
            End Set
        End Property

        Public Shadows Property ValueMember As String
            Get
                Return _valueMember
            End Get
            Set(value As String)
                _valueMember = If(value, "")
                If _source IsNot Nothing Then Fill()
            End Set
        End Property

        Public Property StringFormat As StringFormat
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle
        Public Property UseThemes As Boolean

        Private Sub Fill()
            BeginUpdate()
            Items.Clear()
            If TypeOf _source Is IEnumerable Then
                For Each o In DirectCast(_source, IEnumerable)
                    Dim text = Member(o, _displayMember)
                    Items.Add(If(text Is Nothing OrElse TypeOf text Is DBNull, "", text.ToString()), Member(o, _valueMember))
                Next
            End If
            SelectedIndex = -1
            EndUpdate()
        End Sub

        Private Shared Function Member(o As Object, name As String) As Object
            If o Is Nothing OrElse name = "" Then Return o
            Dim p = TypeDescriptor.GetProperties(o).Find(name, True)
            Return If(p Is Nothing, o, p.GetValue(o))
        End Function

        Private Shared Function SameValue(a As Object, b As Object) As Boolean
            If a Is Nothing OrElse b Is Nothing OrElse TypeOf a Is DBNull OrElse TypeOf b Is DBNull Then Return False
            If a.Equals(b) Then Return True
            ' A value of another type (Long for Integer, True for 1, "5" for 5) is compared as the first one's type.
            Try
                Return a.Equals(Convert.ChangeType(b, a.GetType(), Globalization.CultureInfo.CurrentCulture))
            Catch ex As Exception
                Return False
            End Try
        End Function
    End Class

    Public Class UIGroupBox
        Inherits GroupBox
        Implements ISupportInitialize

        ''' <summary>
        ''' Only stored: the GroupBox draws its usual border, whereas Janus paints the border in
        ''' this colour.
        ''' </summary>
        Public Property BorderColor As Color
        Public Property UseThemes As Boolean
        Public Property VisualStyle As Janus.Windows.UI.VisualStyle

        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub
    End Class

End Namespace
