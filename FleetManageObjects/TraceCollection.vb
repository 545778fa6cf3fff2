''' <summary>
''' Keeps Trace objects in order on CollectionBase, with typed access by index. Add and Insert go
''' through List and its hooks, while AddArray writes to InnerList directly. ToArray copies the
''' items in index order, and an empty collection gives a zero-length array.
''' </summary>
<Serializable()> _
Public Class TraceCollection
    Inherits System.Collections.CollectionBase

#Region " Properties "
    Default Public ReadOnly Property Item(ByVal index As Integer) As Trace
        Get
            Return CType(List(index), Trace)
        End Get
    End Property
#End Region


#Region " Methods "
    Public Sub Add(ByVal item As Trace)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Trace)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Trace()
        Dim Traces(Count - 1) As Trace
        Dim i As Integer
        For i = 0 To Count - 1
            Traces(i) = Me.Item(i)
        Next
        Return Traces
    End Function

    Public Sub AddArray(ByVal objects As Trace())
        InnerList.AddRange(objects)
    End Sub
#End Region


End Class
