''' <summary>
''' Keeps UserRight objects in order on CollectionBase, with typed access by index. Add and Insert
''' go through List and its hooks, while AddArray writes to InnerList directly and skips them.
''' ToArray copies the items in index order, and an empty collection gives a zero-length array.
''' </summary>
<Serializable()> _
Public Class UserRightCollection
    Inherits System.Collections.CollectionBase

#Region " Properties "
    Default Public ReadOnly Property Item(ByVal index As Integer) As UserRight
        Get
            Return CType(List(index), UserRight)
        End Get
    End Property
#End Region


#Region " Methods "
    Public Sub Add(ByVal item As UserRight)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As UserRight)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As UserRight()
        Dim UserRights(Count - 1) As UserRight
        Dim i As Integer
        For i = 0 To Count - 1
            UserRights(i) = Me.Item(i)
        Next
        Return UserRights
    End Function

    Public Sub AddArray(ByVal objects As UserRight())
        InnerList.AddRange(objects)
    End Sub
#End Region


End Class
