' Holds one Torlafen_DefaultValues row, with the AppName of its joined Torlafen_App row, as a
' record object, plus a typed list of such records. Each getter tests the matching _IsNull
' property first, converts the stored value only when it is set, and returns Nothing otherwise.
' SelectStatement names the same five columns the properties hold, so a caller that prefixes
' SELECT can map each result column to one property.
Imports Fleet_Manage.Interfaces

''' <summary>
''' Record for one row of Torlafen_DefaultValues together with the AppName of its application.
''' Like DD it has no Item, Value, Length or Table_Name members.
''' </summary>
<System.Serializable()> _
Public Class DefaultValue
    Implements Fleet_Manage.Interfaces.IDefaultValue
    ''' <summary>
    ''' The f_ fields hold whatever the setters receive, unconverted, until a getter converts them.
    ''' </summary>
    Private f_DefValID As Object
    Private f_AppID As Object
    Private f_DefValueName As Object
    Private f_DefValue As Object
    Private f_AppName As Object

    ''' <summary>
    ''' There is no SELECT keyword, so callers prefix it. The INNER JOIN leaves out defaults
    ''' whose AppID has no row in Torlafen_App.
    ''' </summary>
    Public Shared SelectStatement As String = "T1.DefValID, " &
                                                                                "T1.AppID, " &
                                                                                "T1.DefValueName, " &
                                                                                "T1.DefValue, " &
                                                                                "T2.AppName" &
                                              " FROM Torlafen_DefaultValues T1 INNER JOIN Torlafen_App T2 ON T1.AppID = T2.AppID"


    Public Property DefValID() As Object Implements Fleet_Manage.Interfaces.IDefaultValue.DefValID
        Get
            ' The test is written negated, but the result matches the other records: Nothing when
            ' unset, otherwise a boxed Long. A stored DBNull.Value would reach CType and throw
            ' InvalidCastException.
            If Not DefValID_IsNull Then Return CType(f_DefValID, Long)
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            f_DefValID = Value
        End Set
    End Property
    Public ReadOnly Property DefValID_IsNull() As Boolean implements Fleet_Manage.Interfaces.IDefaultValue.DefValID_IsNull
        Get
            Return f_DefValID Is Nothing
        End Get
    End Property

    Public Property AppID() As Object Implements Fleet_Manage.Interfaces.IDefaultValue.AppID
        Get
            If Not AppID_IsNull Then Return CType(f_AppID, Long)
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            f_AppID = Value
        End Set
    End Property
    Public ReadOnly Property AppID_IsNull() As Boolean implements Fleet_Manage.Interfaces.IDefaultValue.AppID_IsNull
        Get
            Return f_AppID Is Nothing
        End Get
    End Property

    Public Property DefValueName() As Object Implements Fleet_Manage.Interfaces.IDefaultValue.DefValueName
        Get
            If Not DefValueName_IsNull Then Return CType(f_DefValueName, String)
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            f_DefValueName = Value
        End Set
    End Property
    Public ReadOnly Property DefValueName_IsNull() As Boolean implements Fleet_Manage.Interfaces.IDefaultValue.DefValueName_IsNull
        Get
            Return f_DefValueName Is Nothing
        End Get
    End Property

    Public Property DefValue() As Object Implements Fleet_Manage.Interfaces.IDefaultValue.DefValue
        Get
            ' When set, DefValue is handed back as text whatever it encodes, so a stored Integer
            ' 30 reads as "30" and callers parse it themselves.
            If Not DefValue_IsNull Then Return CType(f_DefValue, String)
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            f_DefValue = Value
        End Set
    End Property
    Public ReadOnly Property DefValue_IsNull() As Boolean implements Fleet_Manage.Interfaces.IDefaultValue.DefValue_IsNull
        Get
            Return f_DefValue Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' Comes from the joined Torlafen_App row, and setting it does not change AppID.
    ''' </summary>
    Public Property AppName() As Object Implements Fleet_Manage.Interfaces.IDefaultValue.AppName
        Get
            ' The value comes from the joined T2 column and, like the others, is converted to
            ' String only when read.
            If Not AppName_IsNull Then Return CType(f_AppName, String)
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            f_AppName = Value
        End Set
    End Property
    Public ReadOnly Property AppName_IsNull() As Boolean implements Fleet_Manage.Interfaces.IDefaultValue.AppName_IsNull
        Get
            Return f_AppName Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' Every field starts as Nothing, so each _IsNull property reads True until a setter runs.
    ''' </summary>
    Public Sub New()
        Me.DefValID = Nothing
        Me.AppID = Nothing
        Me.DefValueName = Nothing
        Me.DefValue = Nothing
        Me.AppName = Nothing
    End Sub

End Class

<System.Serializable()> _
Public Class DefaultValueCollection
    Inherits System.Collections.CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As DefaultValue
        Get
            ' The stored object is cast back from the untyped list; an index outside 0 to Count -
            ' 1 throws ArgumentOutOfRangeException.
            Return CType(List(index), DefaultValue)
        End Get
    End Property

    Public Sub Add(ByVal item As DefaultValue)
        ' Add goes through List, so the default CollectionBase check rejects Nothing with
        ' ArgumentNullException. Insert does the same and also accepts index Count to append.
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As DefaultValue)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As DefaultValue()
        ' With Count 0 this is array(-1), a zero-length array; with Count 3 it is array(2),
        ' holding indexes 0 to 2.
        Dim array(Count - 1) As DefaultValue
        Dim i As Integer
        For i = 0 To Count - 1
            array(i) = Me.Item(i)
        Next i
        Return array
    End Function

End Class
