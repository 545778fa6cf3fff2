''' <summary>
''' Typed CollectionBase list of Kteo rows; Add and Insert route through List, which rejects
''' Nothing, and ToArray copies the items in order, giving an empty array when Count is 0.
''' </summary>
<Serializable()>
Public Class KteoCollection
Inherits CollectionBase

Default Public ReadOnly Property Item(ByVal index As Integer) As Kteo
	Get
		Return CType(List.Item(index), Kteo)
	End Get
End Property

Public Sub Add(ByVal item As Kteo)
	List.Add(item)
End Sub

Public Sub Insert(ByVal index As Integer, ByVal item As Kteo)
	List.Insert(index, item)
End Sub

Public Function ToArray() As Kteo()
	Dim arr(Me.Count - 1) As Kteo

	Dim i As Integer
	For i = 0 To Me.Count - 1
		arr(i) = Me.Item(i)
	Next

	Return arr
End Function

End Class
