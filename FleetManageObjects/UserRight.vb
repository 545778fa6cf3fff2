' Holds one role-to-action grant together with the role and action descriptions and each side's
' app ID, matching the columns of the joined SelectStatement. Item and Value expose only the key
' pair, RoleID and ActionID, by index, with a Length of two, so the descriptive fields stay
' outside that name/value list. Each property stores any object and converts it only when read,
' returning Nothing while unset.
Imports Fleet_Manage.Interfaces

<Serializable()> _
Public Class UserRight
    Implements IUserRight

#Region " Fields "
    ''' <summary>
    ''' The parenthesised joins take RoleDescr and RoleAppID from Torlafen_Role, and ActionDescr
    ''' and ActionAppID from Torlafen_Action. The AS aliases keep the two AppID columns apart. A
    ''' grant whose role or action has no matching row is dropped by the INNER JOINs.
    ''' </summary>
    Public Shared SelectStatement As String = "T1.RoleID, T1.ActionID, T2.RoleDescr, T2.AppID AS RoleAppID, T3.ActionDescr, T3.AppID AS ActionAppID FROM (Torlafen_UserRight T1 INNER JOIN Torlafen_Role T2 ON T1.RoleID=T2.RoleID) INNER JOIN Torlafen_Action T3 ON T1.ActionID=T3.ActionID"
    ''' <summary>
    ''' Accepts indices 0 and 1 only; any other index throws IndexOutOfRangeException. The join
    ''' columns RoleDescr, RoleAppID, ActionDescr and ActionAppID have no index.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements [Interfaces].IObject.Item
        Dim SearchArray(1, 1) As String
        SearchArray(0, 1) = "RoleID"
        SearchArray(1, 1) = "ActionID"

        Return SearchArray(i, 1)
    End Function

    ''' <summary>
    ''' Reads both getters on each call. A RoleID of 4 and an ActionID of 9 give "4" and "9", and an
    ''' unset key gives Nothing. A value that fails its conversion throws for either index.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements [Interfaces].IObject.Value
        Dim ValueArray(1, 1) As String
        ValueArray(0, 1) = CType(Me.RoleID, String)
        ValueArray(1, 1) = CType(Me.ActionID, String)

        Return ValueArray(i, 1)

    End Function
    Public Length As Integer = 2
    Public Table_Name As String = "UserRight"
#End Region

#Region " Methods "
#End Region

#Region " Properties "
    ''' <summary>
    ''' Converted to Int32 on read. DBNull.Value counts as set by RoleID_IsNull and then throws
    ''' InvalidCastException here.
    ''' </summary>
    Public Property RoleID() As Object Implements [Interfaces].IUserRight.RoleID
        Get
            If Me.RoleID_IsNull Then
                Return Nothing
            Else
                Return CType(_RoleID, System.Int32)
            End If
        End Get
        Set(ByVal Value As Object)
            _RoleID = Value
        End Set
    End Property
    Public ReadOnly Property RoleID_IsNull() As Boolean Implements [Interfaces].IUserRight.RoleID_IsNull
        Get
            Return _RoleID Is Nothing
        End Get
    End Property
    Private _RoleID As Object

    ''' <summary>
    ''' Converted to Int64, unlike the Int32 RoleID, so this getter returns a boxed Long while
    ''' RoleID returns a boxed Integer. Code that unboxes or compares the two must allow for that
    ''' difference.
    ''' </summary>
    Public Property ActionID() As Object Implements [Interfaces].IUserRight.ActionID
        Get
            If Me.ActionID_IsNull Then
                Return Nothing
            Else
                Return CType(_ActionID, System.Int64)
            End If
        End Get
        Set(ByVal Value As Object)
            _ActionID = Value
        End Set
    End Property
    Public ReadOnly Property ActionID_IsNull() As Boolean Implements [Interfaces].IUserRight.ActionID_IsNull
        Get
            Return _ActionID Is Nothing
        End Get
    End Property
    Private _ActionID As Object

    Public Property ActionDescr() As Object Implements [Interfaces].IUserRight.ActionDescr
        Get
            If Me.ActionDescr_IsNull Then
                Return Nothing
            Else
                Return CType(_ActionDescr, System.String)
            End If
        End Get
        Set(ByVal Value As Object)
            _ActionDescr = Value
        End Set
    End Property
    Public ReadOnly Property ActionDescr_IsNull() As Boolean Implements [Interfaces].IUserRight.ActionDescr_IsNull
        Get
            Return _ActionDescr Is Nothing
        End Get
    End Property
    Private _ActionDescr As Object

    Public Property RoleDescr() As Object Implements [Interfaces].IUserRight.RoleDescr
        Get
            If Me.RoleDescr_IsNull Then
                Return Nothing
            Else
                Return CType(_RoleDescr, System.String)
            End If
        End Get
        Set(ByVal Value As Object)
            _RoleDescr = Value
        End Set
    End Property
    Public ReadOnly Property RoleDescr_IsNull() As Boolean Implements [Interfaces].IUserRight.RoleDescr_IsNull
        Get
            Return _RoleDescr Is Nothing
        End Get
    End Property
    Private _RoleDescr As Object

    ''' <summary>
    ''' Holds the AppID of the action row, taken from the ActionAppID alias. It may differ from
    ''' RoleAppID, because the joins match only on RoleID and ActionID.
    ''' </summary>
    Public Property ActionAppID() As Object Implements [Interfaces].IUserRight.ActionAppID
        Get
            If Me.ActionAppID_IsNull Then
                Return Nothing
            Else
                Return CType(_ActionAppID, System.Int32)
            End If
        End Get
        Set(ByVal Value As Object)
            _ActionAppID = Value
        End Set
    End Property
    Public ReadOnly Property ActionAppID_IsNull() As Boolean Implements [Interfaces].IUserRight.ActionAppID_IsNull
        Get
            Return _ActionAppID Is Nothing
        End Get
    End Property
    Private _ActionAppID As Object

    ''' <summary>
    ''' Converted to Int32 like ActionAppID; it reads as Nothing while unset.
    ''' </summary>
    Public Property RoleAppID() As Object Implements [Interfaces].IUserRight.RoleAppID
        Get
            If Me.RoleAppID_IsNull Then
                Return Nothing
            Else
                Return CType(_RoleAppID, System.Int32)
            End If
        End Get
        Set(ByVal Value As Object)
            _RoleAppID = Value
        End Set
    End Property
    Public ReadOnly Property RoleAppID_IsNull() As Boolean Implements [Interfaces].IUserRight.RoleAppID_IsNull
        Get
            Return _RoleAppID Is Nothing
        End Get
    End Property
    Private _RoleAppID As Object

#End Region


#Region " Constructors "
    ''' <summary>
    ''' Leaves every *_IsNull property True until a setter runs.
    ''' </summary>
    Public Sub New()
        Me.RoleID = Nothing
        Me.ActionID = Nothing
        Me.ActionAppID = Nothing
        Me.RoleAppID = Nothing
        Me.ActionDescr = Nothing
        Me.RoleDescr = Nothing

    End Sub
#End Region
End Class
