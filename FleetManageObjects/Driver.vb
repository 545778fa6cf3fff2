' Holds one driver record as loosely typed fields and exposes them two ways: by name through the
' IDriver properties, and by position through Item and Value. Item gives the column name and Value
' gives the current value, with indices 0 to 15 in the same order. Setters store whatever they
' receive unchanged. Each getter converts on read to Long, String or Date, and yields Nothing when
' the stored value is Nothing or the conversion throws. DriverCollection keeps Driver instances in
' a typed list that can be copied into an array.
Imports Fleet_Manage.Interfaces
<Serializable()> Public Class Driver : Implements IDriver

#Region "IBo_Item"
    ' Property Declarations for Driver
    Public Length As Integer = 16
    Public Table_Name As String = "Driver"
    ''' <summary>
    ''' Column list and from clause, starting after where a SELECT keyword would go. The first
    ''' sixteen columns follow the order used by Item and Value. The two left joins add the licence
    ''' category and employment status descriptions, which have no Item or Value position. A driver
    ''' with no matching category or status still appears, with those columns null.
    ''' </summary>
    Public Shared SQL_Script As String = " d.Driver_ID, d.Dr_FName, d.Dr_LName, d.Dr_FatherName, d.Dr_LicenceNo, d.Dr_Lic_IssDate, d.Dr_Lic_ExpDate, d.Dr_LCateg_ID, d.Empl_Status_ID, d.Dr_Addr_Road, d.Dr_Addr_No, d.Dr_Addr_City, d.Dr_Addr_TK, d.Dr_Addr_Nomos, d.Dr_Tel, d.Dr_TelMobile, lc.Dr_LCateg_Descr, es.Empl_Status_Descr from driver as d left join Dr_LicenceCateg as lc on d.dr_lcateg_id=lc.dr_lcateg_id left join Empl_Status as es on d.empl_status_id=es.empl_status_id "
    ''' <summary>
    ''' Returns the column name at position i; only the second column of the 16-by-2 array is
    ''' filled. For example, Item(7) gives "Dr_LCateg_ID", and any i outside 0 to 15 raises
    ''' IndexOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String

        Dim Arr(15, 1) As String
        Arr(0, 1) = "Driver_ID"
        Arr(1, 1) = "Dr_FName"
        Arr(2, 1) = "Dr_LName"
        Arr(3, 1) = "Dr_FatherName"
        Arr(4, 1) = "Dr_LicenceNo"
        Arr(5, 1) = "Dr_Lic_IssDate"
        Arr(6, 1) = "Dr_Lic_ExpDate"
        Arr(7, 1) = "Dr_LCateg_ID"
        Arr(8, 1) = "Empl_Status_ID"
        Arr(9, 1) = "Dr_Addr_Road"
        Arr(10, 1) = "Dr_Addr_No"
        Arr(11, 1) = "Dr_Addr_City"
        Arr(12, 1) = "Dr_Addr_TK"
        Arr(13, 1) = "Dr_Addr_Nomos"
        Arr(14, 1) = "Dr_Tel"
        Arr(15, 1) = "Dr_TelMobile"


        Return Arr(i, 1)
    End Function
    ''' <summary>
    ''' Returns the value at position i, read through the property getters, so nulls and failed
    ''' conversions arrive as Nothing. Longs and dates become text implicitly when stored in the
    ''' String array, so a date's text depends on the current culture. Value(4) holds the licence
    ''' number that Item(4) names; any i outside 0 to 15 throws.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String

        Dim Arr(15, 1) As String
        Arr(0, 1) = Me.Driver_ID
        Arr(1, 1) = Me.Dr_FName
        Arr(2, 1) = Me.Dr_LName
        Arr(3, 1) = Me.Dr_FatherName
        Arr(4, 1) = Me.Dr_LicenceNo
        Arr(5, 1) = Me.Dr_Lic_IssDate
        Arr(6, 1) = Me.Dr_Lic_ExpDate
        Arr(7, 1) = Me.Dr_LCateg_ID
        Arr(8, 1) = Me.Empl_Status_ID
        Arr(9, 1) = Me.Dr_Addr_Road
        Arr(10, 1) = Me.Dr_Addr_No
        Arr(11, 1) = Me.Dr_Addr_City
        Arr(12, 1) = Me.Dr_Addr_TK
        Arr(13, 1) = Me.Dr_Addr_Nomos
        Arr(14, 1) = Me.Dr_Tel
        Arr(15, 1) = Me.Dr_TelMobile

        Return Arr(i, 1)
    End Function
#End Region


    ''' <summary>
    ''' Backing fields keep setter input as given, including DBNull or text, and are converted only
    ''' when a getter reads them. The last two receive the joined description columns from
    ''' SQL_Script.
    ''' </summary>
    Private _Driver_ID As Object
    Private _Dr_FName As Object
    Private _Dr_LName As Object
    Private _Dr_FatherName As Object
    Private _Dr_LicenceNo As Object
    Private _Dr_Lic_IssDate As Object
    Private _Dr_Lic_ExpDate As Object
    Private _Dr_LCateg_ID As Object
    Private _Empl_Status_ID As Object
    Private _Dr_Addr_Road As Object
    Private _Dr_Addr_No As Object
    Private _Dr_Addr_City As Object
    Private _Dr_Addr_TK As Object
    Private _Dr_Addr_Nomos As Object
    Private _Dr_Tel As Object
    Private _Dr_TelMobile As Object
    Private _Dr_LCateg_Descr As Object
    Private _Empl_Status_Descr As Object

    ''' <summary>
    ''' Converts the stored value to Long on every read: "42" gives 42 and "7.6" rounds to 8. A
    ''' non-numeric string or DBNull makes CLng throw, and the Catch turns that into Nothing, so a
    ''' missing ID and an invalid one look the same.
    ''' </summary>
    Public Property Driver_ID() As Object Implements IDriver.Driver_ID
        Get
            If _Driver_ID Is Nothing Then Return Nothing
            Try
                Return CLng(_Driver_ID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            ' No validation here; a bad value shows up only later, as Nothing from the getter.
            _Driver_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Text getters convert with CStr, so a number stored here comes back as its text, while DBNull
    ''' makes CStr throw and yields Nothing.
    ''' </summary>
    Public Property Dr_FName() As Object Implements IDriver.Dr_FName
        Get
            If _Dr_FName Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_FName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_FName = Value
        End Set
    End Property
    Public Property Dr_LName() As Object Implements IDriver.Dr_LName
        Get
            If _Dr_LName Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_LName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_LName = Value
        End Set
    End Property
    Public Property Dr_FatherName() As Object Implements IDriver.Dr_FatherName
        Get
            If _Dr_FatherName Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_FatherName)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_FatherName = Value
        End Set
    End Property
    Public Property Dr_LicenceNo() As Object Implements IDriver.Dr_LicenceNo
        Get
            If _Dr_LicenceNo Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_LicenceNo)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_LicenceNo = Value
        End Set
    End Property
    ''' <summary>
    ''' CDate needs a stored string that parses as a date under the current culture; otherwise, or
    ''' for DBNull, the getter returns Nothing.
    ''' </summary>
    Public Property Dr_Lic_IssDate() As Object Implements IDriver.Dr_Lic_IssDate
        Get
            If _Dr_Lic_IssDate Is Nothing Then Return Nothing
            Try
                Return CDate(_Dr_Lic_IssDate)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Lic_IssDate = Value
        End Set
    End Property
    Public Property Dr_Lic_ExpDate() As Object Implements IDriver.Dr_Lic_ExpDate
        Get
            If _Dr_Lic_ExpDate Is Nothing Then Return Nothing
            Try
                Return CDate(_Dr_Lic_ExpDate)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Lic_ExpDate = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike Driver_ID, checks IsNumeric first, so a value such as "B" returns Nothing without
    ''' raising an exception. The Catch still covers values that pass IsNumeric but overflow Long,
    ''' such as "1e30".
    ''' </summary>
    Public Property Dr_LCateg_ID() As Object Implements IDriver.Dr_LCateg_ID
        Get
            If _Dr_LCateg_ID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Dr_LCateg_ID) Then
                    Return CLng(_Dr_LCateg_ID)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_LCateg_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same guarded conversion as Dr_LCateg_ID, for the key that the SQL_Script join matches to the
    ''' Empl_Status table.
    ''' </summary>
    Public Property Empl_Status_ID() As Object Implements IDriver.Empl_Status_ID
        Get
            If _Empl_Status_ID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Empl_Status_ID) Then
                    Return CLng(_Empl_Status_ID)
                Else
                    Return Nothing
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Empl_Status_ID = Value
        End Set
    End Property
    Public Property Dr_Addr_Road() As Object Implements IDriver.Dr_Addr_Road
        Get
            If _Dr_Addr_Road Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_Addr_Road)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Addr_Road = Value
        End Set
    End Property
    Public Property Dr_Addr_No() As Object Implements IDriver.Dr_Addr_No
        Get
            If _Dr_Addr_No Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_Addr_No)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Addr_No = Value
        End Set
    End Property
    Public Property Dr_Addr_City() As Object Implements IDriver.Dr_Addr_City
        Get
            If _Dr_Addr_City Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_Addr_City)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Addr_City = Value
        End Set
    End Property
    Public Property Dr_Addr_TK() As Object Implements IDriver.Dr_Addr_TK
        Get
            If _Dr_Addr_TK Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_Addr_TK)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Addr_TK = Value
        End Set
    End Property
    Public Property Dr_Addr_Nomos() As Object Implements IDriver.Dr_Addr_Nomos
        Get
            If _Dr_Addr_Nomos Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_Addr_Nomos)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Addr_Nomos = Value
        End Set
    End Property
    Public Property Dr_Tel() As Object Implements IDriver.Dr_Tel
        Get
            If _Dr_Tel Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_Tel)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_Tel = Value
        End Set
    End Property
    Public Property Dr_TelMobile() As Object Implements IDriver.Dr_TelMobile
        Get
            If _Dr_TelMobile Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_TelMobile)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_TelMobile = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled from the joined Dr_LicenceCateg table, so it has no Item or Value position. A null
    ''' from the left join arrives as Nothing, because CStr throws on DBNull.
    ''' </summary>
    Public Property Dr_LCateg_Descr() As Object Implements IDriver.Dr_LCateg_Descr
        Get
            If _Dr_LCateg_Descr Is Nothing Then Return Nothing
            Try
                Return CStr(_Dr_LCateg_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Dr_LCateg_Descr = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled from the joined Empl_Status table, with the same null handling as Dr_LCateg_Descr.
    ''' </summary>
    Public Property Empl_Status_Descr() As Object Implements IDriver.Empl_Status_Descr
        Get
            If _Empl_Status_Descr Is Nothing Then Return Nothing
            Try
                Return CStr(_Empl_Status_Descr)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            _Empl_Status_Descr = Value
        End Set
    End Property

    ''' <summary>
    ''' Assigning Nothing through each setter means every getter returns Nothing until a value is
    ''' set.
    ''' </summary>
    Public Sub New()

        Me.Dr_Addr_City = Nothing
        Me.Dr_Addr_No = Nothing
        Me.Dr_Addr_Nomos = Nothing
        Me.Dr_Addr_Road = Nothing
        Me.Dr_Addr_TK = Nothing
        Me.Dr_FatherName = Nothing
        Me.Dr_FName = Nothing
        Me.Dr_LCateg_ID = Nothing
        Me.Dr_Lic_ExpDate = Nothing
        Me.Dr_Lic_IssDate = Nothing
        Me.Dr_LicenceNo = Nothing
        Me.Dr_LName = Nothing
        Me.Dr_Tel = Nothing
        Me.Dr_TelMobile = Nothing
        Me.Driver_ID = Nothing
        Me.Empl_Status_ID = Nothing
        Me.Dr_LCateg_Descr = Nothing
        Me.Empl_Status_Descr = Nothing

    End Sub


End Class

''' <summary>
''' Typed list built on CollectionBase. Because Add and Insert accept only Driver, the cast in Item
''' holds for entries added through them.
''' </summary>
<Serializable()> Public Class DriverCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Out-of-range index raises ArgumentOutOfRangeException from the underlying list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Driver
        Get
            Return CType(Me.List(index), Driver)
        End Get
    End Property
    Public Sub Add(ByVal item As Driver)
        Me.List.Add(item)
    End Sub

    ''' <summary>
    ''' index may be 0 to Count; Count appends, any other value throws.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As Driver)
        Me.List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' Copies the entries in list order into a new array of the same Driver references, so changes
    ''' to an element show in the collection. With Count 0 the upper bound is -1, which gives an
    ''' empty array and skips the loop.
    ''' </summary>
    Public Function ToArray() As Driver()
        Dim arr(Me.Count - 1) As Driver
        Dim i As Integer
        For i = 0 To Me.Count - 1
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
