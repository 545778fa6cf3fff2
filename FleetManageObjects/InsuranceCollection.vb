''' <summary>
''' Typed CollectionBase list of Insurance rows; Add and Insert go through List, so CollectionBase
''' rejects Nothing and Insert needs an index from 0 to Count.
''' </summary>
<Serializable()>
Public Class InsuranceCollection
Inherits CollectionBase

Default Public ReadOnly Property Item(ByVal index As Integer) As Insurance
	Get
		Return CType(List.Item(index), Insurance)
	End Get
End Property

Public Sub Add(ByVal item As Insurance)
	List.Add(item)
End Sub

Public Sub Insert(ByVal index As Integer, ByVal item As Insurance)
	List.Insert(index, item)
End Sub

Public Function ToArray() As Insurance()
	' With Count 0 the upper bound is -1, which gives an empty array.
	Dim arr(Me.Count - 1) As Insurance

	Dim i As Integer
	For i = 0 To Me.Count - 1
		arr(i) = Me.Item(i)
	Next

	Return arr
End Function

End Class
