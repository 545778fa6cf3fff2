' Holds one action row as loosely typed values and exposes it in three ways: typed properties that
' convert on read, an index-based pair of name and value lookups, and a shared column list with
' joins for loading. Setters store whatever they get unchanged. Each getter converts the stored
' object only when read, and answers Nothing when the object is Nothing or the conversion fails,
' except Vardia. Item and Value share the index order 0 to 17, which matches Length and the order
' of the first eighteen columns in SQL_Script. The joined description columns follow those
' eighteen and have properties but no index.
Imports Fleet_Manage.Interfaces
<System.Serializable()> Public Class F_Action
    Implements IF_Action

#Region "Table Fields"
    ''' <summary>
    ''' Every backing field is Object, so it can take a raw database value, DBNull included, or an
    ''' already typed value. The declared type of each column is applied only in its getter.
    ''' </summary>
    Private _Action_ID As Object
    Private _Action_Type_ID As Object
    Private _Action_Date_Start As Object
    Private _Action_Time_Start As Object
    Private _Action_Date_End As Object
    Private _Action_Time_End As Object
    Private _Vehicle_ID As Object
    Private _Driver_ID As Object
    Private _Action_Start_Place As Object
    Private _Action_Destination As Object
    Private _Action_End_Place As Object
    Private _Action_Start_Km As Object
    Private _Action_End_Km As Object
    Private _Route_ID As Object
    Private _Action_Text As Object
    Private _Action_Order_No As Object
    ''' <summary>
    ''' _Action_Type_Descr through _Route_Descr hold the text from the joins of SQL_Script.
    ''' _Work_Hours and f_Vardia after them are stored columns of the action itself, at indices 16
    ''' and 17.
    ''' </summary>
    Private _Action_Type_Descr As Object
    Private _Vehicle_Descr As Object
    Private _Vehicle_PlateNo As Object
    Private _Dr_LName As Object
    Private _Dr_FName As Object
    Private _Route_Descr As Object
    Private _Work_Hours As Object
    Private f_Vardia As Object
#End Region
    ''' <summary>
    ''' Counts the indices Item and Value accept, 0 to 17. The six joined description properties are
    ''' not included, so a loop from 0 to Length - 1 covers exactly the stored columns.
    ''' </summary>
    Public Length As Integer = 18
    ''' <summary>
    ''' Names only the base table; the joined tables appear solely inside SQL_Script.
    ''' </summary>
    Public Table_Name As String = "F_Action"
    ''' <summary>
    ''' Starts at the column list and ends after the last join with a trailing space, so it needs a
    ''' SELECT placed before it and can take a WHERE or ORDER BY after it. Left joins keep an action
    ''' whose type, vehicle, driver or route row is absent, with those description columns coming
    ''' back null. Columns 0 to 17 follow the Item order, and the six descriptions follow at
    ''' positions 18 to 23.
    ''' </summary>
    Public Shared SQL_Script As String = " f.Action_ID, f.Action_Type_ID, f.Action_Date_Start, f.Action_Time_Start, f.Action_Date_End, f.Action_Time_End,f.Vehicle_ID, f.Driver_ID, f.Action_Start_Place, f.Action_Destination, f.Action_End_Place, f.Action_Start_Km, f.Action_End_Km, f.Route_ID, f.Action_Text, f.Action_Order_No, f.Work_Hours, f.Vardia, a.Action_Type_Descr, v.Vehicle_Descr, v.Vehicle_PlateNo, d.Dr_LName, d.Dr_FName, r.Route_Descr From F_Action as f left join Action_Type as a on f.Action_Type_ID=a.Action_Type_ID left join Vehicle as v on f.Vehicle_ID=v.Vehicle_ID left join Driver as d on f.Driver_ID=d.Driver_ID left join Route as r on f.Route_ID=r.Route_ID "
#Region "Implementing Item and Value properties of IF_Action Interface"
    ''' <summary>
    ''' Maps an index to the column name at the same position in SQL_Script, so Item(i) and Value(i)
    ''' form a name and value pair. For example, Item(11) is "Action_Start_Km" and Value(11) is that
    ''' column's current reading. An index outside 0 to 17 throws IndexOutOfRangeException from the
    ''' array access.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements IF_Action.Item
        Dim ar_name(17, 1) As String
        ar_name(0, 1) = "Action_ID"
        ar_name(1, 1) = "Action_Type_ID"
        ar_name(2, 1) = "Action_Date_Start"
        ar_name(3, 1) = "Action_Time_Start"
        ar_name(4, 1) = "Action_Date_End"
        ar_name(5, 1) = "Action_Time_End"
        ar_name(6, 1) = "Vehicle_ID"
        ar_name(7, 1) = "Driver_ID"
        ar_name(8, 1) = "Action_Start_Place"
        ar_name(9, 1) = "Action_Destination"
        ar_name(10, 1) = "Action_End_Place"
        ar_name(11, 1) = "Action_Start_Km"
        ar_name(12, 1) = "Action_End_Km"
        ar_name(13, 1) = "Route_ID"
        ar_name(14, 1) = "Action_Text"
        ar_name(15, 1) = "Action_Order_No"
        ar_name(16, 1) = "Work_Hours"
        ar_name(17, 1) = "Vardia"
        Return ar_name(i, 1)
    End Function

    ''' <summary>
    ''' Builds all eighteen strings through the typed getters before indexing, so every call reads
    ''' every property. A getter that throws, as Vardia can, makes Value fail for every index, and
    ''' an out of range index is detected only after all getters have run. Each string is CStr of
    ''' the converted getter result, so dates come out in the current culture's format and a rounded
    ''' Long comes out as its integer text.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements IF_Action.Value
        Dim ar_name(17, 1) As String
        ' The order here must stay in step with Item, because callers pair Item(i) with Value(i).
        ' Moving one line without the other mislabels a value.
        ar_name(0, 1) = CStr(Me.Action_ID)
        ar_name(1, 1) = CStr(Me.Action_Type_ID)
        ar_name(2, 1) = CStr(Me.Action_Date_Start)
        ar_name(3, 1) = CStr(Me.Action_Time_Start)
        ar_name(4, 1) = CStr(Me.Action_Date_End)
        ar_name(5, 1) = CStr(Me.Action_Time_End)
        ar_name(6, 1) = CStr(Me.Vehicle_ID)
        ar_name(7, 1) = CStr(Me.Driver_ID)
        ar_name(8, 1) = CStr(Me.Action_Start_Place)
        ar_name(9, 1) = CStr(Me.Action_Destination)
        ar_name(10, 1) = CStr(Me.Action_End_Place)
        ar_name(11, 1) = CStr(Me.Action_Start_Km)
        ar_name(12, 1) = CStr(Me.Action_End_Km)
        ar_name(13, 1) = CStr(Me.Route_ID)
        ar_name(14, 1) = CStr(Me.Action_Text)
        ar_name(15, 1) = CStr(Me.Action_Order_No)
        ar_name(16, 1) = CStr(Me.Work_Hours)
        ar_name(17, 1) = CStr(Me.Vardia)
        Return ar_name(i, 1)
    End Function
#End Region
#Region "Property Definitions"
    ''' <summary>
    ''' Converts with CType to Long inside Try. A numeric string such as "42" reads as 42, while
    ''' DBNull, text like "abc", or a value outside the Long range raises inside the Try and reads
    ''' as Nothing. Fractional values are rounded, not truncated, so 7.6 reads as 8.
    ''' </summary>
    Public Property Action_ID() As Object Implements IF_Action.Action_ID
        Get
            If _Action_ID Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_ID, Long))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            ' Setters never validate. A bad value is kept and shows up only as Nothing when read.
            _Action_ID = Value
        End Set
    End Property
    Public Property Action_Type_ID() As Object Implements IF_Action.Action_Type_ID
        Get
            ' DBNull is not Nothing, so it passes this test and reaches IsNumeric, which reports
            ' it as not numeric.
            If _Action_Type_ID Is Nothing Then
                Return (Nothing)
            Else
                Try
                    ' Unlike Action_ID, non-numeric input is screened by IsNumeric first, so "abc"
                    ' returns Nothing without an exception being raised. The Try still catches
                    ' input that passes IsNumeric but overflows Long. Vehicle_ID, Driver_ID and
                    ' Route_ID use the same pattern.
                    If IsNumeric(_Action_Type_ID) Then
                        Return (CType(_Action_Type_ID, Long))
                    Else
                        Return (Nothing)
                    End If
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Type_ID = Value
        End Set
    End Property
    Public Property Action_Date_Start() As Object Implements IF_Action.Action_Date_Start
        Get
            If _Action_Date_Start Is Nothing Then
                Return (Nothing)
            Else
                Try
                    ' CType to Date accepts a Date or a string parsed with the current culture. A
                    ' string that does not parse, or DBNull, reads as Nothing.
                    Return (CType(_Action_Date_Start, Date))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Date_Start = Value
        End Set
    End Property
    Public Property Action_Time_Start() As Object Implements IF_Action.Action_Time_Start
        Get
            If _Action_Time_Start Is Nothing Then
                Return (Nothing)
            Else
                Try
                    ' Uses the same conversion as the date properties and returns a Date, not a
                    ' TimeSpan, so its date part depends on what was stored.
                    Return (CType(_Action_Time_Start, Date))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Time_Start = Value
        End Set
    End Property
    Public Property Action_Date_End() As Object Implements IF_Action.Action_Date_End
        Get
            If _Action_Date_End Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_Date_End, Date))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Date_End = Value
        End Set
    End Property
    Public Property Action_Time_End() As Object Implements IF_Action.Action_Time_End
        Get
            If _Action_Time_End Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_Time_End, Date))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Time_End = Value
        End Set
    End Property
    Public Property Vehicle_ID() As Object Implements IF_Action.Vehicle_ID
        Get
            If _Vehicle_ID Is Nothing Then
                Return (Nothing)
            Else
                Try
                    If IsNumeric(_Vehicle_ID) Then
                        Return (CType(_Vehicle_ID, Long))
                    Else
                        Return (Nothing)
                    End If
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Vehicle_ID = Value
        End Set
    End Property
    Public Property Driver_ID() As Object Implements IF_Action.Driver_ID
        Get
            If _Driver_ID Is Nothing Then
                Return (Nothing)
            Else
                Try
                    If IsNumeric(_Driver_ID) Then
                        Return (CType(_Driver_ID, Long))
                    Else
                        Return (Nothing)
                    End If
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Driver_ID = Value
        End Set
    End Property
    Public Property Action_Start_Place() As Object Implements IF_Action.Action_Start_Place
        Get
            If _Action_Start_Place Is Nothing Then
                Return (Nothing)
            Else
                Try
                    ' CType to String turns numbers and dates into text, while DBNull raises and
                    ' is caught, so a null database column reads as Nothing. Every String-typed
                    ' property below behaves the same way.
                    Return (CType(_Action_Start_Place, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Start_Place = Value
        End Set
    End Property
    Public Property Action_Destination() As Object Implements IF_Action.Action_Destination
        Get
            If _Action_Destination Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_Destination, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Destination = Value
        End Set
    End Property
    Public Property Action_End_Place() As Object Implements IF_Action.Action_End_Place
        Get
            If _Action_End_Place Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_End_Place, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_End_Place = Value
        End Set
    End Property
    Public Property Action_Start_Km() As Object Implements IF_Action.Action_Start_Km
        Get
            If _Action_Start_Km Is Nothing Then
                Return (Nothing)
            Else
                Try
                    ' Read back as text rather than a number: a stored 1250 reads as "1250". Any
                    ' distance arithmetic needs a numeric conversion by the caller.
                    Return (CType(_Action_Start_Km, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Start_Km = Value
        End Set
    End Property
    Public Property Action_End_Km() As Object Implements IF_Action.Action_End_Km
        Get
            If _Action_End_Km Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_End_Km, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_End_Km = Value
        End Set
    End Property
    Public Property Route_ID() As Object Implements IF_Action.Route_ID
        Get
            If _Route_ID Is Nothing Then
                Return (Nothing)
            Else
                Try
                    If IsNumeric(_Route_ID) Then
                        Return (CType(_Route_ID, Long))
                    Else
                        Return (Nothing)
                    End If
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Route_ID = Value
        End Set
    End Property
    Public Property Action_Text() As Object Implements IF_Action.Action_Text
        Get
            If _Action_Text Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_Text, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Text = Value
        End Set
    End Property
    Public Property Action_Order_No() As Object Implements IF_Action.Action_Order_No
        Get
            If _Action_Order_No Is Nothing Then
                Return (Nothing)
            Else
                Try
                    ' Kept as text, so leading zeros survive: a stored "007" stays "007", where
                    ' the Long properties would give 7.
                    Return (CType(_Action_Order_No, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Order_No = Value
        End Set
    End Property
    Public Property Work_Hours() As Object Implements IF_Action.Work_Hours
        Get
            If _Work_Hours Is Nothing Then
                Return (Nothing)
            Else
                Try
                    ' Converted to Long with no IsNumeric check. A fractional 7.5 reads as 8 and
                    ' 6.5 as 6, because midpoint values round to the even integer. Non-numeric
                    ' text raises inside the Try and reads as Nothing.
                    Return (CType(_Work_Hours, Long))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Work_Hours = Value
        End Set
    End Property
    ''' <summary>
    ''' This property and the four after it match the joined columns of SQL_Script. None of them has
    ''' an index in Item or Value, so Value never returns them.
    ''' </summary>
    Public Property Action_Type_Descr() As Object Implements IF_Action.Action_Type_Descr
        Get
            If _Action_Type_Descr Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Action_Type_Descr, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Type_Descr = Value
        End Set
    End Property
    Public Property Vehicle_Descr() As Object Implements IF_Action.Vehicle_Descr
        Get
            If _Vehicle_Descr Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Vehicle_Descr, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Descr = Value
        End Set
    End Property
    Public Property Vehicle_PlateNo() As Object Implements IF_Action.Vehicle_PlateNo
        Get
            If _Vehicle_PlateNo Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Vehicle_PlateNo, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Vehicle_PlateNo = Value
        End Set
    End Property
    Public Property Dr_LName() As Object Implements IF_Action.Dr_LName
        Get
            If _Dr_LName Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Dr_LName, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Dr_LName = Value
        End Set
    End Property
    Public Property Dr_FName() As Object Implements IF_Action.Dr_FName
        Get
            If _Dr_FName Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Dr_FName, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Dr_FName = Value
        End Set
    End Property
    Public Property Route_Descr() As Object Implements IF_Action.Route_Descr
        Get
            If _Route_Descr Is Nothing Then
                Return (Nothing)
            Else
                Try
                    Return (CType(_Route_Descr, String))
                Catch ex As Exception
                    Return (Nothing)
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Route_Descr = Value
        End Set
    End Property
#End Region
    ''' <summary>
    ''' Vardia has no Try block. A value that cannot become a String, such
    ''' as DBNull, throws to the caller, and Value(17) throws with it.
    ''' </summary>
    Public Property Vardia() As Object Implements IF_Action.Vardia
        Get
            If f_Vardia Is Nothing Then
                Return (Nothing)
            Else
                Return (CType(f_Vardia, String))
            End If
        End Get
        Set(ByVal Value As Object)
            f_Vardia = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigns Nothing through all 24 setters, so a new instance answers Nothing from every getter
    ''' until a value is set.
    ''' </summary>
    Public Sub New()
        Me.Action_Date_End = Nothing
        Me.Action_Time_End = Nothing
        Me.Action_Date_Start = Nothing
        Me.Action_Time_Start = Nothing
        Me.Action_Destination = Nothing
        Me.Action_End_Km = Nothing
        Me.Action_End_Place = Nothing
        Me.Action_ID = Nothing
        Me.Action_Order_No = Nothing
        Me.Action_Start_Km = Nothing
        Me.Action_Start_Place = Nothing
        Me.Action_Text = Nothing
        Me.Action_Type_ID = Nothing
        Me.Driver_ID = Nothing
        Me.Route_ID = Nothing
        Me.Vehicle_ID = Nothing
        Me.Action_Type_Descr = Nothing
        Me.Dr_FName = Nothing
        Me.Dr_LName = Nothing
        Me.Route_Descr = Nothing
        Me.Vehicle_Descr = Nothing
        Me.Vehicle_PlateNo = Nothing
        Me.Work_Hours = Nothing
        Me.Vardia = Nothing
    End Sub

End Class
