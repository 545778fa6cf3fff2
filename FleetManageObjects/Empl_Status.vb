' Holds one employment status row as an ID and a description. Both can be read by name through
' IEmpl_Status or by position through Item and Value. Getters convert on read and return Nothing
' for null or unconvertible values. Empl_StatusCollection keeps these records in a typed list that
' can be copied to an array.
Imports Fleet_Manage.Interfaces
<Serializable()> Public Class Empl_Status : Implements IEmpl_Status

#Region "IBo_Item"
    ' Property Declarations for Empl_Status
    Public Length As Integer = 2
    Public Table_Name As String = "Empl_Status"
    ''' <summary>
    ''' Column list and from clause without a SELECT keyword; the column order matches positions 0
    ''' and 1 of Item and Value.
    ''' </summary>
    Public Shared SQL_Script As String = " Empl_Status_ID, Empl_Status_Descr from Empl_Status "
    ''' <summary>
    ''' The array has three rows but only 0 and 1 are filled, so Item(2) returns Nothing instead of
    ''' throwing, and 3 or more raises IndexOutOfRangeException. Value behaves the same way.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String

        Dim Arr(2, 1) As String
        Arr(0, 1) = "Empl_Status_ID"
        Arr(1, 1) = "Empl_Status_Descr"

        Return Arr(i, 1)
    End Function
    Public Function Value(ByVal i As Integer) As String

        Dim Arr(2, 1) As String
        Arr(0, 1) = Me.Empl_Status_ID
        Arr(1, 1) = Me.Empl_Status_Descr

        Return Arr(i, 1)
    End Function
#End Region

    Private _Empl_Status_ID As Object
    Private _Empl_Status_Descr As Object

    ''' <summary>
    ''' Converts with CLng and no IsNumeric check, so a non-numeric or DBNull value throws inside
    ''' the Try and comes back as Nothing.
    ''' </summary>
    Public Property Empl_Status_ID() As Object Implements IEmpl_Status.Empl_Status_ID
        Get
            If _Empl_Status_ID Is Nothing Then Return Nothing
            Try
                Return CLng(_Empl_Status_ID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Empl_Status_ID = Value
        End Set
    End Property
    Public Property Empl_Status_Descr() As Object Implements IEmpl_Status.Empl_Status_Descr
        Get
            If _Empl_Status_Descr Is Nothing Then Return Nothing
            Try
                Return CStr(_Empl_Status_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Empl_Status_Descr = Value
        End Set
    End Property

    Public Sub New()

        Me.Empl_Status_ID = Nothing
        Me.Empl_Status_Descr = Nothing

    End Sub


End Class

<Serializable()> Public Class Empl_StatusCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Empl_Status
        Get
            Return CType(Me.List(index), Empl_Status)
        End Get
    End Property

    Public Sub Add(ByVal item As Empl_Status)
        Me.List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Empl_Status)
        Me.List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' With no items the upper bound is -1, giving an empty array and skipping the loop.
    ''' </summary>
    Public Function ToArray() As Empl_Status()
        Dim arr(Me.Count - 1) As Empl_Status
        Dim i As Integer
        For i = 0 To Me.Count - 1
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
