' Holds one TORLAFEN_DOY row and lists such rows in a typed collection. Item and Value share an
' index from 0 to Length - 1, giving a column name and its current value as text. SQL_Script lists
' the same two columns with their FROM clause. The collection can be filled one item at a time or
' from a whole array.
Imports Fleet_Manage.Interfaces

''' <summary>
''' Record for one TORLAFEN_DOY row. A value that fails conversion reads back as Nothing, and the
''' raw value stays stored.
''' </summary>
<Serializable()> _
Public Class TORLAFEN_DOY
    Implements IALFA_DOY

    Private _DOY_ID As Object
    Private _DOY_Descr As Object

    Public Length As Integer = 2
    Public Table_Name As String = "TORLAFEN_DOY"

    ''' <summary>
    ''' Starts at the column list, so SELECT must go in front; the spaces at each end keep it apart
    ''' from that prefix and from any clause added after it.
    ''' </summary>
    Public Shared SQL_Script As String = " DOY_ID, DOY_Descr from TORLAFEN_DOY "
    Public Function Item(ByVal i As Integer) As String
        Dim RetItem(1, 1) As String

        RetItem(0, 1) = "DOY_ID"
        RetItem(1, 1) = "DOY_Descr"
        Return RetItem(i, 1)
    End Function

    ''' <summary>
    ''' An index past 1 throws IndexOutOfRangeException. DOY_ID passes through the Long getter
    ''' before it becomes text, so a stored "05" gives "5".
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String
        Dim RetItem(1, 1) As String

        RetItem(0, 1) = DOY_ID
        RetItem(1, 1) = DOY_Descr
        Return RetItem(i, 1)
    End Function
    Property DOY_ID() As Object Implements IALFA_DOY.DOY_ID
        Get
            If _DOY_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CLng(_DOY_ID)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _DOY_ID = Value
        End Set
    End Property

    Property DOY_Descr() As Object Implements IALFA_DOY.DOY_Descr
        Get
            If _DOY_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CStr(_DOY_Descr)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _DOY_Descr = Value
        End Set
    End Property

    Public Sub New()
        DOY_ID = Nothing
        DOY_Descr = Nothing
    End Sub
End Class

''' <summary>
''' Holds a list of TORLAFEN_DOY items
''' </summary>
<Serializable()> _
Public Class TORLAFEN_DOYCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As TORLAFEN_DOY
        Get
            Return CType(List.Item(index), TORLAFEN_DOY)
        End Get
    End Property

    ''' <summary>
    ''' Add an TORLAFEN_DOY item to the List
    ''' </summary>
    ''' <param name="item"></param>
    Public Sub Add(ByVal item As TORLAFEN_DOY)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' Insert an TORLAFEN_DOY item into the List
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    Public Sub Insert(ByVal index As Integer, ByVal item As TORLAFEN_DOY)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As TORLAFEN_DOY()
        Dim Arr(Me.Count - 1) As TORLAFEN_DOY
        Dim i As Integer

        For i = 0 To Me.Count - 1
            Arr(i) = Me(i)
        Next
        Return Arr
    End Function

    ''' <summary>
    ''' Goes straight to InnerList, so it skips the CollectionBase OnInsert and OnValidate hooks
    ''' that Add and Insert go through; a Nothing array throws ArgumentNullException.
    ''' </summary>
    Public Sub AddArray(ByVal objects() As TORLAFEN_DOY)
        MyBase.InnerList.AddRange(objects)
    End Sub

End Class
