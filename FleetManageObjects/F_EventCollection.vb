''' <summary>
''' Typed list of F_Event objects built on CollectionBase. Its Add, Insert and indexer take or
''' return F_Event, so callers do not have to cast from Object.
''' </summary>
<Serializable()> _
Public Class F_EventCollection
    Inherits System.Collections.CollectionBase
    Public Sub Add(ByVal item As F_Event)
        List.Add(item)
    End Sub
    Public Sub Insert(ByVal index As Integer, ByVal item As F_Event)
        List.Insert(index, item)
    End Sub
    Default Public ReadOnly Property Item(ByVal index As Integer) As F_Event
        Get
            Return CType(List.Item(index), F_Event)
        End Get
    End Property
    Public Function ToArray() As F_Event()
        ' Count - 1 is -1 when the collection is empty, so an empty array is returned.
        Dim arr(Count - 1) As F_Event
        Dim i As Integer
        For i = 0 To Count - 1
            arr(i) = Item(i)
        Next
        Return arr
    End Function
End Class
