' Holds one Torlafen_User row as a record object with six untyped column properties, plus a typed
' list of such records. Each getter returns Nothing while its field is Nothing and otherwise
' converts the stored value to the column's type, so a value that cannot convert fails when read,
' not when set. Item and Value share one index order, 0 to 5, so a loop up to Length pairs each
' column name with its value. SelectStatement gives the column list and FROM clause, and callers
' add SELECT in front.
Imports System.Security 
Imports Fleet_Manage.Interfaces

''' <summary>
''' Record for one row of Torlafen_User. Fields are Object so each column can be held as
''' Nothing, and stored values must be serializable for the Serializable attribute to hold.
''' </summary>
<System.Serializable()> _
Public Class AppUser
    Implements Fleet_Manage.Interfaces.IAppUser
    Private _UserID As Object
    Private _UserPass As Object
    Private _UserName As Object
    Private _UserFullName As Object
    Private _UserPassNT As Object
    Private _UserNameNT As Object
    ''' <summary>
    ''' Length equals the number of indexes Item and Value accept, so a loop from 0 to Length - 1
    ''' covers every column. Change it together with those arrays.
    ''' </summary>
    Public Length As Integer = 6
    Public Table_Name As String = "Torlafen_User"

    ''' <summary>
    ''' The string ends right after the alias T1 with no trailing space, so callers must add a space
    ''' before appending WHERE or ORDER BY.
    ''' </summary>
    Public Shared SelectStatement As String = "T1.UserID, " & _
                                                "T1.UserPass, " & _
                                                "T1.UserName, " & _
                                                "T1.UserFullName, " & _
                                                "T1.UserPassNT, " & _
                                                "T1.UserNameNT " & _
                                                "FROM Torlafen_User T1"


    ''' <summary>
    ''' Only index 1 of the second dimension is filled; index 0 stays Nothing and is never read. An
    ''' index outside 0 to 5 throws IndexOutOfRangeException. For example, Item(2) returns
    ''' "UserName".
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String
        Dim Array(5, 1) As String
        Array(0, 1) = "UserID"
        Array(1, 1) = "UserPass"
        Array(2, 1) = "UserName"
        Array(3, 1) = "UserFullName"
        Array(4, 1) = "UserPassNT"
        Array(5, 1) = "UserNameNT"
        Item = Array(i, 1)
    End Function
    ''' <summary>
    ''' Each property value is converted to String when assigned, so a UserID of 17 comes back as
    ''' "17" and an unset column comes back as Nothing. The order must stay in step with Item.
    ''' </summary>
    Public Function Value(i As Integer) As String
        Dim Array(5, 1) As String
        Array(0, 1) = UserID
        Array(1, 1) = UserPass
        Array(2, 1) = UserName
        Array(3, 1) = UserFullName
        Array(4, 1) = UserPassNT
        Array(5, 1) = UserNameNT
        Value = Array(i, 1)
    End Function
    Public Property UserID() As Object Implements Fleet_Manage.Interfaces.IAppUser.UserID
        Get
            ' Only Nothing counts as null here, so a missing column must be stored as Nothing, not
            ' DBNull.Value; DBNull would reach CType and throw InvalidCastException.
            If UserID_IsNull Then Return Nothing
            ' CType from Object follows VB conversion rules, so a stored Integer 5 or the string
            ' "5" both read back as a boxed Long 5, while "abc" throws.
            Return CType(_UserID, Long)
        End Get
        Set(ByVal Value As Object)
            _UserID = Value
        End Set
    End Property
    Public ReadOnly Property UserID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IAppUser.UserID_IsNull
        Get
            Return _UserID Is Nothing
        End Get
    End Property


    Public Property UserPass() As Object Implements Fleet_Manage.Interfaces.IAppUser.UserPass
        Get
            If UserPass_IsNull Then Return Nothing
            Return CType(_UserPass, String)
        End Get
        Set(ByVal Value As Object)
            _UserPass = Value
        End Set
    End Property
    Public ReadOnly Property UserPass_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IAppUser.UserPass_IsNull
        Get
            Return _UserPass Is Nothing
        End Get
    End Property


    Public Property UserName() As Object Implements Fleet_Manage.Interfaces.IAppUser.UserName
        Get
            If UserName_IsNull Then Return Nothing
            Return CType(_UserName, String)
        End Get
        Set(ByVal Value As Object)
            _UserName = Value
        End Set
    End Property
    Public ReadOnly Property UserName_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IAppUser.UserName_IsNull
        Get
            Return _UserName Is Nothing
        End Get
    End Property


    Public Property UserFullName() As Object Implements Fleet_Manage.Interfaces.IAppUser.UserFullName
        Get
            If UserFullName_IsNull Then Return Nothing
            Return CType(_UserFullName, String)
        End Get
        Set(ByVal Value As Object)
            _UserFullName = Value
        End Set
    End Property
    Public ReadOnly Property UserFullName_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IAppUser.UserFullName_IsNull
        Get
            Return _UserFullName Is Nothing
        End Get
    End Property


    Public Property UserPassNT() As Object Implements Fleet_Manage.Interfaces.IAppUser.UserPassNT
        Get
            If UserPassNT_IsNull Then Return Nothing
            Return CType(_UserPassNT, String)
        End Get
        Set(ByVal Value As Object)
            _UserPassNT = Value
        End Set
    End Property
    Public ReadOnly Property UserPassNT_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IAppUser.UserPassNT_IsNull
        Get
            Return _UserPassNT Is Nothing
        End Get
    End Property


    Public Property UserNameNT() As Object Implements Fleet_Manage.Interfaces.IAppUser.UserNameNT
        Get
            If UserNameNT_IsNull Then Return Nothing
            Return CType(_UserNameNT, String)
        End Get
        Set(ByVal Value As Object)
            _UserNameNT = Value
        End Set
    End Property
    Public ReadOnly Property UserNameNT_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IAppUser.UserNameNT_IsNull
        Get
            Return _UserNameNT Is Nothing
        End Get
    End Property


    Public Sub New()
        Me.UserID = Nothing
        Me.UserPass = Nothing
        Me.UserName = Nothing
        Me.UserFullName = Nothing
        Me.UserPassNT = Nothing
        Me.UserNameNT = Nothing
    End Sub

End Class

<System.Serializable()> _
Public Class AppUserCollection
    Inherits System.Collections.CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As AppUser
        Get
            Return CType(List(index), AppUser)
        End Get
    End Property

    Public Sub Add(ByVal item As AppUser)
        ' Going through List rather than InnerList runs the CollectionBase validation hooks, which
        ' by default reject Nothing with ArgumentNullException.
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As AppUser)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As AppUser()
        ' With Count 0 this declares array(-1), a zero-length array, so ToArray returns an empty
        ' array rather than Nothing.
        Dim array(Count - 1) As AppUser
        Dim i As Integer
        For i = 0 To Count - 1
            ' The array holds the same object references as the collection, so changing a record
            ' through either shows in both.
            array(i) = Me.Item(i)
        Next i
        Return array
    End Function

End Class
