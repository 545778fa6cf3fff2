' Holds one role row in loosely typed fields, read through converting getters that return Nothing
' while a field is unset. Item and Value pair three column names with their current values by
' index, and Length gives that count. AppName, filled from the join in SelectStatement, stays
' outside that name/value list.
Imports Fleet_Manage.Interfaces

<Serializable()> _
Public Class Role
    Implements IRole
#Region " Fields "
    ''' <summary>
    ''' Joins Torlafen_App on AppID to fill AppName. A role whose AppID has no match in
    ''' Torlafen_App is dropped by the INNER JOIN.
    ''' </summary>
    Public Shared SelectStatement As String = "T1.RoleID, T1.RoleDescr, T1.AppID, T2.AppName FROM Torlafen_Role T1 INNER JOIN Torlafen_App T2 ON T1.AppID=T2.AppID"
    ''' <summary>
    ''' Accepts indices 0 to 2 only; any other index throws IndexOutOfRangeException. AppName has no
    ''' index, so code walking Item and Value up to Length never sees it.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements [Interfaces].IObject.Item
        Dim SearchArray(2, 1) As String
        SearchArray(0, 1) = "RoleID"
        SearchArray(1, 1) = "RoleDescr"
        SearchArray(2, 1) = "AppID"

        Return SearchArray(i, 1)
    End Function

    ''' <summary>
    ''' Assigns the Object getters straight into String slots, so an Int32 RoleID of 7 becomes "7"
    ''' and an unset one stays Nothing. Every getter runs on each call, so a stored value that fails
    ''' its conversion throws whichever index is asked for.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements [Interfaces].IObject.Value
        Dim ValueArray(2, 1) As String
        ValueArray(0, 1) = Me.RoleID
        ValueArray(1, 1) = Me.RoleDescr
        ValueArray(2, 1) = Me.AppID
        Return ValueArray(i, 1)
    End Function
    Public Length As Integer = 3
    Public Table_Name As String = "Role"
#End Region

#Region " Methods "
#End Region

#Region " Properties "
    ''' <summary>
    ''' True only when the field is Nothing; DBNull.Value counts as set and then fails the Int32
    ''' conversion in RoleID.
    ''' </summary>
    Public ReadOnly Property RoleID_IsNull() As Boolean Implements [Interfaces].IRole.RoleID_IsNull
        Get
            Return _RoleID Is Nothing
        End Get
    End Property
    ''' <summary>
    ''' The setter accepts any object, and conversion to Int32 happens on each read, so a stored "7"
    ''' is read as 7.
    ''' </summary>
    Public Property RoleID() As Object Implements [Interfaces].IRole.RoleID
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
    Private _RoleID As Object
    Public ReadOnly Property RoleDescr_IsNull() As Boolean Implements [Interfaces].IRole.RoleDescr_IsNull
        Get
            Return _RoleDescr Is Nothing
        End Get
    End Property
    Public Property RoleDescr() As Object Implements [Interfaces].IRole.RoleDescr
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
    Private _RoleDescr As Object
    Public ReadOnly Property AppID_IsNull() As Boolean Implements [Interfaces].IRole.AppID_IsNull
        Get
            Return _AppID Is Nothing
        End Get
    End Property
    Public Property AppID() As Object Implements [Interfaces].IRole.AppID
        Get
            If Me.AppID_IsNull Then
                Return Nothing
            Else
                Return CType(_AppID, System.Int32)
            End If
        End Get
        Set(ByVal Value As Object)
            _AppID = Value
        End Set
    End Property
    Private _AppID As Object
    Public ReadOnly Property AppName_IsNull() As Boolean Implements [Interfaces].IRole.AppName_IsNull
        Get
            Return _AppName Is Nothing
        End Get
    End Property
    Public Property AppName() As Object Implements [Interfaces].IRole.AppName
        Get
            If Me.AppName_IsNull Then
                Return Nothing
            Else
                Return CType(_AppName, System.String)
            End If
        End Get
        Set(ByVal Value As Object)
            _AppName = Value
        End Set
    End Property
    Private _AppName As Object


#End Region


#Region " Constructors "
    ''' <summary>
    ''' Leaves every *_IsNull property True until a setter is called.
    ''' </summary>
    Public Sub New()
        Me.RoleID = Nothing
        Me.RoleDescr = Nothing
        Me.AppID = Nothing
        Me.AppName = Nothing


    End Sub
#End Region
End Class
