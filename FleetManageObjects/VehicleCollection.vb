''' <summary>
''' Keeps Vehicle objects in a CollectionBase list: Add and Insert accept only Vehicle, the indexer
''' casts each stored entry back to Vehicle, and ToArray copies them in order, returning an empty
''' array when Count is 0.
''' </summary>
<Serializable()> Public Class VehicleCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Vehicle
        Get
            Return CType(MyClass.List.Item(index), Vehicle)
        End Get
    End Property

    Public Overloads Sub Add(ByVal item As Vehicle)
        MyBase.List.Add(item)
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal item As Vehicle)
        MyBase.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Vehicle()
        Dim arr(Me.Count - 1) As Vehicle
        Dim index As Integer

        For index = 0 To Me.Count - 1
            arr(index) = Me.Item(index)
        Next

        Return arr
    End Function
End Class
