Imports Fleet_Manage.Interfaces
''' <summary>
''' One link between a repair and a work (Repair_Works row).
''' </summary>
<Serializable()> Public Class Repair_Works : Implements IRepair_Works

    ''' <summary>
    ''' Column list and FROM; the loaders append " WHERE 1=1 AND Repair_ID=..." and an ORDER BY.
    ''' </summary>
    Public Shared SQL_Script As String = " Repair_ID, Work_ID from Repair_Works "

    ''' <summary>
    ''' Only the two columns Repair_ID and Work_ID fill this object; no description of the work is
    ''' joined in.
    ''' </summary>
    Private _Repair_ID As Object
    Private _Work_ID As Object

    Public Property Repair_ID() As Object Implements IRepair_Works.Repair_ID
        Get
            If _Repair_ID Is Nothing Then Return Nothing
            Try
                ' A Repair_ID of "15" or 15 gives the Long 15; a value CLng cannot hold, such as
                ' 1E20, raises OverflowException, which the empty Catch turns into Nothing.
                If IsNumeric(_Repair_ID) Then Return CLng(_Repair_ID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Repair_ID = Value
        End Set
    End Property

    Public Property Work_ID() As Object Implements IRepair_Works.Work_ID
        Get
            If _Work_ID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Work_ID) Then Return CLng(_Work_ID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Work_ID = Value
        End Set
    End Property

End Class

<Serializable()> Public Class Repair_WorksCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Repair_Works
        Get
            ' An element of another type added through IList makes this CType throw
            ' InvalidCastException.
            Return CType(Me.List(index), Repair_Works)
        End Get
    End Property

    Public Sub Add(ByVal item As Repair_Works)
        Me.List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Repair_Works)
        ' Valid indexes are 0 to Count; index Count appends.
        Me.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Repair_Works()
        ' An empty collection gives the bound -1, so a zero-length array.
        Dim arr(Me.Count - 1) As Repair_Works
        Dim i As Integer
        For i = 0 To Me.Count - 1
            ' Copies references in list order; the collection keeps them too.
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
