''' <summary>
''' Keeps Route objects in order on CollectionBase, with typed access by index. Add and Insert go
''' through List, so CollectionBase hooks run. ToArray copies the items in index order, and an empty
''' collection gives a zero-length array.
''' </summary>
<Serializable()> _
Public Class RouteCollection
    Inherits System.Collections.CollectionBase

#Region " Properties "
    Default Public ReadOnly Property Item(ByVal index As Integer) As Route
        Get
            Return CType(List(index), Route)
        End Get
    End Property
#End Region


#Region " Methods "
    Public Sub Add(ByVal item As Route)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Route)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Route()
        Dim Routes(Count - 1) As Route
        Dim i As Integer
        For i = 0 To Count - 1
            Routes(i) = Me.Item(i)
        Next
        Return Routes
    End Function
#End Region


End Class
