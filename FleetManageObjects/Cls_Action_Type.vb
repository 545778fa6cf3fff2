' Holds one Action_Type row in two loosely typed fields and lists such rows in a typed collection.
' Setters store whatever they are given. Getters convert on each read, the ID to Long and the
' description to String, and turn a failed conversion into Nothing. Item and Value share an index
' from 0 to Length - 1, giving a column name and its current value as text.
Imports Fleet_Manage.Interfaces

<Serializable()> _
Public Class Action_Type
    Implements IAction_Type

    Private _Action_Type_ID As Object
    Private _Action_Type_Descr As Object

    Public Length As Integer = 2
    Public Table_Name As String = "Action_Type"

    ''' <summary>
    ''' Has no SELECT keyword, so a caller puts one in front; the spaces at each end keep the joined
    ''' words apart.
    ''' </summary>
    Public Shared SQL_Script As String = " Action_Type_ID, Action_Type_Descr from Action_Type "
    ''' <summary>
    ''' Maps 0 to "Action_Type_ID" and 1 to "Action_Type_Descr"; any index outside 0 to 1 throws
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String
        Dim RetItem(1, 1) As String

        RetItem(0, 1) = "Action_Type_ID"
        RetItem(1, 1) = "Action_Type_Descr"
        Return RetItem(i, 1)
    End Function

    ''' <summary>
    ''' Reads through the getters, so the ID goes to Long and then to text (a stored 7.6 gives "8"),
    ''' and anything a getter returns as Nothing stays Nothing.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String
        Dim RetItem(1, 1) As String

        RetItem(0, 1) = Action_Type_ID
        RetItem(1, 1) = Action_Type_Descr
        Return RetItem(i, 1)
    End Function
    Property Action_Type_ID() As Object Implements IAction_Type.Action_Type_ID
        Get
            If _Action_Type_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CLng(_Action_Type_ID)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Type_ID = Value
        End Set
    End Property

    Property Action_Type_Descr() As Object Implements IAction_Type.Action_Type_Descr
        Get
            If _Action_Type_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CStr(_Action_Type_Descr)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Action_Type_Descr = Value
        End Set
    End Property

    Public Sub New()
        Action_Type_ID = Nothing
        Action_Type_Descr = Nothing
    End Sub
End Class

''' <summary>
''' Holds a list of Action_Type items
''' </summary>
<Serializable()> _
Public Class Action_TypeCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Action_Type
        Get
            Return CType(List.Item(index), Action_Type)
        End Get
    End Property

    ''' <summary>
    ''' Add an Action_Type item to the List
    ''' </summary>
    ''' <param name="item"></param>
    Public Sub Add(ByVal item As Action_Type)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' Insert an Action_Type item into the List
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    Public Sub Insert(ByVal index As Integer, ByVal item As Action_Type)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' For an empty collection Count - 1 is -1, so the result is a zero-length array rather than
    ''' Nothing; items keep their list order.
    ''' </summary>
    Public Function ToArray() As Action_Type()
        Dim Arr(Me.Count - 1) As Action_Type
        Dim i As Integer

        For i = 0 To Me.Count - 1
            Arr(i) = Me(i)
        Next
        Return Arr
    End Function

End Class
