' Holds one Department row as a two-column record, plus a typed list of such records. Its getters
' differ from those of the other records: there is no _IsNull property, and any conversion failure
' is caught and turned into Nothing, so reads do not throw.
Imports Fleet_Manage.Interfaces

<System.Serializable()> _
Public Class Department
    Implements Fleet_Manage.Interfaces.IDepartment
    Private _Dep_ID As Object
    Private _Dep_Descr As Object
    Public Length As Integer = 2
    Public Table_Name As String = "Department"

    ''' <summary>
    ''' The string starts and ends with a space, so "SELECT" &amp; SQL_Script &amp; "WHERE Dep_ID =
    ''' 3" yields "SELECT Dep_ID, Dep_Descr from Department WHERE Dep_ID = 3" with no extra spacing.
    ''' </summary>
    Public Shared SQL_Script As String = " Dep_ID," & _
                                         " Dep_Descr" & _
                                         " from Department "


    Public Function Item(ByVal i As Integer) As String
        Dim Array(1, 1) As String
        Array(0, 1) = "Dep_ID"
        Array(1, 1) = "Dep_Descr"
        Item = Array(i, 1)
    End Function
    ''' <summary>
    ''' Index 0 gives Dep_ID as text, so 3 becomes "3", and index 1 gives Dep_Descr; any other index
    ''' throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Value(i As Integer) As String
        Dim Array(1, 1) As String
        Array(0, 1) = Dep_ID
        Array(1, 1) = Dep_Descr
        Value = Array(i, 1)
    End Function
    Public Property Dep_ID() As Object Implements Fleet_Manage.Interfaces.IDepartment.Dep_ID
        Get
            ' Because failures return Nothing, a stored "abc" and an unset field both read as
            ' Nothing, and callers cannot tell them apart from the result.
            Try
                If _Dep_ID Is Nothing Then
                    Return Nothing
                Else
                    Return CType(_Dep_ID, Long)
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dep_ID = Value
        End Set
    End Property

    Public Property Dep_Descr() As Object Implements Fleet_Manage.Interfaces.IDepartment.Dep_Descr
        Get
            Try
                If _Dep_Descr Is Nothing Then
                    Return Nothing
                Else
                    Return CType(_Dep_Descr, String)
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dep_Descr = Value
        End Set
    End Property


    Public Sub New()
        Me.Dep_ID = Nothing
        Me.Dep_Descr = Nothing
    End Sub

End Class

<System.Serializable()> _
Public Class DepartmentCollection
    Inherits System.Collections.CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Department
        Get
            Return CType(List(index), Department)
        End Get
    End Property

    Public Sub Add(ByVal item As Department)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Department)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Department()
        ' Count 0 gives array(-1), an empty array, so ToArray never returns Nothing.
        Dim array(Count - 1) As Department
        Dim i As Integer
        For i = 0 To Count - 1
            array(i) = Me.Item(i)
        Next i
        Return array
    End Function

End Class
