''' <summary>
''' Keeps Role objects in order on CollectionBase, with typed access by index. Add and Insert go
''' through List and its hooks, while AddArray writes to InnerList directly. ToArray copies the
''' items in index order, and an empty collection gives a zero-length array.
''' </summary>
<Serializable()> _
Public Class RoleCollection
    Inherits System.Collections.CollectionBase

#Region " Properties "
    Default Public ReadOnly Property Item(ByVal index As Integer) As Role
        Get
            Return CType(List(index), Role)
        End Get
    End Property
#End Region


#Region " Methods "
    Public Sub Add(ByVal item As Role)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Role)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Role()
        Dim Roles(Count - 1) As Role
        Dim i As Integer
        For i = 0 To Count - 1
            Roles(i) = Me.Item(i)
        Next
        Return Roles
    End Function

    Public Sub AddArray(ByVal objects As Role())
        InnerList.AddRange(objects)
    End Sub
#End Region


End Class
