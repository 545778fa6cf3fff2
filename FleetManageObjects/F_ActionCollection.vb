''' <summary>
''' Keeps F_Action objects in a CollectionBase list with a typed indexer, Add and Insert. ToArray
''' copies the item references into a new array of length Count, giving an empty array when the
''' collection is empty.
''' </summary>
<System.Serializable()> Public Class F_ActionCollection
    Inherits CollectionBase
    Default Public ReadOnly Property Item(ByVal index As Integer) As F_Action
        Get
            Return CType(List(index), F_Action)
        End Get
    End Property

    Public Sub Add(ByVal item As F_Action)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As F_Action)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As F_Action()
        Dim n_rList(Me.Count - 1) As F_Action
        Dim i As Integer
        For i = 0 To Me.Count - 1
            n_rList(i) = Me(i)
        Next
        Return n_rList
    End Function
End Class
