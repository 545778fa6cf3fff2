' Holds one Torlafen_DD row, with the description from its joined Torlafen_Ota row, as a record
' object, plus a typed list of such records. Each property stores any Object and converts it on
' read: the two IDs and DDPopul to Long, the two flags to Boolean, the text columns to String. An
' unset column reads back as Nothing. SelectStatement names the same eight columns the eight
' properties hold, so each result column maps to one property.
Imports Fleet_Manage.Interfaces

''' <summary>
''' Record for one row of Torlafen_DD joined with Torlafen_Ota. Unlike Application and AppUser
''' it has no Item, Value, Length or Table_Name members, so code that indexes columns by number
''' cannot use it.
''' </summary>
<System.Serializable()> _
Public Class DD
    Implements Fleet_Manage.Interfaces.IDD
    ''' <summary>
    ''' Each field stays Nothing until it is set. The setters do no conversion, so a field can hold
    ''' any object until its getter converts it.
    ''' </summary>
    Private _DDID As Object
    Private _OtaID As Object
    Private _DDDescr As Object
    Private _DDXaraktir As Object
    Private _DDPopul As Object
    Private _DDIsEdra As Object
    Private _DDIsDimos As Object
    Private _OtaDescr As Object

    ''' <summary>
    ''' Column list and FROM clause only, so callers add SELECT. The leading space in " FROM"
    ''' keeps OtaDescr and FROM apart. The INNER JOIN drops every Torlafen_DD row whose OtaID
    ''' has no match in Torlafen_Ota, so such rows never become DD records.
    ''' </summary>
    Public Shared SelectStatement As String = "T1.DDID, " & _
                                                "T1.OtaID, " & _
                                                "T1.DDDescr, " & _
                                                "T1.DDXaraktir, " & _
                                                "T1.DDPopul, " & _
                                                "T1.DDIsEdra, " & _
                                                "T1.DDIsDimos, " & _
                                                "T2.OtaDescr" & _
                                              " FROM Torlafen_DD T1" &
" INNER JOIN Torlafen_Ota T2 ON T1.OtaID=T2.OtaID"


    Public Property DDID() As Object Implements Fleet_Manage.Interfaces.IDD.DDID
        Get
            ' Only Nothing is treated as null, so a missing column must be stored as Nothing
            ' rather than DBNull.Value, which CType would reject with InvalidCastException.
            If DDID_IsNull Then Return Nothing
            Return CType(_DDID, Long)
        End Get
        Set(ByVal Value As Object)
            _DDID = Value
        End Set
    End Property
    Public ReadOnly Property DDID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.DDID_IsNull
        Get
            Return _DDID Is Nothing
        End Get
    End Property


    Public Property OtaID() As Object Implements Fleet_Manage.Interfaces.IDD.OtaID
        Get
            If OtaID_IsNull Then Return Nothing
            ' The value is read as Long, so a stored Integer 12 or the string "12" both come back
            ' as 12L, while non-numeric text throws.
            Return CType(_OtaID, Long)
        End Get
        Set(ByVal Value As Object)
            _OtaID = Value
        End Set
    End Property
    Public ReadOnly Property OtaID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.OtaID_IsNull
        Get
            Return _OtaID Is Nothing
        End Get
    End Property


    Public Property DDDescr() As Object Implements Fleet_Manage.Interfaces.IDD.DDDescr
        Get
            If DDDescr_IsNull Then Return Nothing
            Return CType(_DDDescr, String)
        End Get
        Set(ByVal Value As Object)
            _DDDescr = Value
        End Set
    End Property
    Public ReadOnly Property DDDescr_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.DDDescr_IsNull
        Get
            Return _DDDescr Is Nothing
        End Get
    End Property


    Public Property DDXaraktir() As Object Implements Fleet_Manage.Interfaces.IDD.DDXaraktir
        Get
            If DDXaraktir_IsNull Then Return Nothing
            Return CType(_DDXaraktir, String)
        End Get
        Set(ByVal Value As Object)
            _DDXaraktir = Value
        End Set
    End Property
    Public ReadOnly Property DDXaraktir_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.DDXaraktir_IsNull
        Get
            Return _DDXaraktir Is Nothing
        End Get
    End Property


    Public Property DDPopul() As Object Implements Fleet_Manage.Interfaces.IDD.DDPopul
        Get
            If DDPopul_IsNull Then Return Nothing
            ' DDPopul converts to Long like the ID fields, so a fractional value is rounded to the
            ' nearest whole number with halves going to even: 2.5 becomes 2 and 3.5 becomes 4.
            Return CType(_DDPopul, Long)
        End Get
        Set(ByVal Value As Object)
            _DDPopul = Value
        End Set
    End Property
    Public ReadOnly Property DDPopul_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.DDPopul_IsNull
        Get
            Return _DDPopul Is Nothing
        End Get
    End Property


    Public Property DDIsEdra() As Object Implements Fleet_Manage.Interfaces.IDD.DDIsEdra
        Get
            If DDIsEdra_IsNull Then Return Nothing
            ' A Boolean passes through and a number gives False for 0 and True otherwise, so a
            ' stored 1 reads as True. Text must be "True", "False" or numeric, or the read throws.
            Return CType(_DDIsEdra, Boolean)
        End Get
        Set(ByVal Value As Object)
            _DDIsEdra = Value
        End Set
    End Property
    Public ReadOnly Property DDIsEdra_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.DDIsEdra_IsNull
        Get
            Return _DDIsEdra Is Nothing
        End Get
    End Property


    Public Property DDIsDimos() As Object Implements Fleet_Manage.Interfaces.IDD.DDIsDimos
        Get
            If DDIsDimos_IsNull Then Return Nothing
            Return CType(_DDIsDimos, Boolean)
        End Get
        Set(ByVal Value As Object)
            _DDIsDimos = Value
        End Set
    End Property
    Public ReadOnly Property DDIsDimos_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.DDIsDimos_IsNull
        Get
            Return _DDIsDimos Is Nothing
        End Get
    End Property


    ''' <summary>
    ''' Filled from the joined Torlafen_Ota column. Setting it changes only this object and not
    ''' OtaID, so the two can disagree if only one is changed.
    ''' </summary>
    Public Property OtaDescr() As Object Implements Fleet_Manage.Interfaces.IDD.OtaDescr
        Get
            If OtaDescr_IsNull Then Return Nothing
            Return CType(_OtaDescr, String)
        End Get
        Set(ByVal Value As Object)
            _OtaDescr = Value
        End Set
    End Property
    Public ReadOnly Property OtaDescr_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IDD.OtaDescr_IsNull
        Get
            Return _OtaDescr Is Nothing
        End Get
    End Property


    ''' <summary>
    ''' Setting every property to Nothing makes each _IsNull property True until a value is
    ''' assigned.
    ''' </summary>
    Public Sub New()
        Me.DDID = Nothing
        Me.OtaID = Nothing
        Me.DDDescr = Nothing
        Me.DDXaraktir = Nothing
        Me.DDPopul = Nothing
        Me.DDIsEdra = Nothing
        Me.DDIsDimos = Nothing
        Me.OtaDescr = Nothing
    End Sub

End Class

<System.Serializable()> _
Public Class DDCollection
    Inherits System.Collections.CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As DD
        Get
            ' The stored object is cast back from the untyped list; an index outside 0 to Count -
            ' 1 throws ArgumentOutOfRangeException.
            Return CType(List(index), DD)
        End Get
    End Property

    Public Sub Add(ByVal item As DD)
        ' Add goes through List, so the default CollectionBase validation rejects Nothing with
        ' ArgumentNullException.
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As DD)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As DD()
        ' For an empty collection this declares array(-1), a zero-length array, so the loop body
        ' never runs and an empty array is returned.
        Dim array(Count - 1) As DD
        Dim i As Integer
        For i = 0 To Count - 1
            ' The array shares the same DD references as the collection, so edits through one show
            ' in the other.
            array(i) = Me.Item(i)
        Next i
        Return array
    End Function

End Class
