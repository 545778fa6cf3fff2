' Holds one Dr_LicenceCateg row as a two-column record, an ID and a description, plus a typed list
' of such records. As with Department, getters catch conversion errors and return Nothing, and
' there are no _IsNull properties, so Nothing is the only signal for a missing or unreadable
' value.
Imports Fleet_Manage.Interfaces

<System.Serializable()> _
Public Class Dr_LicenceCateg
    Implements Fleet_Manage.Interfaces.IDr_LicenceCateg
    Private _Dr_LCateg_ID As Object
    Private _Dr_LCateg_Descr As Object
    ''' <summary>
    ''' Length matches the two indexes that Item and Value accept, 0 and 1.
    ''' </summary>
    Public Length As Integer = 2
    Public Table_Name As String = "Dr_LicenceCateg"

    ''' <summary>
    ''' The string begins and ends with a space, so a caller can write "SELECT" &amp; SQL_Script
    ''' &amp; "ORDER BY Dr_LCateg_Descr" with no extra spacing.
    ''' </summary>
    Public Shared SQL_Script As String = " Dr_LCateg_ID," & _
                                         " Dr_LCateg_Descr" & _
                                         " from Dr_LicenceCateg "


    Public Function Item(ByVal i As Integer) As String
        Dim Array(1, 1) As String
        Array(0, 1) = "Dr_LCateg_ID"
        Array(1, 1) = "Dr_LCateg_Descr"
        Item = Array(i, 1)
    End Function
    Public Function Value(i As Integer) As String
        Dim Array(1, 1) As String
        Array(0, 1) = Dr_LCateg_ID
        Array(1, 1) = Dr_LCateg_Descr
        Value = Array(i, 1)
    End Function
    Public Property Dr_LCateg_ID() As Object Implements Fleet_Manage.Interfaces.IDr_LicenceCateg.Dr_LCateg_ID
        Get
            Try
                If _Dr_LCateg_ID Is Nothing Then
                    Return Nothing
                Else
                    ' VB conversion rules apply, so "7" gives 7L and a Double 7.5 rounds to even,
                    ' giving 8. Text such as "B1" fails and is turned into Nothing by the Catch
                    ' below.
                    Return CType(_Dr_LCateg_ID, Long)
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_LCateg_ID = Value
        End Set
    End Property

    Public Property Dr_LCateg_Descr() As Object Implements Fleet_Manage.Interfaces.IDr_LicenceCateg.Dr_LCateg_Descr
        Get
            Try
                If _Dr_LCateg_Descr Is Nothing Then
                    Return Nothing
                Else
                    Return CType(_Dr_LCateg_Descr, String)
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_LCateg_Descr = Value
        End Set
    End Property


    Public Sub New()
        Me.Dr_LCateg_ID = Nothing
        Me.Dr_LCateg_Descr = Nothing
    End Sub

End Class

<System.Serializable()> _
Public Class Dr_LicenceCategCollection
    Inherits System.Collections.CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Dr_LicenceCateg
        Get
            ' The stored object is cast back from the untyped list; an index outside 0 to Count -
            ' 1 throws ArgumentOutOfRangeException.
            Return CType(List(index), Dr_LicenceCateg)
        End Get
    End Property

    Public Sub Add(ByVal item As Dr_LicenceCateg)
        ' Add goes through List, so the default CollectionBase validation rejects Nothing with
        ' ArgumentNullException.
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Dr_LicenceCateg)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Dr_LicenceCateg()
        Dim array(Count - 1) As Dr_LicenceCateg
        Dim i As Integer
        For i = 0 To Count - 1
            array(i) = Me.Item(i)
        Next i
        Return array
    End Function

End Class
