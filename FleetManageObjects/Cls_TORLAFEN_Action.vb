Imports Fleet_Manage.Interfaces

''' <summary>
''' Record for one Torlafen_Action row, plus the AppName read from the joined Torlafen_App row. Each
''' field keeps the raw value it was given and converts it on every read.
''' </summary>
<Serializable()> _
Public Class Action
    Implements IAction

    Private _ActionID As Object
    Private _ActionDescr As Object
    Private _AppID As Object
    Private _ActionDateIn As Object
    Private _AppName As Object

    ''' <summary>
    ''' Counts the columns that Item and Value expose, indices 0 to 3. AppName is not one of
    ''' them.
    ''' </summary>
    Public Length As Integer = 4
    Public Table_Name As String = "Torlafen_Action"

    ''' <summary>
    ''' Starts at the column list, so a SELECT keyword must go in front before it can run. The
    ''' inner join leaves out actions whose AppID has no Torlafen_App row.
    ''' </summary>
    Public Shared SelectStatement As String = "T1.ActionID, T1.ActionDescr, T1.AppID, T1.ActionDateIn, T2.AppName " & _
            "FROM Torlafen_Action T1 INNER JOIN Torlafen_App T2 ON T1.AppID=T2.AppID"

    ''' <summary>
    ''' Returns the column name for index 0 to 3, and any other index throws
    ''' IndexOutOfRangeException. Only the second column of the array is used.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements IAction.Item
        Dim RetItem(3, 1) As String
        RetItem(0, 1) = "ActionID"
        RetItem(1, 1) = "ActionDescr"
        RetItem(2, 1) = "AppID"
        RetItem(3, 1) = "ActionDateIn"
        Return RetItem(i, 1)
    End Function

    ''' <summary>
    ''' Uses the same order as Item, so Item(i) and Value(i) make a column and value pair. Each
    ''' value is turned into text, and a field that is Nothing gives Nothing.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements IAction.Value
        Dim RetItem(3, 1) As String
        RetItem(0, 1) = ActionID
        RetItem(1, 1) = ActionDescr
        RetItem(2, 1) = AppID
        RetItem(3, 1) = ActionDateIn
        Return RetItem(i, 1)
    End Function

    ''' <summary>
    ''' Reads back as a Long, and a fraction rounds to even, so 2.5 gives 2 and 3.5 gives 4. A
    ''' value CLng rejects, DBNull included, throws InvalidCastException, so store Nothing for a
    ''' missing value.
    ''' </summary>
    Public Property ActionID() As Object Implements IAction.ActionID
        Get
            If ActionID_IsNull Then
                Return Nothing
            Else
                Return CLng(_ActionID)
            End If
        End Get
        Set(ByVal Value As Object)
            _ActionID = Value
        End Set
    End Property

    ''' <summary>
    ''' True only for Nothing. A DBNull value counts as present.
    ''' </summary>
    Public ReadOnly Property ActionID_IsNull() As Boolean Implements IAction.ActionID_IsNull
        Get
            Return (_ActionID Is Nothing)
        End Get
    End Property

    Public Property ActionDescr() As Object Implements IAction.ActionDescr
        Get
            If ActionDescr_IsNull Then
                Return Nothing
            Else
                Return CStr(_ActionDescr)
            End If
        End Get
        Set(ByVal Value As Object)
            _ActionDescr = Value
        End Set
    End Property

    Public ReadOnly Property ActionDescr_IsNull() As Boolean Implements IAction.ActionDescr_IsNull
        Get
            Return (_ActionDescr Is Nothing)
        End Get
    End Property

    Public Property AppID() As Object Implements IAction.AppID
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

    Public ReadOnly Property AppID_IsNull() As Boolean Implements IAction.AppID_IsNull
        Get
            Return (_AppID Is Nothing)
        End Get
    End Property

    Public Property ActionDateIn() As Object Implements IAction.ActionDateIn
        Get
            If ActionDateIn_IsNull Then
                Return Nothing
            Else
                Return CDate(_ActionDateIn)
            End If
        End Get
        Set(ByVal Value As Object)
            _ActionDateIn = Value
        End Set
    End Property

    Public ReadOnly Property ActionDateIn_IsNull() As Boolean Implements IAction.ActionDateIn_IsNull
        Get
            Return (_ActionDateIn Is Nothing)
        End Get
    End Property

    Public ReadOnly Property AppNAme_IsNull() As Boolean Implements IAction.AppNAme_IsNull
        Get
            Return (_AppName Is Nothing)
        End Get
    End Property

    ''' <summary>
    ''' Not among Item and Value. It is only filled from the joined column.
    ''' </summary>
    Public Property AppName() As Object Implements IAction.AppName
        Get
            If AppNAme_IsNull Then
                Return Nothing
            Else
                Return CStr(_AppName)
            End If
        End Get
        Set(ByVal Value As Object)
            _AppName = Value
        End Set
    End Property

    ''' <summary>
    ''' Every field starts as Nothing, so each _IsNull check is True until a value is set.
    ''' </summary>
    Public Sub New()
        ActionID = Nothing
        ActionDescr = Nothing
        AppID = Nothing
        ActionDateIn = Nothing
        AppName = Nothing
    End Sub
End Class

''' <summary>
''' Holds a list of Action items
''' </summary>
<Serializable()> _
Public Class ActionCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Action
        Get
            Return CType(List.Item(index), Action)
        End Get
    End Property

    ''' <summary>
    ''' Add an Action item to the List
    ''' </summary>
    ''' <param name="item"></param>
    Public Sub Add(ByVal item As Action)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' Insert an Action item into the List
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    Public Sub Insert(ByVal index As Integer, ByVal item As Action)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' An empty collection gives a zero-length array, because Arr(-1) declares no elements.
    ''' </summary>
    Public Function ToArray() As Action()
        Dim Arr(Me.Count - 1) As Action
        Dim i As Integer

        For i = 0 To Me.Count - 1
            Arr(i) = Me(i)
        Next
        Return Arr
    End Function

    ''' <summary>
    ''' Goes straight to InnerList, so it skips the checks that Add runs. Nothing entries are
    ''' stored, while Add(Nothing) throws ArgumentNullException. Passing a Nothing array throws.
    ''' </summary>
    Public Sub AddArray(ByVal objects() As Action)
        MyBase.InnerList.AddRange(objects)
    End Sub
End Class
