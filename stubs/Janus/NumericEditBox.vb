' Stand-in for Janus.Windows.GridEX.EditControls.NumericEditBox: a number box (a TextBox in a UserControl).
' Text is what the box shows; Value is that text read as a number.
Namespace Janus.Windows.GridEX.EditControls

    Public Class NumericEditBox
        Inherits UserControl

        Private ReadOnly _box As New TextBox
        Private _format As String = ""

        Public Event ValueChanged As EventHandler

        Public Sub New()
            _box.Dock = DockStyle.Fill
            Controls.Add(_box)
            Height = _box.PreferredHeight
            AddHandler _box.TextChanged, Sub(s, e)
                                             OnTextChanged(e)
                                             RaiseEvent ValueChanged(Me, EventArgs.Empty)
                                         End Sub
            AddHandler _box.Leave, Sub(s, e) _box.Text = Formatted(_box.Text)
        End Sub

        Public Overrides Property Text As String
            Get
                Return _box.Text
            End Get
            Set(value As String)
                _box.Text = Formatted(value)
            End Set
        End Property

        ' The text as a Decimal (characters other than digits, sign and decimal separator are dropped when
        ' the text does not read as it is, e.g. "12:30" with FormatString "00:00" is 1230).
        Public Property Value As Object
            Get
                Dim d = Parse(_box.Text)
                If d.HasValue Then Return d.Value
                Return If(NullBehavior = Global.Janus.Windows.GridEX.NumericEditNullBehavior.NullText, CObj(DBNull.Value), 0D)
            End Get
            Set(value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    _box.Text = ""
                Else
                    _box.Text = Formatted(Convert.ToDecimal(value).ToString(Globalization.CultureInfo.CurrentCulture))
                End If
            End Set
        End Property

        Public Property [ReadOnly] As Boolean
            Get
                Return _box.ReadOnly
            End Get
            Set(value As Boolean)
                _box.ReadOnly = value
            End Set
        End Property

        Public Property TextAlignment As Global.Janus.Windows.GridEX.TextAlignment
            Get
                Return If(_box.TextAlign = HorizontalAlignment.Right, Global.Janus.Windows.GridEX.TextAlignment.Far, If(_box.TextAlign = HorizontalAlignment.Center, Global.Janus.Windows.GridEX.TextAlignment.Center, Global.Janus.Windows.GridEX.TextAlignment.Near))
            End Get
            Set(value As Global.Janus.Windows.GridEX.TextAlignment)
                _box.TextAlign = If(value = Global.Janus.Windows.GridEX.TextAlignment.Far, HorizontalAlignment.Right, If(value = Global.Janus.Windows.GridEX.TextAlignment.Center, HorizontalAlignment.Center, HorizontalAlignment.Left))
            End Set
        End Property

        ' A .NET number format the value is shown in (applied when the text is set and when the box is left).
        Public Property FormatString As String
            Get
                Return _format
            End Get
            Set(value As String)
                _format = If(value, "")
            End Set
        End Property

        ''' <summary>
        ''' FormatMask and DecimalDigits are only stored in this stub and nothing reads them, so
        ''' unlike the Janus control, where they set how the number is shown, they change neither
        ''' Text nor Value; only FormatString shapes the text here.
        ''' </summary>
        Public Property FormatMask As Global.Janus.Windows.GridEX.NumericEditFormatMask
        Public Property DecimalDigits As Integer
        Public Property NullBehavior As Global.Janus.Windows.GridEX.NumericEditNullBehavior

        Private Function Formatted(s As String) As String
            If _format = "" OrElse String.IsNullOrEmpty(s) Then Return s
            Dim d = Parse(s)
            Return If(d.HasValue, d.Value.ToString(_format, Globalization.CultureInfo.CurrentCulture), s)
        End Function

        Private Shared Function Parse(s As String) As Decimal?
            If String.IsNullOrWhiteSpace(s) Then Return Nothing
            Dim culture = Globalization.CultureInfo.CurrentCulture
            Dim d As Decimal
            If Decimal.TryParse(s, Globalization.NumberStyles.Number, culture, d) Then Return d
            Dim sep = culture.NumberFormat.NumberDecimalSeparator
            Dim kept As New Text.StringBuilder
            For Each ch In s
                If Char.IsDigit(ch) OrElse ch = "-"c OrElse sep.Contains(ch) Then kept.Append(ch)
            Next
            If Decimal.TryParse(kept.ToString(), Globalization.NumberStyles.Number, culture, d) Then Return d
            Return Nothing
        End Function
    End Class

End Namespace
