' Holds one fuel type, an ID and a description, stored as untyped values and converted on read.
' Item and Value give its two columns by the same index. SQL_Script supplies the column list and
' FROM clause used to load it.
Imports Fleet_Manage


<Serializable()> _
Public Class Fuel_Type
    Implements Fleet_Manage.Interfaces.IFuel_Type
    Public Sub New()
        Fuel_Type_ID = Nothing
        Fuel_Type_Descr = Nothing
    End Sub
    ''' <summary>
    ''' Starts at the column list with no SELECT keyword, so a caller must put one in front.
    ''' </summary>
    Public Shared SQL_Script As String = " Fuel_Type_ID, Fuel_Type_Descr from Fuel_Type "
    Private _Fuel_Type_ID As Object
    Private _Fuel_Type_Descr As Object

    ''' <summary>
    ''' Index 0 is the ID and 1 the description, matching a Length of 2; any other index raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IFuel_Type.Item
        Dim ar(1, 1) As String
        ar(0, 1) = "Fuel_Type_ID"
        ar(1, 1) = "Fuel_Type_Descr"
        Return ar(i, 1)
    End Function

    Public Function Value(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IFuel_Type.Value
        Dim ar(1, 1) As String
        ar(0, 1) = CStr(Fuel_Type_ID)
        ar(1, 1) = CStr(Fuel_Type_Descr)
        Return ar(i, 1)
    End Function

    Public Length As Integer = 2
    Public Table_Name As String = "Fuel_Type"

    ''' <summary>
    ''' Numeric values become Long. Text, a database null or a value beyond the Long range reads as
    ''' Nothing.
    ''' </summary>
    Public Property Fuel_Type_ID() As Object Implements Fleet_Manage.Interfaces.IFuel_Type.Fuel_Type_ID
        Get
            If _Fuel_Type_ID Is Nothing Then
                Return Nothing
            End If
            Try
                If IsNumeric(_Fuel_Type_ID) Then
                    Return CLng(_Fuel_Type_ID)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Fuel_Type_ID = Value
        End Set
    End Property

    Public Property Fuel_Type_Descr() As Object Implements Fleet_Manage.Interfaces.IFuel_Type.Fuel_Type_Descr
        Get
            If _Fuel_Type_Descr Is Nothing Then
                Return Nothing
            End If
            Try
                Return CStr(_Fuel_Type_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Fuel_Type_Descr = Value
        End Set
    End Property

End Class
