' Holds one user-to-role assignment row, along with the role description, application and user
' name that the shared join query adds. Each column is kept as an untyped Object and is converted
' to Long or String only when its property is read. A field holding Nothing reads back as Nothing,
' and its matching _IsNull property reports true. Item and Value pair up by index to expose the
' two key columns, UserID and RoleID.
Imports System

<Serializable()> _
Public Class UserRole
    Implements Fleet_Manage.Interfaces.IUserRole
    ''' <summary>
    ''' Backing fields keep whatever the setters receive, and conversion happens only in the
    ''' getters.
    ''' </summary>
    Private _UserID As Object
    Private _RoleID As Object
    Private _AppName As Object
    Private _UserFullName As Object
    Private _RoleDescr As Object
    Private _AppID As Object
    ''' <summary>
    ''' Number of key columns that Item and Value expose, so the valid indexes are 0 to Length-1.
    ''' </summary>
    Public Length As Integer = 2
    Public Table_Name As String = "UserRole"
    ''' <summary>
    ''' Column list and FROM clause without the SELECT keyword. Its inner joins drop any assignment
    ''' that lacks a matching role, application or user.
    ''' </summary>
    Public Shared SelectStatement As String = "T1.UserID, T1.RoleID, T2.RoleDescr, T2.AppID, T3.AppName, T4.UserFullName FROM ((Torlafen_UserRole T1 INNER JOIN Torlafen_Role T2 ON T1.RoleID=T2.RoleID) INNER JOIN Torlafen_App T3 ON T2.AppID=T3.AppID) INNER JOIN Torlafen_User T4 ON T1.UserID=T4.UserID"
    ''' <summary>
    ''' Only column 1 of the 2 by 2 array is filled, so index 0 gives UserID and index 1 gives
    ''' RoleID. Any other index throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String
        Dim item_out(1,1) As String
        item_out(0,1)="UserID"
        item_out(1,1)="RoleID"
        Return item_out(i,1)
    End Function

    ''' <summary>
    ''' Uses the same index order as Item, so Item(i) names the column whose text Value(i) returns.
    ''' For example, a UserID of 42 gives "42" at index 0.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String
        Dim value_out(1,1) As String
        value_out(0,1)=CStr(UserID)
        value_out(1,1)=CStr(RoleID)
        Return value_out(i,1)
    End Function

    Public ReadOnly Property UserID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IUserRole.UserID_IsNull
        Get
            ' Only Nothing counts as null, so any other stored value, including DBNull.Value, goes
            ' on to the getter's conversion.
            Return (_UserID Is Nothing)
        End Get
    End Property

    Public Property UserID() As Object Implements Fleet_Manage.Interfaces.IUserRole.UserID
        Get
            If UserID_IsNull Then
                Return Nothing
            Else
                ' CLng runs on every read, so a stored "42" comes back as the Long 42. A value
                ' that cannot convert throws here, not in the setter.
                Return CLng(_UserID)
            End If
        End Get
        Set(ByVal Value As Object)
            _UserID = Value
        End Set
    End Property

    Public ReadOnly Property RoleID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IUserRole.RoleID_IsNull
        Get
            Return (_RoleID Is Nothing)
        End Get
    End Property

    Public Property RoleID() As Object Implements Fleet_Manage.Interfaces.IUserRole.RoleID
        Get
            If RoleID_IsNull Then
                Return Nothing
            Else
                Return CLng(_RoleID)
            End If
        End Get
        Set(ByVal Value As Object)
            _RoleID = Value
        End Set
    End Property

    Public ReadOnly Property RoleDescr_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IUserRole.RoleDescr_IsNull
        Get
            Return (_RoleDescr Is Nothing)
        End Get
    End Property

    Public Property RoleDescr() As Object Implements Fleet_Manage.Interfaces.IUserRole.RoleDescr
        Get
            If RoleDescr_IsNull Then
                Return Nothing
            Else
                Return CType(_RoleDescr,String)
            End If
        End Get
        Set(ByVal Value As Object)
            _RoleDescr = Value
        End Set
    End Property

    Public ReadOnly Property AppID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IUserRole.AppID_IsNull
        Get
            Return (_AppID Is Nothing)
        End Get
    End Property

    Public Property AppID() As Object Implements Fleet_Manage.Interfaces.IUserRole.AppID
        Get
            If AppID_IsNull Then
                Return Nothing
            Else
                Return CLng(_AppID)
            End If
        End Get
        Set(ByVal Value As Object)
            _AppID = Value
        End Set
    End Property

    Public ReadOnly Property UserFullName_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IUserRole.UserFullName_IsNull
        Get
            Return (_UserFullName Is Nothing)
        End Get
    End Property

    Public Property UserFullName() As Object Implements Fleet_Manage.Interfaces.IUserRole.UserFullName
        Get
            If UserFullName_IsNull Then
                Return Nothing
            Else
                Return CType(_UserFullName,String)
            End If
        End Get
        Set(ByVal Value As Object)
            _UserFullName = Value
        End Set
    End Property

    Public ReadOnly Property AppName_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IUserRole.AppName_IsNull
        Get
            Return (_AppName Is Nothing)
        End Get
    End Property

    Public Property AppName() As Object Implements Fleet_Manage.Interfaces.IUserRole.AppName
        Get
            If AppName_IsNull Then
                Return Nothing
            Else
                Return CType(_AppName,String)
            End If
        End Get
        Set(ByVal Value As Object)
            _AppName = Value
        End Set
    End Property

    Public Sub New()
        ' The fields already start as Nothing, so every _IsNull property stays true until a value
        ' is set.
        UserID = Nothing
        RoleID = Nothing
        RoleDescr = Nothing
        AppID = Nothing
        AppName = Nothing
        UserFullName = Nothing
    End Sub

End Class
