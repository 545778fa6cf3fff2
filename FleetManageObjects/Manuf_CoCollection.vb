''' <summary>
''' A typed Manuf_Co list on CollectionBase; Item casts each stored object back to Manuf_Co.
''' </summary>
<Serializable()>
Public Class Manuf_CoCollection
Inherits CollectionBase

Default Public ReadOnly Property Item(ByVal index As Integer) As Manuf_Co
	Get
		Return CType(List.Item(index), Manuf_Co)
	End Get
End Property

Public Sub Add(ByVal item As Manuf_Co)
	List.Add(item)
End Sub

Public Sub Insert(ByVal index As Integer, ByVal item As Manuf_Co)
	List.Insert(index, item)
End Sub

Public Function ToArray() As Manuf_Co()
	' With Count 0 the upper bound is -1, giving an empty array.
	Dim arr(Me.Count - 1) As Manuf_Co

	Dim i As Integer
	For i = 0 To Me.Count - 1
		arr(i) = Me.Item(i)
	Next

	Return arr
End Function

End Class
