' Holds one route row as an ID and a description, exposed by index as name/value pairs through
' Item and Value, with a Length of two. The getters convert on read and swallow any conversion
' failure, returning Nothing instead of throwing.
Imports Fleet_Manage.Interfaces

<Serializable()> _
Public Class Route
    Implements IRoute
#Region " Fields "

    ''' <summary>
    ''' Starts at the column list with no SELECT keyword, so whatever is placed before it must
    ''' supply one.
    ''' </summary>
    Public Shared SQL_Script As String = " Route_ID, Route_Descr from Route "
    Public Function Item(ByVal i As Integer) As String Implements [Interfaces].IObject.Item
        Dim SearchArray(1, 1) As String
        SearchArray(0, 1) = "Route_ID"
        SearchArray(1, 1) = "Route_Descr"
        Return SearchArray(i, 1)
    End Function
    ''' <summary>
    ''' Route_ID comes back as Int64 or Nothing and is converted to text here, so 42 becomes "42".
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements [Interfaces].IObject.Value
        Dim ValueArray(1, 1) As String
        ValueArray(0, 1) = Me.Route_ID
        ValueArray(1, 1) = Me.Route_Descr
        Return ValueArray(i, 1)
    End Function
    Public Length As Integer = 2
    Public Table_Name As String = "Route"
#End Region

#Region " Methods "
#End Region

#Region " Properties "
    ''' <summary>
    ''' Returns Nothing both when unset and when conversion to Int64 fails. A stored "42" reads as
    ''' 42 and "abc" reads as Nothing, so callers cannot tell a bad value from a missing one.
    ''' </summary>
    Public Property Route_ID() As Object Implements [Interfaces].IRoute.Route_ID
        Get
            Dim my_route_id As Object
            If _Route_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    my_route_id = CType(_Route_ID, System.Int64)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_route_id
            End If
        End Get
        Set(ByVal Value As Object)
            _Route_ID = Value
        End Set
    End Property
    Private _Route_ID As Object
    Public Property Route_Descr() As Object Implements [Interfaces].IRoute.Route_Descr
        Get
            Dim my_route_Descr As Object
            If _Route_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    my_route_Descr = CType(_Route_Descr, System.String)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_route_Descr
            End If
        End Get
        Set(ByVal Value As Object)
            _Route_Descr = Value
        End Set
    End Property
    Private _Route_Descr As Object
#End Region


#Region " Constructors "
    Public Sub New()
        Me.Route_ID = Nothing
        Me.Route_Descr = Nothing

    End Sub
#End Region
End Class
