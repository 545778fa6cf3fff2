Imports Fleet_Manage.Interfaces
''' <summary>
''' One prefecture authority (Nomarxia) row with the name of its prefecture (Nomos).
''' </summary>
<Serializable()> Public Class Nomarxia : Implements INomarxia

    ''' <summary>
    ''' Column list and FROM. The loaders append unqualified "NomarxID=", "NomarxDescr LIKE" and "NomosID=",
    ''' so the join with Nomos sits in a derived table T1 whose columns have single names.
    ''' </summary>
    Public Shared SelectStatement As String = " NomarxID, NomarxDescr, NomosID, NomosDescr FROM (SELECT X.NomarxID, X.NomarxDescr, X.NomosID, N.NomosDescr " & _
        "FROM Nomarxia X LEFT JOIN Nomos N ON X.NomosID = N.NomosID) T1"

    ''' <summary>
    ''' Each field keeps whatever object was assigned, unconverted; Nothing marks a column never
    ''' set, while a stored DBNull.Value counts as set.
    ''' </summary>
    Private _NomarxID As Object
    Private _NomarxDescr As Object
    Private _NomosID As Object
    Private _NomosDescr As Object

    ''' <summary>
    ''' Tests only the raw field, so a DBNull.Value stored here gives False even though the NomarxID
    ''' getter then returns Nothing, since IsNumeric rejects DBNull.
    ''' </summary>
    Public ReadOnly Property NomarxID_IsNull() As Boolean Implements INomarxia.NomarxID_IsNull
        Get
            Return _NomarxID Is Nothing
        End Get
    End Property

    Public Property NomarxID() As Object Implements INomarxia.NomarxID
        Get
            If _NomarxID Is Nothing Then Return Nothing
            Try
                ' IsNumeric accepts text such as "12" or "3.7", and CLng rounds to the nearest
                ' Long, so "3.7" becomes 4; numeric text too large for a Long throws
                ' OverflowException, which the empty Catch turns into Nothing.
                If IsNumeric(_NomarxID) Then Return CLng(_NomarxID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomarxID = Value
        End Set
    End Property

    Public ReadOnly Property NomarxDescr_IsNull() As Boolean Implements INomarxia.NomarxDescr_IsNull
        Get
            Return _NomarxDescr Is Nothing
        End Get
    End Property

    Public Property NomarxDescr() As Object Implements INomarxia.NomarxDescr
        Get
            If _NomarxDescr Is Nothing Then Return Nothing
            Try
                ' CStr turns a number into text, so 15 becomes "15"; a value CStr rejects, such as
                ' DBNull.Value, raises InvalidCastException and ends as Nothing below.
                Return CStr(_NomarxDescr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomarxDescr = Value
        End Set
    End Property

    Public ReadOnly Property NomosID_IsNull() As Boolean Implements INomarxia.NomosID_IsNull
        Get
            Return _NomosID Is Nothing
        End Get
    End Property

    Public Property NomosID() As Object Implements INomarxia.NomosID
        Get
            If _NomosID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_NomosID) Then Return CLng(_NomosID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomosID = Value
        End Set
    End Property

    Public ReadOnly Property NomosDescr_IsNull() As Boolean Implements INomarxia.NomosDescr_IsNull
        Get
            Return _NomosDescr Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' The LEFT JOIN in SelectStatement leaves this column null in the result when NomosID matches
    ''' no Nomos row.
    ''' </summary>
    Public Property NomosDescr() As Object Implements INomarxia.NomosDescr
        Get
            If _NomosDescr Is Nothing Then Return Nothing
            Try
                Return CStr(_NomosDescr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomosDescr = Value
        End Set
    End Property

End Class

<Serializable()> Public Class NomarxiaCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Casts the stored element back to Nomarxia; an index outside 0 to Count - 1 makes
    ''' CollectionBase throw ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Nomarxia
        Get
            Return CType(Me.List(index), Nomarxia)
        End Get
    End Property

    Public Sub Add(ByVal item As Nomarxia)
        Me.List.Add(item)
    End Sub

    ''' <summary>
    ''' An index equal to Count appends; any larger index throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As Nomarxia)
        Me.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Nomarxia()
        ' An empty collection gives the bound -1, so a zero-length array.
        Dim arr(Me.Count - 1) As Nomarxia
        Dim i As Integer
        For i = 0 To Me.Count - 1
            ' Copies references in list order, so the array and the collection share the same
            ' Nomarxia objects.
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
