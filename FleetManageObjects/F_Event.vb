''' <summary>
''' Holds one row of the Event table together with its joined type description. Each property stores
''' whatever object it is given and converts only when read, returning Nothing when the stored value
''' is missing or cannot be converted. Item and Value use the same index for six Event columns, so a
''' caller can walk 0 to Length - 1 and pair each column name with its value as text. SQL_Script
''' supplies the column list and join whose columns match these properties.
''' </summary>
<Serializable()> _
Public Class F_Event
    Implements Fleet_Manage.Interfaces.IEvent

    ''' <summary>
    ''' Assigns through the property setters, so every getter returns Nothing until a value is set.
    ''' </summary>
    Public Sub New()
        Action_ID = Nothing
        Event_Date = Nothing
        Event_Time = Nothing
        Event_ID = Nothing
        Event_Text = Nothing
        Event_Type_ID = Nothing
        Event_Type_Descr = Nothing
    End Sub

    ''' <summary>
    ''' Maps index 0 to 5 to a column name in the same order that Value uses. Event_Type_Descr has
    ''' no index, and any other i raises IndexOutOfRangeException from the array access.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IEvent.Item
        Dim ss(5, 1) As String
        ss(0, 1) = "Event_ID"
        ss(1, 1) = "Event_Type_ID"
        ss(2, 1) = "Action_ID"
        ss(3, 1) = "Event_Date"
        ss(4, 1) = "Event_Time"
        ss(5, 1) = "Event_Text"
        Return ss(i, 1)
    End Function

    ''' <summary>
    ''' Reads through the typed getters and then converts to text. An unset or unconvertible field
    ''' gives Nothing, and a date is formatted by the current culture.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IEvent.Value
        Dim ss(5, 1) As String
        ss(0, 1) = CType(Event_ID, String)
        ss(1, 1) = CType(Event_Type_ID, String)
        ss(2, 1) = CType(Action_ID, String)
        ss(3, 1) = CType(Event_Date, String)
        ss(4, 1) = CType(Event_Time, String)
        ss(5, 1) = CType(Event_Text, String)
        Return ss(i, 1)
    End Function

    ''' <summary>
    ''' Number of index positions that Item and Value accept.
    ''' </summary>
    Public Length As Integer = 6
    Public Table_Name As String = "F_Event"
    ''' <summary>
    ''' Starts at the column list with no SELECT keyword, so it must be preceded by SELECT and can
    ''' be followed by a WHERE clause. The left join keeps events whose type row is missing and
    ''' leaves Event_Type_Descr null for them.
    ''' </summary>
    Public Shared SQL_Script As String = " e.Event_ID, e.Event_Type_ID, e.Action_ID, e.Event_Date, e.Event_Time, e.Event_Text," _
                                         & " et.Event_Type_Descr FROM Event as e left join Event_Type as et" _
                                         & " on e.Event_Type_ID=et.Event_Type_ID "

    Private _Event_ID As Object
    Public Property Event_ID() As Object _
        Implements Fleet_Manage.Interfaces.IEvent.Event_ID
        Get
            If _Event_ID Is Nothing Then Return Nothing
            Try
                ' DBNull.Value is not Nothing, so it reaches this cast; the cast throws, the error
                ' is caught, and the getter returns Nothing.
                Return CType(_Event_ID, Long)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Event_ID = Value
        End Set
    End Property

    Private _Event_Type_ID As Object
    Public Property Event_Type_ID() As Object _
        Implements Fleet_Manage.Interfaces.IEvent.Event_Type_ID
        Get
            If _Event_Type_ID Is Nothing Then Return Nothing
            Try
                ' IsNumeric screens out text such as "abc" before the cast. A numeric string too
                ' large for Long, such as "1E30", passes IsNumeric but still throws, and the catch
                ' below returns Nothing.
                If IsNumeric(_Event_Type_ID) Then
                    Return CType(_Event_Type_ID, Long)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Event_Type_ID = Value
        End Set
    End Property

    Private _Action_ID As Object
    Public Property Action_ID() As Object _
        Implements Fleet_Manage.Interfaces.IEvent.Action_ID
        Get
            If _Action_ID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Action_ID) Then
                    Return CType(_Action_ID, Long)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Action_ID = Value
        End Set
    End Property

    Private _Event_Date As Object
    Public Property Event_Date() As Object _
        Implements Fleet_Manage.Interfaces.IEvent.Event_Date
        Get
            If _Event_Date Is Nothing Then Return Nothing
            Try
                ' A value that is neither a date nor a date string, including DBNull, fails the
                ' cast and reads as Nothing.
                Return CType(_Event_Date, Date)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Event_Date = Value
        End Set
    End Property

    Private _Event_Time As Object
    Public Property Event_Time() As Object _
        Implements Fleet_Manage.Interfaces.IEvent.Event_Time
        Get
            If _Event_Time Is Nothing Then Return Nothing
            Try
                ' Uses the same Date cast as Event_Date, so it returns a Date rather than a
                ' separate time value and fails to Nothing the same way.
                Return CType(_Event_Time, Date)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Event_Time = Value
        End Set
    End Property

    Private _Event_Text As Object
    Public Property Event_Text() As Object _
        Implements Fleet_Manage.Interfaces.IEvent.Event_Text
        Get
            If _Event_Text Is Nothing Then Return Nothing
            Try
                ' CType to String accepts most values, but DBNull throws here, so a null database
                ' text reads as Nothing.
                Return CType(_Event_Text, String)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Event_Text = Value
        End Set
    End Property

    Private _Event_Type_Descr As Object
    Public Property Event_Type_Descr() As Object _
        Implements Fleet_Manage.Interfaces.IEvent.Event_Type_Descr
        Get
            If _Event_Type_Descr Is Nothing Then Return Nothing
            Try
                Return CType(_Event_Type_Descr, String)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Event_Type_Descr = Value
        End Set
    End Property

End Class
