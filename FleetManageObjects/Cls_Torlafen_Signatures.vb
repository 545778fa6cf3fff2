' Holds one Torlafen_Signatures row, with an ID, a title, a text and a flag, and lists such rows
' in a typed collection. Item and Value walk the four columns by a shared index from 0 to Length -
' 1: Item gives the names and Value gives the converted values as text. SQL_Script selects the
' same four columns in that order, so a reader can fill a record column by column.
Imports Fleet_Manage.Interfaces

''' <summary>
''' Record for one Torlafen_Signatures row. Each getter catches a failed conversion and returns
''' Nothing, and the raw value stays stored.
''' </summary>
<Serializable()> _
Public Class Torlafen_Signatures
    Implements ITorlafen_Signatures

    Private _S_ID As Object
    Private _S_Title As Object
    Private _S_Text As Object
    Private _S_Def As Object

    Public Length As Integer = 4
    Public Table_Name As String = "Torlafen_Signatures"

    ''' <summary>
    ''' Has no SELECT keyword, so a caller adds it in front; the spaces at each end keep the pieces
    ''' apart.
    ''' </summary>
    Public Shared SQL_Script As String = " S_ID, S_Title, S_Text, S_Def from Torlafen_Signatures "
    Public Function Item(ByVal i As Integer) As String
        Dim RetItem(3, 1) As String

        RetItem(0, 1) = "S_ID"
        RetItem(1, 1) = "S_Title"
        RetItem(2, 1) = "S_Text"
        RetItem(3, 1) = "S_Def"
        Return RetItem(i, 1)
    End Function

    ''' <summary>
    ''' Index 3 gives the flag as "True" or "False", because CBool runs in the getter before the
    ''' text conversion; an index past 3 throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String
        Dim RetItem(3, 1) As String

        RetItem(0, 1) = S_ID
        RetItem(1, 1) = S_Title
        RetItem(2, 1) = S_Text
        RetItem(3, 1) = S_Def
        Return RetItem(i, 1)
    End Function
    Property S_ID() As Object Implements ITorlafen_Signatures.S_ID
        Get
            If _S_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CLng(_S_ID)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _S_ID = Value
        End Set
    End Property

    Property S_Title() As Object Implements ITorlafen_Signatures.S_Title
        Get
            If _S_Title Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CStr(_S_Title)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _S_Title = Value
        End Set
    End Property
    Property S_Text() As Object Implements ITorlafen_Signatures.S_Text
        Get
            If _S_Text Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CStr(_S_Text)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _S_Text = Value
        End Set
    End Property
    ''' <summary>
    ''' CBool maps 0 to False and any other number to True, and also accepts "True" or "False" as
    ''' text; other text such as "yes" raises the cast error caught below.
    ''' </summary>
    Property S_Def() As Object Implements ITorlafen_Signatures.S_Def
        Get
            If _S_Def Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CBool(_S_Def)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _S_Def = Value
        End Set
    End Property

    ''' <summary>
    ''' Leaves all four fields as Nothing, so every getter returns Nothing until a value is set.
    ''' </summary>
    Public Sub New()
        S_ID = Nothing
        S_Title = Nothing
        S_Text = Nothing
        S_Def = Nothing

    End Sub
End Class

''' <summary>
''' Holds a list of Torlafen_Signatures items
''' </summary>
<Serializable()> _
Public Class Torlafen_SignaturesCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Casts the stored object back to Torlafen_Signatures; an index outside 0 to Count - 1 throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Torlafen_Signatures
        Get
            Return CType(List.Item(index), Torlafen_Signatures)
        End Get
    End Property

    ''' <summary>
    ''' Add an Torlafen_Signatures item to the List
    ''' </summary>
    ''' <param name="item"></param>
    Public Sub Add(ByVal item As Torlafen_Signatures)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' Insert an Torlafen_Signatures item into the List
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    Public Sub Insert(ByVal index As Integer, ByVal item As Torlafen_Signatures)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' With no items, Count - 1 is -1 and the result is a zero-length array; items keep their list
    ''' order.
    ''' </summary>
    Public Function ToArray() As Torlafen_Signatures()
        Dim Arr(Me.Count - 1) As Torlafen_Signatures
        Dim i As Integer

        For i = 0 To Me.Count - 1
            Arr(i) = Me(i)
        Next
        Return Arr
    End Function

End Class
