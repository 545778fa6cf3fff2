''' <summary>
''' Holds one Manuf_Co row as untyped values that are converted to Long and String only when read,
''' with Nothing returned for a missing or unconvertible value. Item and Value expose the two
''' columns at matching positions, 0 for the ID and 1 for the description, in the order SQL_Script
''' lists them after the omitted SELECT keyword. Length is 2 to match.
''' </summary>
<Serializable()> _
Public Class Manuf_Co
   Implements Fleet_Manage.Interfaces.IManuf_Co

' Private fields of the class

#Region " Fields "
Private _Manuf_Co_ID As Object
Private _Manuf_Co_Descr As Object
#End Region

' Public fields of the class
Public Length As Integer
Public Table_Name As String

#Region " strings "
Public Shared SQL_Script As String = " Manuf_Co_ID, Manuf_Co_Descr from Manuf_Co "
#End Region

Public Function Item(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IManuf_Co.Item
	Dim c(1, 1) As String
	c(0, 1) = "Manuf_Co_ID"
	c(1, 1) = "Manuf_Co_Descr"
	Return c(i, 1)
End Function

Public Function Value(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IManuf_Co.Value
	Dim c(1, 1) As String
	c(0, 1) = Manuf_Co_ID
	c(1, 1) = Manuf_Co_Descr
	Return c(i, 1)
End Function

#Region "Properties"

Public Property Manuf_Co_ID() As Object Implements Fleet_Manage.Interfaces.IManuf_Co.Manuf_Co_ID
	Get
		If _Manuf_Co_ID Is Nothing Then
			Return Nothing
		Else
			Try
				' IsNumeric keeps DBNull and text away from the cast, so they read as Nothing
				' without an exception; a fractional value rounds to even, so 4.5 reads as 4.
				If IsNumeric(_Manuf_Co_ID) Then
					Return CType(_Manuf_Co_ID, Long)
				Else
					Return Nothing
				End If
			Catch ex As Exception
				Return Nothing
			End Try
		End If
	End Get
	Set(ByVal Value As Object)
		_Manuf_Co_ID = Value
	End Set
End Property

Public Property Manuf_Co_Descr() As Object Implements Fleet_Manage.Interfaces.IManuf_Co.Manuf_Co_Descr
	Get
		If _Manuf_Co_Descr Is Nothing Then
			Return Nothing
		Else
			Try
				Return CType(_Manuf_Co_Descr, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End If
	End Get
	Set(ByVal Value As Object)
		_Manuf_Co_Descr = Value
	End Set
End Property

#End Region

Public Sub New()

	Length = 2
	Table_Name = "Manuf_Co"

	' assign null to system variables
	Manuf_Co_ID = Nothing
	Manuf_Co_Descr = Nothing

End Sub

End Class
