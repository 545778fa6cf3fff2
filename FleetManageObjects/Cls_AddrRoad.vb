' Holds one address row in six loosely typed fields and lists such rows in a typed collection.
' Each setter stores the raw value. Each getter first asks the matching _IsNull property and, when
' a value is present, converts it on the read: zip to Long and the rest to String. SelectStatement
' fetches the same six columns under the alias e, so a caller can fill one object per result row.
Imports Fleet_Manage.Interfaces

<Serializable()> _
Public Class AddrRoad
    Implements IAddrRoad

    ''' <summary>
    ''' Unlike the other classes here, this is a complete statement that starts with Select and has
    ''' no trailing space, so a clause appended to it needs its own leading space.
    ''' </summary>
    Public Shared SelectStatement As String = "Select e.street, e.no, e.zip, e.area, e.nomos, e.perif from elataaddress e"
    Public Property area() As Object Implements IAddrRoad.area
        Get
            ' There is no Try around the conversion, so a value CStr cannot handle throws to the
            ' caller instead of reading back as Nothing.
            If area_IsNull Then Return Nothing Else Return CStr(_area)
        End Get
        Set(ByVal Value As Object)
            _area = Value
        End Set
    End Property

    ''' <summary>
    ''' True only when the field is Nothing; a stored DBNull.Value counts as present and goes on to
    ''' the conversion.
    ''' </summary>
    Public ReadOnly Property area_IsNull() As Boolean Implements IAddrRoad.area_IsNull
        Get
            Return (_area Is Nothing)
        End Get
    End Property

    Public Property no() As Object Implements IAddrRoad.no
        Get
            If no_IsNull Then Return Nothing Else Return CStr(_no)
        End Get
        Set(ByVal Value As Object)
            _no = Value
        End Set
    End Property

    Public ReadOnly Property no_IsNull() As Boolean Implements IAddrRoad.no_IsNull
        Get
            Return (_no Is Nothing)
        End Get
    End Property

    Public Property nomos() As Object Implements IAddrRoad.nomos
        Get
            If nomos_IsNull Then Return Nothing Else Return CStr(_nomos)
        End Get
        Set(ByVal Value As Object)
            _nomos = Value
        End Set
    End Property

    Public ReadOnly Property nomos_IsNull() As Boolean Implements IAddrRoad.nomos_IsNull
        Get
            Return (_nomos Is Nothing)
        End Get
    End Property

    Public Property perif() As Object Implements IAddrRoad.perif
        Get
            If perif_IsNull Then Return Nothing Else Return CStr(_perif)
        End Get
        Set(ByVal Value As Object)
            _perif = Value
        End Set
    End Property

    Public ReadOnly Property perif_IsNull() As Boolean Implements IAddrRoad.perif_IsNull
        Get
            Return (_perif Is Nothing)
        End Get
    End Property

    Public Property street() As Object Implements IAddrRoad.street
        Get
            If street_IsNull Then Return Nothing Else Return CStr(_street)
        End Get
        Set(ByVal Value As Object)
            _street = Value
        End Set
    End Property

    Public ReadOnly Property street_IsNull() As Boolean Implements IAddrRoad.street_IsNull
        Get
            Return (_street Is Nothing)
        End Get
    End Property

    Public Property zip() As Object Implements IAddrRoad.zip
        Get
            ' CLng drops leading zeros and rounds, so a stored "01234" reads back as 1234.
            If zip_IsNull Then Return Nothing Else Return CLng(_zip)
        End Get
        Set(ByVal Value As Object)
            _zip = Value
        End Set
    End Property

    Public ReadOnly Property zip_IsNull() As Boolean Implements IAddrRoad.zip_IsNull
        Get
            Return (_zip Is Nothing)
        End Get
    End Property

    Private _area As Object
    Private _no As Object
    Private _nomos As Object
    Private _perif As Object
    Private _street As Object
    Private _zip As Object

    ''' <summary>
    ''' Sets every field through its setter, so each _IsNull property starts out True.
    ''' </summary>
    Public Sub New()
        area = Nothing
        no = Nothing
        nomos = Nothing
        perif = Nothing
        street = Nothing
        zip = Nothing
    End Sub
End Class

''' <summary>
''' Holds a list of AddrRoad items
''' </summary>
<Serializable()> _
Public Class AddrRoadCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As AddrRoad
        Get
            Return CType(List.Item(index), AddrRoad)
        End Get
    End Property

    ''' <summary>
    ''' Add an AddrRoad item to the List
    ''' </summary>
    ''' <param name="item"></param>
    Public Sub Add(ByVal item As AddrRoad)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' Insert an AddrRoad item into the List
    ''' </summary>
    ''' <param name="index"></param>
    ''' <param name="item"></param>
    Public Sub Insert(ByVal index As Integer, ByVal item As AddrRoad)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' An empty collection gives a zero-length array, since the upper bound Count - 1 is -1.
    ''' </summary>
    Public Function ToArray() As AddrRoad()
        Dim Arr(Me.Count - 1) As AddrRoad
        Dim i As Integer

        For i = 0 To Me.Count - 1
            Arr(i) = Me(i)
        Next
        Return Arr
    End Function

End Class
