' Represents one vehicle type row with an ID and a description, exposing both by position so
' column names from Item and values from Value line up for indexes 0 and 1. Values are stored
' unconverted and converted on read, with Nothing for anything that cannot be converted.
' Vehicle_TypeCollection holds these rows as a typed list.
Imports Fleet_Manage.Interfaces
<Serializable()> Public Class Vehicle_Type
    Implements IVehicle_Type

    Dim _Vehicle_Type_ID As Object = Nothing
    Dim _Vehicle_Type_Descr As Object = Nothing

    ''' <summary>
    ''' Matches the two positions Item and Value accept.
    ''' </summary>
    Public Length As Integer = 2
    Public Table_Name As String = "Vehicle_Type"

    ''' <summary>
    ''' Column order matches Item's indexes; the text lacks SELECT and must be prefixed before
    ''' execution.
    ''' </summary>
    Public Shared SQL_Script As String = " Vehicle_Type_ID, Vehicle_Type_Descr from Vehicle_Type "

    Public Function Item(ByVal i As Integer) As String Implements IVehicle_Type.Item
        Dim listTableFields(1, 1) As String

        listTableFields(0, 1) = "Vehicle_Type_ID"
        listTableFields(1, 1) = "Vehicle_Type_Descr"
        ' A negative index, or an index of 2 or above, throws IndexOutOfRangeException.
        Return listTableFields(i, 1)
    End Function

    Public Function Value(ByVal i As Integer) As String Implements IVehicle_Type.Value
        Dim listTableFields(1, 1) As String

        ' Vehicle_Type_ID returns a Long or Nothing, and the assignment turns it into a String, so
        ' 7 becomes "7".
        listTableFields(0, 1) = Vehicle_Type_ID
        listTableFields(1, 1) = Vehicle_Type_Descr
        Return listTableFields(i, 1)
    End Function

    Public Property Vehicle_Type_ID() As Object Implements IVehicle_Type.Vehicle_Type_ID
        Get
            If _Vehicle_Type_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    ' Non-numeric input, including DBNull.Value, returns Nothing without reaching
                    ' CLng; fractional text such as "3.5" rounds to the even value 4.
                    If IsNumeric(_Vehicle_Type_ID) Then
                        Return CLng(_Vehicle_Type_ID)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get

        Set(ByVal Value As Object)
            _Vehicle_Type_ID = Value
        End Set
    End Property

    Public Property Vehicle_Type_Descr() As Object Implements IVehicle_Type.Vehicle_Type_Descr
        Get
            If _Vehicle_Type_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    ' CStr fails on DBNull.Value, and the Catch maps that failure to Nothing.
                    Return CStr(_Vehicle_Type_Descr)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get

        Set(ByVal Value As Object)
            _Vehicle_Type_Descr = Value
        End Set
    End Property

End Class

<Serializable()> Public Class Vehicle_TypeCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Vehicle_Type
        Get
            Return CType(MyClass.List.Item(index), Vehicle_Type)
        End Get
    End Property

    Public Overloads Sub Add(ByVal item As Vehicle_Type)
        MyBase.List.Add(item)
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal item As Vehicle_Type)
        MyBase.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Vehicle_Type()
        ' An empty collection gives arr(-1), a zero-length array.
        Dim arr(Me.Count - 1) As Vehicle_Type
        Dim index As Integer

        For index = 0 To Me.Count - 1
            arr(index) = Me.Item(index)
        Next

        Return arr
    End Function
End Class
