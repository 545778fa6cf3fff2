' Keeps a typed list of UserRole objects on top of CollectionBase, with indexing, adding,
' inserting and conversion to and from arrays.
Imports System.Collections

<Serializable()> _
Public Class UserRoleCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As UserRole
        Get
            Return CType(List(index),UserRole)
        End Get
    End Property

    Public Sub Add(ByVal item As UserRole)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As UserRole)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As UserRole()
        ' An upper bound of Count-1 gives an empty array when Count is 0.
        Dim items((Count-1)) As UserRole
        Dim i As Integer
        For i=0 To Count-1
            items(i) = Me.Item(i)
        Next
        Return items
    End Function

    Public Sub AddArray(ByVal objects() As UserRole)
        ' Adds straight to InnerList, so unlike Add and Insert it skips CollectionBase's
        ' OnValidate and OnInsert hooks.
        InnerList.AddRange(objects)
    End Sub

End Class
