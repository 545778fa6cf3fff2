''' <summary>
''' Typed CollectionBase list of Insur_Co rows; Add and Insert go through List, so CollectionBase
''' rejects Nothing, and ToArray copies the items in index order.
''' </summary>
<Serializable()>
Public Class Insur_CoCollection
Inherits CollectionBase

Default Public ReadOnly Property Item(ByVal index As Integer) As Insur_Co
	Get
		Return CType(List.Item(index), Insur_Co)
	End Get
End Property

Public Sub Add(ByVal item As Insur_Co)
	List.Add(item)
End Sub

Public Sub Insert(ByVal index As Integer, ByVal item As Insur_Co)
	List.Insert(index, item)
End Sub

Public Function ToArray() As Insur_Co()
	' With Count 0 the upper bound is -1, which gives an empty array.
	Dim arr(Me.Count - 1) As Insur_Co

	Dim i As Integer
	For i = 0 To Me.Count - 1
		arr(i) = Me.Item(i)
	Next

	Return arr
End Function

End Class
