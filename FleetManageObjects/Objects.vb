' Holds rows of the Employee, Employee_Action, Event_Type and ExhaustGas_Card tables as
' serializable objects, and pairs each class with a typed collection built on CollectionBase.
' Setters store whatever value they get, untyped, and each getter converts on read. Most getters
' return Nothing when the stored value is Nothing or the conversion throws, so DBNull reads as
' Nothing. In the first three classes, Item(i) and Value(i) return a column name and that column's
' value for the same index, and Length gives how many indexes exist, so a caller can walk 0 to
' Length - 1 to pair names with values. Shared SQL strings hold a column list and FROM clause
' meant to follow a SELECT keyword.
Imports Fleet_Manage

#Region "Employee "

''' <summary>
''' Stores fourteen columns: thirteen from the Employee table, plus Empl_Status_Descr, which the SQL
''' strings take from the joined Empl_Status table.
''' </summary>
<Serializable()> _
Public Class Employee : Implements Interfaces.IEmployee

	''' <summary>
	''' Fields are Object so a raw value, including DBNull, can be stored unchanged; typing happens
	''' only in the getters.
	''' </summary>
	Private _Empl_ID As Object
	Private _Empl_FName As Object
	Private _Empl_LName As Object
	Private _Empl_FatherName As Object
	Private _Empl_Status_ID As Object
	Private _Empl_Addr_Road As Object
	Private _Empl_Addr_No As Object
	Private _Empl_Addr_City As Object
	Private _Empl_Addr_TK As Object
	Private _Empl_Addr_Nomos As Object
	Private _Empl_Tel As Object
	Private _Empl_TelMobile As Object
	Private _Empl_Expertise As Object
    Private _Empl_Status_Descr As Object

    ''' <summary>
    ''' Length counts the indexes Item and Value accept, 0 to 12. Empl_Status_Descr has no index, so
    ''' a name/value walk covers only the Employee table's own columns.
    ''' </summary>
    Public Length As Integer = 13
    Public Table_Name As String = "Employee"

	''' <summary>
	''' Builds a fresh 13-by-2 array on each call and fills only its second column, so the answer
	''' depends on i alone; for example, Item(4) returns "Empl_Status_ID". An i outside 0 to 12
	''' throws IndexOutOfRangeException.
	''' </summary>
	Public Function Item(ByVal i As Integer) As String Implements Interfaces.IEmployee.Item
		Dim temp(12,1) As String
		temp(0,1) = "Empl_ID"
		temp(1,1) = "Empl_FName"
		temp(2,1) = "Empl_LName"
		temp(3,1) = "Empl_FatherName"
		temp(4,1) = "Empl_Status_ID"
		temp(5,1) = "Empl_Addr_Road"
		temp(6,1) = "Empl_Addr_No"
		temp(7,1) = "Empl_Addr_City"
		temp(8,1) = "Empl_Addr_TK"
		temp(9,1) = "Empl_Addr_Nomos"
		temp(10,1) = "Empl_Tel"
		temp(11,1) = "Empl_TelMobile"
		temp(12,1) = "Empl_Expertise"
		Return temp(i,1)
	End Function

	''' <summary>
	''' Reads each column through its property, so a stored DBNull or unconvertible value arrives
	''' here as Nothing before the implicit conversion to String; Empl_ID holding 42 gives "42" for
	''' Value(0). The index order matches Item, so Item(i) and Value(i) always describe the same
	''' column.
	''' </summary>
	Public Function Value(ByVal i As Integer) As String Implements Interfaces.IEmployee.Value
		Dim temp(12,1) As String
		temp(0,1) = Empl_ID
		temp(1,1) = Empl_FName
		temp(2,1) = Empl_LName
		temp(3,1) = Empl_FatherName
		temp(4,1) = Empl_Status_ID
		temp(5,1) = Empl_Addr_Road
		temp(6,1) = Empl_Addr_No
		temp(7,1) = Empl_Addr_City
		temp(8,1) = Empl_Addr_TK
		temp(9,1) = Empl_Addr_Nomos
		temp(10,1) = Empl_Tel
		temp(11,1) = Empl_TelMobile
		temp(12,1) = Empl_Expertise
		Return temp(i,1)
	End Function

	''' <summary>
	''' Conversion to Long happens on every read: a stored 42 or "42" returns 42, while DBNull or
	''' "abc" makes CType throw and the Catch returns Nothing. A Double such as 2.5 rounds to the
	''' even neighbour, 2.
	''' </summary>
	Public Property Empl_ID() As Object Implements Interfaces.IEmployee.Empl_ID
		Get
			Try
				If _Empl_ID Is Nothing Then Return Nothing Else Return CType(_Empl_ID, Long)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			' Stored as given, with no check; a value that can't convert only shows up later, as
			' Nothing on read.
			_Empl_ID = Value
		End Set
	End Property

	''' <summary>
	''' Text columns follow the same pattern: a number converts to its text, and DBNull throws
	''' inside CType, so the getter returns Nothing.
	''' </summary>
	Public Property Empl_FName() As Object Implements Interfaces.IEmployee.Empl_FName
		Get
			Try
				If _Empl_FName Is Nothing Then Return Nothing Else Return CType(_Empl_FName, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_FName = Value
		End Set
	End Property

	Public Property Empl_LName() As Object Implements Interfaces.IEmployee.Empl_LName
		Get
			Try
				If _Empl_LName Is Nothing Then Return Nothing Else Return CType(_Empl_LName, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_LName = Value
		End Set
	End Property

	Public Property Empl_FatherName() As Object Implements Interfaces.IEmployee.Empl_FatherName
		Get
			Try
				If _Empl_FatherName Is Nothing Then Return Nothing Else Return CType(_Empl_FatherName, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_FatherName = Value
		End Set
	End Property

	Public Property Empl_Status_ID() As Object Implements Interfaces.IEmployee.Empl_Status_ID
		Get
			Try
				' Unlike Empl_ID, a non-numeric value is screened by IsNumeric before CType, so
				' "abc" or DBNull returns Nothing without reaching the Catch, while "7" returns 7.
				If _Empl_Status_ID Is Nothing Then
					Return Nothing
				Else
					If IsNumeric(_Empl_Status_ID) Then Return CType(_Empl_Status_ID, Long) Else Return Nothing
				End If
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Status_ID = Value
		End Set
	End Property

	Public Property Empl_Addr_Road() As Object Implements Interfaces.IEmployee.Empl_Addr_Road
		Get
			Try
				If _Empl_Addr_Road Is Nothing Then Return Nothing Else Return CType(_Empl_Addr_Road, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Addr_Road = Value
		End Set
	End Property

	Public Property Empl_Addr_No() As Object Implements Interfaces.IEmployee.Empl_Addr_No
		Get
			Try
				If _Empl_Addr_No Is Nothing Then Return Nothing Else Return CType(_Empl_Addr_No, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Addr_No = Value
		End Set
	End Property

	Public Property Empl_Addr_City() As Object Implements Interfaces.IEmployee.Empl_Addr_City
		Get
			Try
				If _Empl_Addr_City Is Nothing Then Return Nothing Else Return CType(_Empl_Addr_City, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Addr_City = Value
		End Set
	End Property

	Public Property Empl_Addr_TK() As Object Implements Interfaces.IEmployee.Empl_Addr_TK
		Get
			Try
				If _Empl_Addr_TK Is Nothing Then Return Nothing Else Return CType(_Empl_Addr_TK, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Addr_TK = Value
		End Set
	End Property

	Public Property Empl_Addr_Nomos() As Object Implements Interfaces.IEmployee.Empl_Addr_Nomos
		Get
			Try
				If _Empl_Addr_Nomos Is Nothing Then Return Nothing Else Return CType(_Empl_Addr_Nomos, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Addr_Nomos = Value
		End Set
	End Property

	Public Property Empl_Tel() As Object Implements Interfaces.IEmployee.Empl_Tel
		Get
			Try
				If _Empl_Tel Is Nothing Then Return Nothing Else Return CType(_Empl_Tel, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Tel = Value
		End Set
	End Property

	Public Property Empl_TelMobile() As Object Implements Interfaces.IEmployee.Empl_TelMobile
		Get
			Try
				If _Empl_TelMobile Is Nothing Then Return Nothing Else Return CType(_Empl_TelMobile, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_TelMobile = Value
		End Set
	End Property

	Public Property Empl_Expertise() As Object Implements Interfaces.IEmployee.Empl_Expertise
		Get
			Try
				If _Empl_Expertise Is Nothing Then Return Nothing Else Return CType(_Empl_Expertise, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_Expertise = Value
		End Set
	End Property

    ''' <summary>
    ''' Comes from the Empl_Status table through the join in the SQL strings, and Item and Value
    ''' give it no index.
    ''' </summary>
    Public Property Empl_Status_Descr() As Object Implements Interfaces.IEmployee.Empl_Status_Descr
        Get
            Try
                If _Empl_Status_Descr Is Nothing Then Return Nothing Else Return CType(_Empl_Status_Descr, String)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Empl_Status_Descr = Value
        End Set
    End Property

    ''' <summary>
    ''' Each property starts at Nothing, so every getter returns Nothing until a value is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        Empl_ID = Nothing
        Empl_FName = Nothing
        Empl_LName = Nothing
        Empl_FatherName = Nothing
        Empl_Status_ID = Nothing
        Empl_Addr_Road = Nothing
        Empl_Addr_No = Nothing
        Empl_Addr_City = Nothing
        Empl_Addr_TK = Nothing
        Empl_Addr_Nomos = Nothing
        Empl_Tel = Nothing
        Empl_TelMobile = Nothing
        Empl_Expertise = Nothing
        Empl_Status_Descr = Nothing
    End Sub

    ''' <summary>
    ''' The text begins with the column list, so a caller puts SELECT in front and may append WHERE
    ''' or ORDER BY. The left join keeps employees whose Empl_Status_ID has no match in Empl_Status;
    ''' for them Empl_Status_Descr is DBNull, which reads as Nothing.
    ''' </summary>
    Public Shared SQL_Script As String = " e.Empl_ID, e.Empl_FName, e.Empl_LName, e.Empl_FatherName, e.Empl_Status_ID, e.Empl_Addr_Road, e.Empl_Addr_No, e.Empl_Addr_City, e.Empl_Addr_TK, e.Empl_Addr_Nomos, e.Empl_Tel, e.Empl_TelMobile, e.Empl_Expertise, es.Empl_Status_Descr from Employee as e left join Empl_Status as es on e.Empl_Status_ID=es.Empl_Status_ID "
    ''' <summary>
    ''' The extra left join on Employee_Action yields one row per matching action. An employee with
    ''' three actions appears three times, and one with none appears once. The joined table adds no
    ''' columns, only the extra rows and the alias ea for filters.
    ''' </summary>
    Public Shared SQL_Script2 As String = " e.Empl_ID, e.Empl_FName, e.Empl_LName, e.Empl_FatherName, e.Empl_Status_ID, e.Empl_Addr_Road, e.Empl_Addr_No, e.Empl_Addr_City, e.Empl_Addr_TK, e.Empl_Addr_Nomos, e.Empl_Tel, e.Empl_TelMobile, e.Empl_Expertise, es.Empl_Status_Descr from Employee as e left join Empl_Status as es on e.Empl_Status_ID=es.Empl_Status_ID left join Employee_Action as ea on e.Empl_ID=ea.Empl_ID "
End Class

''' <summary>
''' Typed wrapper over CollectionBase's inner list; Count, Clear and RemoveAt come from the base
''' class.
''' </summary>
<Serializable()> _
Public Class EmployeeCollection : Inherits CollectionBase

    ''' <summary>
    ''' An index outside 0 to Count - 1 throws ArgumentOutOfRangeException from the underlying list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Employee
        Get
            Return CType(List(index), Employee)
        End Get
    End Property

    Public Sub Add(ByVal item As Employee)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' Index may run from 0 to Count; items at and after it shift up by one.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As Employee)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' For an empty collection Count - 1 is -1, which declares a zero-length array, so the loop is
    ''' skipped and an empty array is returned. The array is new, but its elements are the same
    ''' Employee objects, so changing one changes the collection's item too.
    ''' </summary>
    Public Function ToArray() As Employee()
        Dim arr(Count - 1) As Employee
        Dim i As Integer
        For i = 0 To Count - 1
            arr(i) = Item(i)
        Next
        Return arr
    End Function

End Class

#End Region

#Region "Employee_Action "

''' <summary>
''' Pairs an Action_ID with an Empl_ID; both read back as Long, or Nothing when the stored value
''' can't convert.
''' </summary>
<Serializable()> _
Public Class Employee_Action : Implements Interfaces.IEmployee_Action

	Private _Action_ID As Object
	Private _Empl_ID As Object

    ''' <summary>
    ''' Item and Value accept indexes 0 and 1 only.
    ''' </summary>
    Public Length As Integer = 2
    Public Table_Name As String = "Employee_Action"

	''' <summary>
	''' Item(0) is "Action_ID" and Item(1) is "Empl_ID"; any other i throws
	''' IndexOutOfRangeException.
	''' </summary>
	Public Function Item(ByVal i As Integer) As String Implements Interfaces.IEmployee_Action.Item
		Dim temp(1,1) As String
		temp(0,1) = "Action_ID"
		temp(1,1) = "Empl_ID"
		Return temp(i,1)
	End Function

	''' <summary>
	''' Same index order as Item, so Value(1) is the Empl_ID for the name "Empl_ID"; a stored DBNull
	''' reaches the array as Nothing through the Long getter.
	''' </summary>
	Public Function Value(ByVal i As Integer) As String Implements Interfaces.IEmployee_Action.Value
		Dim temp(1,1) As String
		temp(0,1) = Action_ID
		temp(1,1) = Empl_ID
		Return temp(i,1)
	End Function

	Public Property Action_ID() As Object Implements Interfaces.IEmployee_Action.Action_ID
		Get
			Try
				' A value beyond the Long range, or text that isn't a number, makes CType throw,
				' and the getter returns Nothing.
				If _Action_ID Is Nothing Then Return Nothing Else Return CType(_Action_ID, Long)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Action_ID = Value
		End Set
	End Property

	Public Property Empl_ID() As Object Implements Interfaces.IEmployee_Action.Empl_ID
		Get
			Try
				If _Empl_ID Is Nothing Then Return Nothing Else Return CType(_Empl_ID, Long)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Empl_ID = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New()
		Action_ID = Nothing
		Empl_ID = Nothing
	End Sub

    ''' <summary>
    ''' Uses the alias ea, the same alias Employee's SQL_Script2 gives this table.
    ''' </summary>
    Public Shared SQL_Script As String = " ea.Action_ID, ea.Empl_ID from Employee_Action as ea "
End Class

''' <summary>
''' Same wrapper pattern as EmployeeCollection, including ToArray returning an empty array when
''' Count is 0.
''' </summary>
<Serializable()> _
Public Class Employee_ActionCollection : Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Employee_Action
        Get
            Return CType(List(index), Employee_Action)
        End Get
    End Property

    Public Sub Add(ByVal item As Employee_Action)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Employee_Action)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Employee_Action()
        Dim arr(Count - 1) As Employee_Action
        Dim i As Integer
        For i = 0 To Count - 1
            arr(i) = Item(i)
        Next
        Return arr
    End Function

End Class

#End Region

#Region "Event_Type "

''' <summary>
''' Lookup row with a numeric id and a description, exposed by index through Item and Value like the
''' classes above.
''' </summary>
<Serializable()> _
Public Class Event_Type : Implements Interfaces.IEvent_Type

	Private _Event_Type_ID As Object
	Private _Event_Type_Descr As Object

    Public Length As Integer = 2
    Public Table_Name As String = "Event_Type"

	''' <summary>
	''' Item(0) is "Event_Type_ID" and Item(1) is "Event_Type_Descr"; other indexes throw
	''' IndexOutOfRangeException.
	''' </summary>
	Public Function Item(ByVal i As Integer) As String Implements Interfaces.IEvent_Type.Item
		Dim temp(1,1) As String
		temp(0,1) = "Event_Type_ID"
		temp(1,1) = "Event_Type_Descr"
		Return temp(i,1)
	End Function

	''' <summary>
	''' A Long id of 3 comes back as "3" for Value(0); an id that failed conversion comes back as
	''' Nothing.
	''' </summary>
	Public Function Value(ByVal i As Integer) As String Implements Interfaces.IEvent_Type.Value
		Dim temp(1,1) As String
		temp(0,1) = Event_Type_ID
		temp(1,1) = Event_Type_Descr
		Return temp(i,1)
	End Function

	Public Property Event_Type_ID() As Object Implements Interfaces.IEvent_Type.Event_Type_ID
		Get
			Try
				If _Event_Type_ID Is Nothing Then Return Nothing Else Return CType(_Event_Type_ID, Long)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Event_Type_ID = Value
		End Set
	End Property

	Public Property Event_Type_Descr() As Object Implements Interfaces.IEvent_Type.Event_Type_Descr
		Get
			Try
				If _Event_Type_Descr Is Nothing Then Return Nothing Else Return CType(_Event_Type_Descr, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End Get
		Set(ByVal Value As Object)
			_Event_Type_Descr = Value
		End Set
	End Property

	Public Sub New()
		MyBase.New()
		Event_Type_ID = Nothing
		Event_Type_Descr = Nothing
	End Sub

    ''' <summary>
    ''' Column names are unqualified, unlike the other scripts, since only the one table is read.
    ''' </summary>
    Public Shared SQL_Script As String = " Event_Type_ID, Event_Type_Descr from Event_Type "
End Class

''' <summary>
''' Same typed wrapper; an Insert index may run from 0 to Count.
''' </summary>
<Serializable()> _
Public Class Event_TypeCollection : Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Event_Type
        Get
            Return CType(List(index), Event_Type)
        End Get
    End Property

    Public Sub Add(ByVal item As Event_Type)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Event_Type)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Event_Type()
        Dim arr(Count - 1) As Event_Type
        Dim i As Integer
        For i = 0 To Count - 1
            arr(i) = Item(i)
        Next
        Return arr
    End Function

End Class

#End Region

#Region "ExhaustGas_Card "

''' <summary>
''' Has no Length, Item or Value, so its columns can't be walked by index. Vehicle_PlateNo and
''' Vehicle_Descr come from the Vehicle table through the join in Select_Statement.
''' </summary>
<Serializable()> _
Public Class ExhaustGas_Card : Implements Interfaces.IExhaustGas_Card

    ''' <summary>
    ''' Fields use the f_ prefix but hold raw Object values, like the underscore fields of the
    ''' classes above.
    ''' </summary>
    Private f_E_ID As Object
    Private f_E_Vehicle_ID As Object
    Private f_E_CheckDate As Object
    Private f_E_ExpireDate As Object
    Private f_E_Comment As Object
    Private f_Vehicle_PlateNo As Object
    Private f_Vehicle_Descr As Object

    Public Table_Name As String = "ExhaustGas_Card"

    ''' <summary>
    ''' A Date value, or a string that parses as a date, is returned as Date; DBNull or unparsable
    ''' text makes CType throw, and the getter returns Nothing.
    ''' </summary>
    Public Property E_CheckDate() As Object Implements Interfaces.IExhaustGas_Card.E_CheckDate
        Get
            Try
                If f_E_CheckDate Is Nothing Then Return Nothing Else Return CType(f_E_CheckDate, Date)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_E_CheckDate = Value
        End Set
    End Property

    ''' <summary>
    ''' No Try wraps this conversion, so a value CType can't turn into a String, such as DBNull,
    ''' raises an exception to the caller instead of reading as Nothing.
    ''' </summary>
    Public Property E_Comment() As Object Implements Interfaces.IExhaustGas_Card.E_Comment
        Get
            If f_E_Comment Is Nothing Then Return Nothing Else Return CType(f_E_Comment, String)
        End Get
        Set(ByVal Value As Object)
            f_E_Comment = Value
        End Set
    End Property

    Public Property E_ExpireDate() As Object Implements Interfaces.IExhaustGas_Card.E_ExpireDate
        Get
            Try
                If f_E_ExpireDate Is Nothing Then Return Nothing Else Return CType(f_E_ExpireDate, Date)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_E_ExpireDate = Value
        End Set
    End Property

    ''' <summary>
    ''' Converts to Integer rather than Long, so a stored value above Integer.MaxValue throws
    ''' OverflowException inside CType and reads as Nothing.
    ''' </summary>
    Public Property E_ID() As Object Implements Interfaces.IExhaustGas_Card.E_ID
        Get
            Try
                If f_E_ID Is Nothing Then Return Nothing Else Return CType(f_E_ID, Integer)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_E_ID = Value
        End Set
    End Property

    ''' <summary>
    ''' Same Integer conversion as E_ID; the value matches Vehicle_ID in the join of
    ''' Select_Statement.
    ''' </summary>
    Public Property E_Vehicle_ID() As Object Implements Interfaces.IExhaustGas_Card.E_Vehicle_ID
        Get
            Try
                If f_E_Vehicle_ID Is Nothing Then Return Nothing Else Return CType(f_E_Vehicle_ID, Integer)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_E_Vehicle_ID = Value
        End Set
    End Property

    Public Property Vehicle_Descr() As Object Implements Interfaces.IExhaustGas_Card.Vehicle_Descr
        Get
            Try
                ' A value that can't become a String, such as DBNull, reads as Nothing.
                If f_Vehicle_Descr Is Nothing Then Return Nothing Else Return CType(f_Vehicle_Descr, String)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_Vehicle_Descr = Value
        End Set
    End Property

    Public Property Vehicle_PlateNo() As Object Implements Interfaces.IExhaustGas_Card.Vehicle_PlateNo
        Get
            Try
                ' A value that can't become a String, such as DBNull, reads as Nothing.
                If f_Vehicle_PlateNo Is Nothing Then Return Nothing Else Return CType(f_Vehicle_PlateNo, String)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_Vehicle_PlateNo = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigns through the properties, so every getter returns Nothing until a value is set.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        E_CheckDate = Nothing
        E_Comment = Nothing
        E_ExpireDate = Nothing
        E_ID = Nothing
        E_Vehicle_ID = Nothing
        Vehicle_Descr = Nothing
        Vehicle_PlateNo = Nothing
    End Sub

    ''' <summary>
    ''' Plays the role SQL_Script plays in the other classes. The left outer join keeps cards whose
    ''' E_Vehicle_ID matches no Vehicle row, leaving Vehicle_PlateNo and Vehicle_Descr DBNull, which
    ''' their getters turn into Nothing.
    ''' </summary>
    Public Shared Select_Statement As String = " T1.E_ID, T1.E_Vehicle_ID, T1.E_CheckDate, T1.E_ExpireDate, T1.E_Comment, T2.Vehicle_PlateNo, T2.Vehicle_Descr from ExhaustGas_Card as T1 left outer join Vehicle as T2 on T1.E_Vehicle_ID = T2.Vehicle_ID "
End Class

''' <summary>
''' Same typed wrapper; its indexer throws ArgumentOutOfRangeException outside 0 to Count - 1.
''' </summary>
<Serializable()> _
Public Class ExhaustGas_CardCollection : Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As ExhaustGas_Card
        Get
            Return CType(List(index), ExhaustGas_Card)
        End Get
    End Property

    Public Sub Add(ByVal item As ExhaustGas_Card)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As ExhaustGas_Card)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' Returns a zero-length array when the collection is empty, because Count - 1 is -1; the
    ''' elements are the collection's own card objects, not copies.
    ''' </summary>
    Public Function ToArray() As ExhaustGas_Card()
        Dim arr(Count - 1) As ExhaustGas_Card
        Dim i As Integer
        For i = 0 To Count - 1
            arr(i) = Item(i)
        Next
        Return arr
    End Function

End Class

#End Region
