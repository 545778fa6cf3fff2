' Holds one application row as a record object with six untyped column properties, plus a typed
' list of such records that can also be filled from an array in one call. Reading a property
' returns Nothing for an unset column and otherwise converts the stored value to Long, String,
' Date or Boolean, so a value that cannot convert throws when read. Item and Value expose the same
' six columns by index for callers that loop up to Length. SelectStatement gives the column list
' and FROM clause, and callers prefix it with SELECT.
Imports System.Security 
Imports Fleet_Manage.Interfaces

<System.Serializable()> _
Public Class Application
Implements Fleet_Manage.Interfaces.IApplication
Private _AppID As Object
Private _AppName As Object
Private _AppText As Object
Private _AppVer As Object
Private _AppDate As Object
Private _IsActive As Object
Public Length As Integer = 6
Public Table_Name As String = "Application"

''' <summary>
''' " FROM" carries its own leading space because "T1.IsActive" has none, which keeps the column and
''' the keyword apart.
''' </summary>
Public Shared SelectStatement As String = "T1.AppID, " & _
                                            "T1.AppName, " & _
                                            "T1.AppText, " & _
                                            "T1.AppVer, " & _
                                            "T1.AppDate, " & _
                                            "T1.IsActive" & _
                                          " FROM Torlafen_App T1"


Public Function Item(ByVal i As Integer) As String
    Dim Array(5, 1) As String
    Array(0, 1) = "AppID"
    Array(1, 1) = "AppName"
    Array(2, 1) = "AppText"
    Array(3, 1) = "AppVer"
    Array(4, 1) = "AppDate"
    Array(5, 1) = "IsActive"
    Item = Array(i, 1)
End Function
''' <summary>
''' Dates and Booleans become text through VB conversion, so IsActive gives "True" or "False" and an
''' AppDate at midnight gives only the date part.
''' </summary>
Public Function Value(i As Integer) As String
    Dim Array(5, 1) As String
    Array(0, 1) = AppID
    Array(1, 1) = AppName
    Array(2, 1) = AppText
    Array(3, 1) = AppVer
    Array(4, 1) = AppDate
    Array(5, 1) = IsActive
    Value = Array(i, 1)
End Function
Public Property AppID() As Object Implements Fleet_Manage.Interfaces.IApplication.AppID
    Get
        If AppID_IsNull Then Return Nothing
        Return CType(_AppID, Long)
    End Get
    Set(ByVal Value As Object)
        _AppID = Value
    End Set
End Property
Public ReadOnly Property AppID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IApplication.AppID_IsNull
    Get
        Return _AppID Is Nothing
    End Get
End Property


Public Property AppName() As Object Implements Fleet_Manage.Interfaces.IApplication.AppName
    Get
        If AppName_IsNull Then Return Nothing
        Return CType(_AppName, String)
    End Get
    Set(ByVal Value As Object)
        _AppName = Value
    End Set
End Property
Public ReadOnly Property AppName_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IApplication.AppName_IsNull
    Get
        Return _AppName Is Nothing
    End Get
End Property


Public Property AppText() As Object Implements Fleet_Manage.Interfaces.IApplication.AppText
    Get
        If AppText_IsNull Then Return Nothing
        Return CType(_AppText, String)
    End Get
    Set(ByVal Value As Object)
        _AppText = Value
    End Set
End Property
Public ReadOnly Property AppText_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IApplication.AppText_IsNull
    Get
        Return _AppText Is Nothing
    End Get
End Property


Public Property AppVer() As Object Implements Fleet_Manage.Interfaces.IApplication.AppVer
    Get
        If AppVer_IsNull Then Return Nothing
        Return CType(_AppVer, String)
    End Get
    Set(ByVal Value As Object)
        _AppVer = Value
    End Set
End Property
Public ReadOnly Property AppVer_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IApplication.AppVer_IsNull
    Get
        Return _AppVer Is Nothing
    End Get
End Property


Public Property AppDate() As Object Implements Fleet_Manage.Interfaces.IApplication.AppDate
    Get
        If AppDate_IsNull Then Return Nothing
        ' A stored DateTime is returned as it is, while a stored string is parsed as a date in the
        ' current culture; text that does not parse throws InvalidCastException.
        Return CType(_AppDate, Date)
    End Get
    Set(ByVal Value As Object)
        _AppDate = Value
    End Set
End Property
Public ReadOnly Property AppDate_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IApplication.AppDate_IsNull
    Get
        Return _AppDate Is Nothing
    End Get
End Property


Public Property IsActive() As Object Implements Fleet_Manage.Interfaces.IApplication.IsActive
    Get
        If IsActive_IsNull Then Return Nothing
        ' A stored Boolean passes through and a number gives False for 0 and True otherwise. A
        ' string must read "True", "False" or a number, or the read throws.
        Return CType(_IsActive, Boolean)
    End Get
    Set(ByVal Value As Object)
        _IsActive = Value
    End Set
End Property
Public ReadOnly Property IsActive_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IApplication.IsActive_IsNull
    Get
        Return _IsActive Is Nothing
    End Get
End Property


Public Sub New()
    Me.AppID = Nothing
    Me.AppName = Nothing
    Me.AppText = Nothing
    Me.AppVer = Nothing
    Me.AppDate = Nothing
    Me.IsActive = Nothing
End Sub

End Class

<System.Serializable()> _
Public Class ApplicationCollection
    Inherits System.Collections.CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Application
        Get
            ' The stored object is cast back from the untyped list; an index outside 0 to Count -
            ' 1 throws ArgumentOutOfRangeException.
            Return CType(List(index), Application)
        End Get
    End Property

    Public Sub Add(ByVal item As Application)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Application)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Application()
        Dim array(Count - 1) As Application
        Dim i As Integer
        For i = 0 To Count - 1
            array(i) = Me.Item(i)
        Next i
        Return array
    End Function

    Public Sub AddArray(ByVal objects() As Application)
        ' AddRange on InnerList appends the whole array in order but skips the CollectionBase
        ' validation and insert hooks that Add uses, so Nothing elements are accepted. Passing
        ' Nothing as the array throws ArgumentNullException.
        InnerList.AddRange(objects)
    End Sub

End Class
