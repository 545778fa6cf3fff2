''' <summary>
''' Holds one Kteo row, together with the vehicle plate number and description that SQL_Script
''' brings in through a left join on Kteo_Vehicle_ID. The setters keep raw Object values, and the
''' getters convert them to Long, Date or String, returning Nothing when a value is missing or
''' cannot be converted. Item and Value expose only the six Kteo columns, at positions 0 to 5,
''' matching Length; the two vehicle values can be read only through their own properties.
''' </summary>
<Serializable()>
Public Class Kteo
   Implements Fleet_Manage.Interfaces.IKteo
  ' Private fields of the class

#Region " Fields "
  Private _Kteo_ID As Object
  Private _Kteo_Vehicle_ID As Object
  Private _Kteo_CheckDate As Object
  Private _Kteo_ExpireDate As Object
  Private _Kteo_AppointmentDate As Object
  Private _Kteo_Comment As Object
  Private _Vehicle_PlateNo As Object
  Private _Vehicle_Descr As Object

#End Region

  ' Public fields of the class
  Public Length As Integer
  Public Table_Name As String

#Region " strings "
  ''' <summary>
  ''' Begins with the column list and has no SELECT, so callers supply the start of the statement.
  ''' The left join keeps a row whose vehicle ID matches no vehicle, leaving its plate and
  ''' description null.
  ''' </summary>
  Public Shared SQL_Script As String = " k.Kteo_ID, k.Kteo_Vehicle_ID, k.Kteo_CheckDate, k.Kteo_ExpireDate, k.Kteo_AppointmentDate, k.Kteo_Comment, v.Vehicle_PlateNo, v.Vehicle_Descr from kteo as k left join Vehicle as v on k.Kteo_Vehicle_ID=v.Vehicle_ID "
#End Region

  ''' <summary>
  ''' Returns the column name for a position, in the same order as Value and SQL_Script; an index
  ''' outside 0 to 5 throws IndexOutOfRangeException.
  ''' </summary>
  Public Function Item(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IKteo.Item
     Dim c(5, 1) As String
     c(0, 1) = "Kteo_ID"
     c(1, 1) = "Kteo_Vehicle_ID"
     c(2, 1) = "Kteo_CheckDate"
     c(3, 1) = "Kteo_ExpireDate"
     c(4, 1) = "Kteo_AppointmentDate"
     c(5, 1) = "Kteo_Comment"
     Return c(i, 1)
  End Function

  ''' <summary>
  ''' Returns the value at each position as a String through implicit conversion, so dates become
  ''' text by VB's conversion rules, and a property that reads as Nothing yields Nothing.
  ''' </summary>
  Public Function Value(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IKteo.Value
     Dim c(5, 1) As String
     c(0, 1) = Kteo_ID
     c(1, 1) = Kteo_Vehicle_ID
     c(2, 1) = Kteo_CheckDate
     c(3, 1) = Kteo_ExpireDate
     c(4, 1) = Kteo_AppointmentDate
     c(5, 1) = Kteo_Comment
     Return c(i, 1)
  End Function


#Region "Properties"

  Public Property Kteo_ID() As Object Implements Fleet_Manage.Interfaces.IKteo.Kteo_ID
     Get
        If _Kteo_ID Is Nothing Then
           Return Nothing
        Else
           Try
              ' There is no IsNumeric check here, but a non-numeric value or DBNull makes the cast
              ' throw and the catch returns Nothing, so the result matches the checked properties.
              Return CType(_Kteo_ID, Long)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Kteo_ID = Value
     End Set
  End Property

  Public Property Kteo_Vehicle_ID() As Object Implements Fleet_Manage.Interfaces.IKteo.Kteo_Vehicle_ID
     Get
        If _Kteo_Vehicle_ID Is Nothing Then
           Return Nothing
        Else
           Try
              ' IsNumeric lets only numeric values reach the cast, so DBNull from a row with no
              ' vehicle reads as Nothing without an exception. A fraction rounds to even, so 7.5
              ' gives 8.
              If IsNumeric(_Kteo_Vehicle_ID) Then
                 Return CType(_Kteo_Vehicle_ID, Long)
              Else
                 Return Nothing
              End If
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Kteo_Vehicle_ID = Value
     End Set
  End Property

  Public Property Vehicle_PlateNo() As Object Implements Fleet_Manage.Interfaces.IKteo.Vehicle_PlateNo
     Get
        If _Vehicle_PlateNo Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Vehicle_PlateNo, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Vehicle_PlateNo = Value
     End Set
  End Property

  Public Property Vehicle_Descr() As Object Implements Fleet_Manage.Interfaces.IKteo.Vehicle_Descr
     Get
        If _Vehicle_Descr Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Vehicle_Descr, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Vehicle_Descr = Value
     End Set
  End Property

  Public Property Kteo_CheckDate() As Object Implements Fleet_Manage.Interfaces.IKteo.Kteo_CheckDate
     Get
        If _Kteo_CheckDate Is Nothing Then
           Return Nothing
        Else
           Try
              ' A string is parsed by VB's date conversion; a value that is not a date, or DBNull,
              ' throws and returns Nothing.
              Return CType(_Kteo_CheckDate, Date)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Kteo_CheckDate = Value
     End Set
  End Property

  Public Property Kteo_ExpireDate() As Object Implements Fleet_Manage.Interfaces.IKteo.Kteo_ExpireDate
     Get
        If _Kteo_ExpireDate Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Kteo_ExpireDate, Date)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Kteo_ExpireDate = Value
     End Set
  End Property

  Public Property Kteo_AppointmentDate() As Object Implements Fleet_Manage.Interfaces.IKteo.Kteo_AppointmentDate
     Get
        If _Kteo_AppointmentDate Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Kteo_AppointmentDate, Date)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Kteo_AppointmentDate = Value
     End Set
  End Property

  Public Property Kteo_Comment() As Object Implements Fleet_Manage.Interfaces.IKteo.Kteo_Comment
     Get
        If _Kteo_Comment Is Nothing Then
           Return Nothing
        Else
           Try
              Return CType(_Kteo_Comment, String)
           Catch ex As Exception
              Return Nothing
           End Try
        End If
     End Get
     Set(ByVal Value As Object)
        _Kteo_Comment = Value
     End Set
  End Property

#End Region

  Public Sub New()

     ' Six is the number of positions Item and Value accept; the joined vehicle values are not
     ' counted.
     Length = 6
     Table_Name = "Kteo"

     ' assign null to system variables
     Kteo_AppointmentDate = Nothing
     ' Each setter stores Nothing, so every getter returns Nothing until the object is filled.
     Kteo_CheckDate = Nothing
     Kteo_Comment = Nothing
     Kteo_ExpireDate = Nothing
     Kteo_ID = Nothing
     Kteo_Vehicle_ID = Nothing
     Vehicle_Descr = Nothing
     Vehicle_PlateNo = Nothing

  End Sub

End Class
