' Stand-in for Janus.Windows.CalendarCombo.CalendarCombo: a date box on DateTimePicker that can be empty.
' BindableValue is DBNull.Value when empty, else the Date (a date box, whose format shows no time, gives the
' date alone); setting Nothing/DBNull or Text = "" empties it, Delete or Backspace empties it from the keyboard,
' picking a date in the drop-down calendar fills it (also the day it already holds).
Namespace Janus.Windows.CalendarCombo

    Public Enum DateFormat
        Custom
        DDMMYYYY
    End Enum

    Public Enum VisualStyle
        Office2003
    End Enum

    ' What DropDownCalendar returns: the designers only set its placement and look.
    Public Class CalendarDropDown
        Public Property Location As Point
        Public Property Name As String
        Public Property Size As Size
        Public Property TabIndex As Integer
        Public Property Enabled As Boolean = True
        Public Property VisualStyle As VisualStyle
    End Class

    Public Class CalendarCombo
        Inherits DateTimePicker

        Private _isNull As Boolean
        Private _suspend As Boolean
        Private _customFormat As String = "dd/MM/yyyy"
        Private _dateFormat As DateFormat = DateFormat.Custom

        Public Event BindableValueChanged As EventHandler

        Public Sub New()
            MyBase.Format = DateTimePickerFormat.Custom
            ApplyFormat()
            ' Mono's picker keeps its calendar in this field and sets no value when the day it holds is picked.
            Dim calendar = TryCast(GetType(DateTimePicker).GetField("month_calendar", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)?.GetValue(Me), MonthCalendar)
            If calendar IsNot Nothing Then AddHandler calendar.DateSelected, Sub() If _isNull Then SetState(False, Nothing)
        End Sub

        Public ReadOnly Property DropDownCalendar As New CalendarDropDown
        Public Property NullButtonText As String = ""
        Public Property ShowNullButton As Boolean = True
        Public Property TodayButtonText As String = ""
        Public Property Nullable As Boolean = True
        Public Property ShowDropDown As Boolean = True

        Public Shadows Property CustomFormat As String
            Get
                Return _customFormat
            End Get
            Set(value As String)
                _customFormat = If(value, "")
                ApplyFormat()
            End Set
        End Property

        Public Property DateFormat As DateFormat
            Get
                Return _dateFormat
            End Get
            Set(value As DateFormat)
                _dateFormat = value
                ApplyFormat()
            End Set
        End Property

        Public Property BindableValue As Object
            Get
                Return If(_isNull, CObj(DBNull.Value), Value)
            End Get
            Set(value As Object)
                If value Is Nothing OrElse TypeOf value Is DBNull Then
                    SetState(True, Nothing)
                Else
                    SetState(False, CDate(value))
                End If
            End Set
        End Property

        Public Shadows Property Value As Date
            Get
                Return If(ShownFormat.IndexOfAny("Hhms".ToCharArray()) >= 0, MyBase.Value, MyBase.Value.Date)
            End Get
            Set(value As Date)
                SetState(False, value)
            End Set
        End Property

        Public Overrides Property Text As String
            Get
                Return If(_isNull, "", MyBase.Text)
            End Get
            Set(value As String)
                If String.IsNullOrEmpty(value) Then
                    SetState(True, Nothing)
                Else
                    SetState(False, CDate(value))
                End If
            End Set
        End Property

        Private Sub SetState(empty As Boolean, d As Date?)
            Dim before = BindableValue
            _suspend = True
            Try
                If d.HasValue Then MyBase.Value = d.Value
                _isNull = empty
                ApplyFormat()
            Finally
                _suspend = False
            End Try
            If Not Object.Equals(before, BindableValue) Then RaiseEvent BindableValueChanged(Me, EventArgs.Empty)
        End Sub

        Private ReadOnly Property ShownFormat As String
            Get
                Return If(_dateFormat = DateFormat.DDMMYYYY, "dd/MM/yyyy", _customFormat)
            End Get
        End Property

        ' An empty box shows a blank format (Mono's picker repaints only when asked).
        Private Sub ApplyFormat()
            MyBase.CustomFormat = If(_isNull, " ", ShownFormat)
            Invalidate()
        End Sub

        Protected Overrides Sub OnValueChanged(eventargs As EventArgs)
            MyBase.OnValueChanged(eventargs)
            If _suspend Then Return
            _isNull = False
            ApplyFormat()
            RaiseEvent BindableValueChanged(Me, EventArgs.Empty)
        End Sub

        Protected Overrides Sub OnKeyDown(e As KeyEventArgs)
            If (e.KeyCode = Keys.Delete OrElse e.KeyCode = Keys.Back) AndAlso Nullable Then
                SetState(True, Nothing)
                e.Handled = True
            End If
            MyBase.OnKeyDown(e)
        End Sub
    End Class

End Namespace
