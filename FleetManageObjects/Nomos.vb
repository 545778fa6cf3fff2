Imports Fleet_Manage.Interfaces
''' <summary>
''' One prefecture (Nomos) row.
''' </summary>
<Serializable()> Public Class Nomos : Implements INomos

    ''' <summary>
    ''' Column list and FROM; the loaders append " WHERE NomosID=..." or " ORDER BY NomosDescr".
    ''' </summary>
    Public Shared SelectStatement As String = " T1.NomosID, T1.NomosDescr FROM Nomos T1"

    ''' <summary>
    ''' Raw values as assigned; NomosID_IsNull and NomosDescr_IsNull test these fields for Nothing,
    ''' not the converted values.
    ''' </summary>
    Private _NomosID As Object
    Private _NomosDescr As Object

    Public ReadOnly Property NomosID_IsNull() As Boolean Implements INomos.NomosID_IsNull
        Get
            Return _NomosID Is Nothing
        End Get
    End Property

    Public Property NomosID() As Object Implements INomos.NomosID
        Get
            If _NomosID Is Nothing Then Return Nothing
            Try
                ' For example 7, "7" and 7.0 all give the Long 7; text such as "A7" fails
                ' IsNumeric and falls through to Nothing.
                If IsNumeric(_NomosID) Then Return CLng(_NomosID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomosID = Value
        End Set
    End Property

    Public ReadOnly Property NomosDescr_IsNull() As Boolean Implements INomos.NomosDescr_IsNull
        Get
            Return _NomosDescr Is Nothing
        End Get
    End Property

    Public Property NomosDescr() As Object Implements INomos.NomosDescr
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

<Serializable()> Public Class NomosCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Nomos
        Get
            ' An element of another type added through the IList interface of CollectionBase makes
            ' this CType throw InvalidCastException.
            Return CType(Me.List(index), Nomos)
        End Get
    End Property

    Public Sub Add(ByVal item As Nomos)
        Me.List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Nomos)
        ' The element at index and all after it move up by one.
        Me.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Nomos()
        ' An empty collection gives the bound -1, so a zero-length array.
        Dim arr(Me.Count - 1) As Nomos
        Dim i As Integer
        For i = 0 To Me.Count - 1
            ' Only the references are copied; editing an element through the array changes the one
            ' in the collection.
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
