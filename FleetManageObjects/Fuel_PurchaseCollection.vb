' Keeps Fuel_Purchase objects in index order on top of CollectionBase, adding typed access,
' insertion and an array copy.
Imports Fleet_Manage


<Serializable()> _
Public Class Fuel_PurchaseCollection
    Inherits CollectionBase

    Public Sub New()
        MyBase.New()

    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Fuel_Purchase
        Get
            Return CType(List(index), Fuel_Purchase)
        End Get
    End Property

    Public Overloads Sub Add(ByVal item As Fuel_Purchase)
        List.Add(item)
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal item As Fuel_Purchase)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Fuel_Purchase()
        ' With Count 0 this declares arr(-1), an empty array, so an empty collection returns a
        ' zero-length array rather than Nothing.
        Dim arr(Count - 1) As Fuel_Purchase
        Dim i As Integer
        For i = 0 To Count - 1
            arr(i) = Item(i)
        Next
        Return arr
    End Function

End Class
