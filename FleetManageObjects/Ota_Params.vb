''' <summary>
''' Holds one row of OTA parameters in untyped Object fields, and keeps a typed, serializable list
''' of such rows. Each property stores whatever value it is given. On read it returns Nothing for an
''' unset field, or converts the stored value to Boolean, String or Integer. Item and Value expose
''' twelve of the fields through a shared index, so a caller can loop from 0 to Length - 1 and pair
''' each column name with its current value. SelectStatement supplies the column list and the joins
''' over the parameter table.
''' </summary>
<Serializable()> _
Public Class OtaParamsCollection
    Inherits CollectionBase

    ''' <summary>
    ''' Casts the stored Object back to Ota_Params. An index outside 0 to Count - 1 makes the
    ''' underlying list throw ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Ota_Params
        Get
            Return CType(List.Item(index), Ota_Params)
        End Get
    End Property

    ''' <summary>
    ''' Adding through List rather than InnerList runs CollectionBase's validation and insert hooks
    ''' before the item is stored.
    ''' </summary>
    Public Sub Add(ByVal item As Ota_Params)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' The index may equal Count, which appends the item. Any index beyond that makes the list
    ''' throw ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As Ota_Params)
        List.Insert(index, item)
    End Sub

    ''' <summary>
    ''' Builds a new array of the same length and copies the references in list order. The rows
    ''' themselves are shared with the collection, not cloned.
    ''' </summary>
    Public Function ToArray() As Ota_Params()
        ' With an empty collection, Count - 1 is -1, which declares a zero-length array. The loop
        ' below then does not run, so an empty array is returned.
        Dim ls(Count - 1) As Ota_Params
        Dim i As Integer
        For i = 0 To Count - 1
            ls(i) = Item(i)
        Next
        Return ls
    End Function


End Class
''' <summary>
''' A pair of strings with the same shape as the Item(i) and Value(i) results of Ota_Params.
''' </summary>
Public Class ParamValue
    Public Name As String
    Public Value As String

End Class
''' <summary>
''' Stores each field as an untyped Object, so Nothing can mark a value that was never set, apart
''' from False or 0. Typed conversion happens only in the getters.
''' </summary>
<Serializable()> _
Public Class Ota_Params
    Implements Fleet_Manage.Interfaces.IOTA_Params
    ''' <summary>
    ''' The _IsNull properties test these fields against Nothing only. A DBNull.Value stored here
    ''' therefore counts as set and goes on to the CType conversion in the getter.
    ''' </summary>
    Dim _Ota_IsDimos
    Dim _Ota_Text
    Dim _Ota_Name
    Dim _Ota_Name_Gen
    Dim _Ota_Nomarxia
    Dim _Ota_Perifereia
    Dim _Ota_DD_ID
    Dim _Ota_ID
    Dim f_Def_GazSt_ID
    Dim f_Def_GazSt_Descr
    Dim _OtaDescr
    Dim _OtaDDDescr
    Dim _TorlafenKeys
    Dim _Place
    Dim _Days_B_Expiration
    ''' <summary>
    ''' Matches the twelve entries, indices 0 to 11, that Item and Value return, so it can serve as
    ''' a loop bound over them.
    ''' </summary>
    Public Length As Integer = 12
    Public Table_Name As String = "Ota_Params"

    ''' <summary>
    ''' Every field starts as Nothing, so each _IsNull property reports True until its setter is
    ''' called.
    ''' </summary>
    Sub New()
        _Ota_IsDimos = Nothing
        _Ota_Name = Nothing
        _Ota_Name_Gen = Nothing
        _Ota_Nomarxia = Nothing
        _Ota_Perifereia = Nothing

        _Ota_Text = Nothing
        _Ota_DD_ID = Nothing
        _Ota_ID = Nothing
        _OtaDDDescr = Nothing
        _OtaDescr = Nothing
        _Place = Nothing
        _Days_B_Expiration = Nothing

        f_Def_GazSt_Descr = Nothing
        f_Def_GazSt_ID = Nothing

    End Sub
    ''' <summary>
    ''' Returns the column name at index i, in the same order Value uses: Item(7) is "Ota_ID" and
    ''' Value(7) is that row's Ota_ID. Only column 1 of the 12-by-2 array is filled. An i outside 0
    ''' to 11 throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String
        Dim _Arr(11, 1) As String
        _Arr(0, 1) = "Ota_IsDimos"
        _Arr(1, 1) = "Ota_Text"
        _Arr(2, 1) = "Ota_Name"
        _Arr(3, 1) = "Ota_Name_Gen"
        _Arr(4, 1) = "Ota_Nomarxia"
        _Arr(5, 1) = "Ota_Perifereia"
        _Arr(6, 1) = "Ota_DD_ID"
        _Arr(7, 1) = "Ota_ID"
        _Arr(8, 1) = "TorlafenKeys"
        _Arr(9, 1) = "Place"
        _Arr(10, 1) = "Days_B_Expiration"
        _Arr(11, 1) = "f_Def_GazSt_ID"
        Item = _Arr(i, 1)
    End Function

    ''' <summary>
    ''' Builds the array fresh on each call by reading every listed property. The getters'
    ''' conversions therefore run even when only one index is asked for, and a getter that cannot
    ''' convert its field throws here.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String
        Dim _Arr(11, 1) As String
        ' Assigning to a String element converts the typed result: an Ota_IsDimos of True becomes
        ' "True", and an Ota_ID of 5 becomes "5". An unset field stays Nothing.
        _Arr(0, 1) = Ota_IsDimos
        _Arr(1, 1) = Ota_Text
        _Arr(2, 1) = Ota_Name
        _Arr(3, 1) = Ota_Name_Gen
        _Arr(4, 1) = Ota_Nomarxia
        _Arr(5, 1) = Ota_Perifereia

        _Arr(6, 1) = Ota_DD_ID
        _Arr(7, 1) = Ota_ID
        _Arr(8, 1) = TorlafenKeys
        _Arr(9, 1) = Place
        _Arr(10, 1) = Days_B_Expiration
        _Arr(11, 1) = f_Def_GazSt_ID
        Value = _Arr(i, 1)
    End Function

    ''' <summary>
    ''' Tests the raw field rather than the Ota_IsDimos getter, so the Boolean conversion is not
    ''' triggered.
    ''' </summary>
    Public ReadOnly Property Ota_IsDImos_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_IsDImos_IsNull
        Get
            Ota_IsDImos_IsNull = _Ota_IsDimos Is Nothing
        End Get
    End Property
    ''' <summary>
    ''' Declared without As, so the property is Object. Its getter can therefore return Nothing for
    ''' an unset field instead of False.
    ''' </summary>
    Public Property Ota_IsDimos Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_IsDimos
        Get
            If Ota_IsDImos_IsNull Then
                Return Nothing
            Else
                ' A stored "True" or a number converts here, and any nonzero number gives True. A
                ' value that cannot be read as Boolean throws InvalidCastException.
                Return CType(_Ota_IsDimos, Boolean)
            End If
        End Get
        Set(ByVal Value)
            _Ota_IsDimos = Value
        End Set
    End Property

    Public ReadOnly Property Ota_Text_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Text_IsNull
        Get
            Ota_Text_IsNull = (_Ota_Text Is Nothing)
        End Get
    End Property
    Public Property Ota_Text() Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Text
        Get
            If Ota_Text_IsNull Then
                ' Assigning to the property name sets the return value, which gives the same
                ' result as Return Nothing in the other getters.
                Ota_Text = Nothing
            Else
                Return CType(_Ota_Text, String)
            End If
        End Get
        Set(ByVal Value)
            _Ota_Text = Value
        End Set
    End Property
    Public ReadOnly Property Ota_Name_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Name_IsNull
        Get
            Ota_Name_IsNull = (_Ota_Name Is Nothing)
        End Get
    End Property
    Public Property Ota_Name() Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Name
        Get
            If Ota_Name_IsNull Then
                Return Nothing
            Else
                Return CType(_Ota_Name, String)
            End If
        End Get
        Set(ByVal Value)
            _Ota_Name = Value
        End Set
    End Property
    Public ReadOnly Property Ota_Name_Gen_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Name_Gen_IsNull
        Get
            Ota_Name_Gen_IsNull = (_Ota_Name_Gen Is Nothing)
        End Get
    End Property
    Public Property Ota_Name_Gen() Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Name_Gen
        Get
            If Ota_Name_Gen_IsNull Then
                Return Nothing
            Else
                Return CType(_Ota_Name_Gen, String)
            End If
        End Get
        Set(ByVal Value)
            _Ota_Name_Gen = Value
        End Set
    End Property
    Public ReadOnly Property Ota_Nomarxia_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Nomarxia_IsNull
        Get
            Ota_Nomarxia_IsNull = (_Ota_Nomarxia Is Nothing)
        End Get
    End Property
    Public Property Ota_Nomarxia() Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Nomarxia
        Get
            If Ota_Nomarxia_IsNull Then
                Return Nothing
            Else
                Return CType(_Ota_Nomarxia, String)
            End If
        End Get
        Set(ByVal Value)
            _Ota_Nomarxia = Value
        End Set
    End Property
    Public ReadOnly Property Ota_Perifereia_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Perifereia_IsNull
        Get
            Ota_Perifereia_IsNull = (_Ota_Perifereia Is Nothing)
        End Get
    End Property
    Public Property Ota_Perifereia() Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_Perifereia
        Get
            If Ota_Perifereia_IsNull Then
                Return Nothing
            Else
                Return CType(_Ota_Perifereia, String)
            End If
        End Get
        Set(ByVal Value)
            _Ota_Perifereia = Value
        End Set
    End Property
    Public ReadOnly Property Ota_DD_ID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_DD_ID_IsNull
        Get
            Ota_DD_ID_IsNull = (_Ota_DD_ID Is Nothing)
        End Get
    End Property
    Public Property Ota_DD_ID Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_DD_ID
        Get
            If Ota_DD_ID_IsNull Then
                Return Nothing
            Else
                ' A numeric string such as "12" converts to 12. Text that is not a number throws
                ' InvalidCastException, unlike Def_GazSt_ID below, which catches the failure.
                Return CType(_Ota_DD_ID, Integer)
            End If
        End Get
        Set(ByVal Value)
            _Ota_DD_ID = Value
        End Set
    End Property
    Public ReadOnly Property Ota_ID_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_ID_IsNull
        Get
            Ota_ID_IsNull = (_Ota_ID Is Nothing)
        End Get
    End Property
    Public Property Ota_ID Implements Fleet_Manage.Interfaces.IOTA_Params.Ota_ID
        Get
            If Ota_ID_IsNull Then
                Return Nothing
            Else
                Return CType(_Ota_ID, Integer)
            End If
        End Get
        Set(ByVal Value)
            _Ota_ID = Value
        End Set
    End Property
    Public ReadOnly Property OtaDescr_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.OtaDescr_IsNull
        Get
            OtaDescr_IsNull = (_OtaDescr Is Nothing)
        End Get
    End Property
    Public Property OtaDescr() Implements Fleet_Manage.Interfaces.IOTA_Params.OtaDescr
        Get
            If OtaDescr_IsNull Then
                Return Nothing
            Else
                Return CType(_OtaDescr, String)
            End If
        End Get
        Set(ByVal Value)
            _OtaDescr = Value
        End Set
    End Property
    Public ReadOnly Property OtaDDDescr_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.OtaDDDescr_IsNull
        Get
            OtaDDDescr_IsNull = (_OtaDDDescr Is Nothing)
        End Get
    End Property
    Public Property OtaDDDescr() Implements Fleet_Manage.Interfaces.IOTA_Params.OtaDDDescr
        Get
            If OtaDDDescr_IsNull Then
                Return Nothing
            Else
                Return CType(_OtaDDDescr, String)
            End If
        End Get
        Set(ByVal Value)
            _OtaDDDescr = Value
        End Set
    End Property

    Public ReadOnly Property TorlafenKeys_IsNull() As Boolean Implements Fleet_Manage.Interfaces.IOTA_Params.TorlafenKeys_IsNull
        Get
            TorlafenKeys_IsNull = (_TorlafenKeys Is Nothing)
        End Get
    End Property
    Public Property TorlafenKeys() Implements Fleet_Manage.Interfaces.IOTA_Params.TorlafenKeys
        Get
            If TorlafenKeys_IsNull Then
                Return Nothing
            Else
                ' Converts the same way as Ota_IsDimos: a stored 0 gives False and any other
                ' number gives True.
                Return CType(_TorlafenKeys, Boolean)
            End If
        End Get
        Set(ByVal Value)
            _TorlafenKeys = Value
        End Set
    End Property
    ''' <summary>
    ''' Has no matching _IsNull property, so the getter tests the field directly. Days_B_Expiration
    ''' below does the same.
    ''' </summary>
    Public Property Place() Implements Fleet_Manage.Interfaces.IOTA_Params.Place
        Get
            If _Place Is Nothing Then
                Return Nothing
            Else
                Return CType(_Place, String)
            End If
        End Get
        Set(ByVal Value)
            _Place = Value
        End Set
    End Property
    Public Property Days_B_Expiration() Implements Fleet_Manage.Interfaces.IOTA_Params.Days_B_Expiration
        Get
            If _Days_B_Expiration Is Nothing Then
                Return Nothing
            Else
                ' Always converted to String, even when a number was stored: 30 comes back as
                ' "30".
                Return CType(_Days_B_Expiration, String)
            End If
        End Get
        Set(ByVal Value)
            _Days_B_Expiration = Value
        End Set
    End Property
    Public Property Def_GazSt_ID() Implements Fleet_Manage.Interfaces.IOTA_Params.Def_GazSt_ID
        Get
            ' Any conversion failure, such as a stored "abc", is caught and returned as Nothing.
            ' Callers therefore cannot tell a bad value from an unset one.
            Try
                If f_Def_GazSt_ID Is Nothing Then
                    Return Nothing
                Else
                    Return CType(f_Def_GazSt_ID, Integer)
                End If
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value)
            f_Def_GazSt_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' SelectStatement aliases g.GazSt_Descr to this property's name, Def_GazSt_Descr. Like Place,
    ''' it has no _IsNull companion.
    ''' </summary>
    Public Property Def_GazSt_Descr() Implements Fleet_Manage.Interfaces.IOTA_Params.Def_GazSt_Descr
        Get
            If f_Def_GazSt_Descr Is Nothing Then
                Return Nothing
            Else
                Return CType(f_Def_GazSt_Descr, String)
            End If
        End Get
        Set(ByVal Value)
            f_Def_GazSt_Descr = Value
        End Set
    End Property

    ''' <summary>
    ''' Begins with a space and has no SELECT keyword, so it is appended after one. The left joins
    ''' keep parameter rows that have no matching row in torlafen_ota, torlafen_dd or Gaz_Station; the
    ''' joined columns then read null.
    ''' </summary>
    Public Shared SelectStatement As String = " T1.OTA_IsDimos, T1.OTA_Text, T1.OTA_Name, T1.OTA_Name_Gen, T1.OTA_Nomarxia, T1.OTA_Perifereia, T1.OTA_DD_ID, T3.DDDescr, T1.OTA_ID, T2.otadescr, T1.Place, T1.Days_B_Expiration, T1.Def_GazSt_ID, g.GazSt_Descr as Def_GazSt_Descr from (torlafen_ota_params T1 left join torlafen_ota T2 on T1.Ota_ID=T2.OtaID) left join torlafen_dd T3 on T1.Ota_DD_ID=T3.DDID left join Gaz_Station as g on T1.Def_GazSt_ID = g.GazSt_ID"
End Class
