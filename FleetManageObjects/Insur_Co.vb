''' <summary>
''' Holds one row of the Insur_Co table as untyped values that are converted to Long and String only
''' when read, so a database null or a bad value comes back as Nothing instead of throwing. Item and
''' Value index the same two columns, 0 for the ID and 1 for the description, and SQL_Script names
''' them in that order. Length gives the count, so Item(i) and Value(i) can be paired for i from 0
''' to Length - 1.
''' </summary>
<Serializable()> _
Public Class Insur_Co
   Implements Fleet_Manage.Interfaces.IInsur_Co
' Private fields of the class

#Region " Fields "
Private _Insur_Co_ID As Object
Private _Insur_Co_Descr As Object
#End Region

' Public fields of the class
Public Length As Integer
Public Table_Name As String

#Region " strings "
Public Shared SQL_Script As String = " Insur_Co_ID, Insur_Co_Descr from Insur_Co "
#End Region

Public Function Item(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IInsur_Co.Item
	Dim c(1, 1) As String
	c(0, 1) = "Insur_Co_ID"
	c(1, 1) = "Insur_Co_Descr"
	Return c(i, 1)
End Function

Public Function Value(ByVal i As Integer) As String Implements Fleet_Manage.Interfaces.IInsur_Co.Value
	Dim c(1, 1) As String
	c(0, 1) = Insur_Co_ID
	c(1, 1) = Insur_Co_Descr
	Return c(i, 1)
End Function

#Region "Properties"

Public Property Insur_Co_ID() As Object Implements Fleet_Manage.Interfaces.IInsur_Co.Insur_Co_ID
	Get
		If _Insur_Co_ID Is Nothing Then
			Return Nothing
		Else
			Try
				' DBNull or a non-numeric string makes this cast throw, and the catch returns
				' Nothing instead.
				Return CType(_Insur_Co_ID, Long)
			Catch ex As Exception
				Return Nothing
			End Try
		End If
	End Get
	Set(ByVal Value As Object)
		_Insur_Co_ID = Value
	End Set
End Property

Public Property Insur_Co_Descr() As Object Implements Fleet_Manage.Interfaces.IInsur_Co.Insur_Co_Descr
	Get
		If _Insur_Co_Descr Is Nothing Then
			Return Nothing
		Else
			Try
				Return CType(_Insur_Co_Descr, String)
			Catch ex As Exception
				Return Nothing
			End Try
		End If
	End Get
	Set(ByVal Value As Object)
		_Insur_Co_Descr = Value
	End Set
End Property

#End Region

Public Sub New()

	Length = 2
	Table_Name = "Insur_Co"

	' assign null to system variables
	Insur_Co_ID = Nothing
	Insur_Co_Descr = Nothing

End Sub

End Class
