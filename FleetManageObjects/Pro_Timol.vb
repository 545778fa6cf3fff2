' Defines two serializable row classes, Pro_Timol and Pro_Timol_Cat_KA, and a typed CollectionBase
' list for each. Each row class keeps its column values in Object fields. Setters store whatever
' they are given, and getters convert to Long, Date or String on each read, so a bad value only
' shows up when it is read. Each row class also carries a shared sSQL text that a caller completes
' into a query. The collections hold rows in insertion order and copy them out with ToArray.
Imports Fleet_Manage.Interfaces

''' <summary>
''' Binary serialization copies every instance field, including Length and Table_Name but not the
''' shared sSQL. Every value stored in an Object field must itself be serializable, or serializing
''' the row fails.
''' </summary>
<Serializable()> _
    Public Class Pro_Timol
    Implements Fleet_Manage.Interfaces.IPro_Timol
    ''' <summary>
    ''' Backing fields are typed Object so any value, including DBNull.Value or a string, can be
    ''' stored. No type is enforced until a getter converts the value.
    ''' </summary>
    Private f_TimolID As Object
    Private f_Xrisi As Object
    Private f_TimolNum As Object
    Private f_TimolSeira As Object
    Private f_TimolDateEkdos As Object
    Private f_TimoldateParal As Object
    Private f_TimolTmimaID As Object
    Private f_TimolYpirID As Object
    Private f_TimolTypeID As Object
    Private f_TimolPromithID As Object
    Private f_TimolKatigID As Object
    Private f_TimolPerigr As Object
    Private f_OikExodaID As Object
    Private f_OmadKratisID As Object
    Private f_TimolSxolia As Object
    Private f_TimolApothID As Object
    Private f_OikTimolAnathID As Object
    Private f_TimolApofasi As Object
    Private f_P_ID As Object
    Private f_Extra_ID As Object
    Private f_Extra_Descr As Object
    Private f_OikTmimaDescr As Object
    Private f_OikYpirDescr As Object
    Private f_OikTypeParastatikoyDescr As Object
    Private f_OikKatParastatikoy As Object
    Private f_OikExoCode As Object
    Private f_OikExoSort As Object
    Private f_OikTimolAnathDescr As Object
    Private f_OikPromEponymia As Object
    Private f_OmadKratisDescr As Object
    Private f_P_App_ID As Object
    Private f_P_Cat_Descr As Object
    Private f_P_KA As Object
    ''' <summary>
    ''' Holds 33, which equals the number of private backing fields declared above. It is a public
    ''' mutable instance field, so a caller can change it per object.
    ''' </summary>
    Public Length As Integer = 33
    ''' <summary>
    ''' A public, mutable, per-instance text. Unlike sSQL, it is serialized with the row and can
    ''' differ between instances.
    ''' </summary>
    Public Table_Name As String = "Pro_oiktimol"
    ''' <summary>
    ''' Long-typed getter pattern, shared by the other ID getters that use CLng. The value is
    ''' converted on every read and returned boxed as Object. Examples: a stored "42" gives 42L. A
    ''' stored 7.5 gives 8, because CLng rounds halves to even, so 6.5 gives 6. A stored "abc" or
    ''' DBNull.Value makes CLng throw, and the Catch turns that into Nothing.
    ''' </summary>
    Public Property OikExodaID() As Object Implements IPro_Timol.OikExodaID
        Get
            Try
                If f_OikExodaID Is Nothing Then
                    ' Assigning to the property name inside Get sets the return value; it does not
                    ' call the setter, so the backing field stays unchanged.
                    OikExodaID = Nothing
                Else
                    ' DBNull.Value is not Nothing, so it passes the check above and reaches CLng.
                    ' That call throws and is handled by the Catch below.
                    OikExodaID = CLng(f_OikExodaID)
                End If
            Catch ex As Exception
                ' Any conversion failure, including OverflowException for a number outside the
                ' Long range, is swallowed here. The caller then cannot tell a failed conversion
                ' from a field that was never set.
                OikExodaID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            ' The raw value is stored as given. Validation only happens when a getter converts it,
            ' so storing "abc" succeeds and reading it later returns Nothing.
            f_OikExodaID = Value
        End Set
    End Property
    ''' <summary>
    ''' Same conversion pattern as OikExodaID; a non-numeric stored value reads back as Nothing.
    ''' </summary>
    Public Property OikTimolAnathID() As Object Implements IPro_Timol.OikTimolAnathID
        Get
            Try
                If f_OikTimolAnathID Is Nothing Then
                    OikTimolAnathID = Nothing
                Else
                    OikTimolAnathID = CLng(f_OikTimolAnathID)
                End If
            Catch ex As Exception
                OikTimolAnathID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_OikTimolAnathID = Value
        End Set
    End Property
    Public Property OmadKratisID() As Object Implements IPro_Timol.OmadKratisID
        Get
            Try
                If f_OmadKratisID Is Nothing Then
                    OmadKratisID = Nothing
                Else
                    OmadKratisID = CLng(f_OmadKratisID)
                End If
            Catch ex As Exception
                OmadKratisID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_OmadKratisID = Value
        End Set
    End Property
    ''' <summary>
    ''' String-typed getter pattern, shared by the other getters that use CStr. There is no Try
    ''' here, so a CStr failure reaches the caller; for example, DBNull.Value makes CStr throw
    ''' InvalidCastException.
    ''' </summary>
    Public Property TimolApofasi() As Object Implements IPro_Timol.TimolApofasi
        Get
            If f_TimolApofasi Is Nothing Then
                TimolApofasi = Nothing
            Else
                ' CStr turns a number into its text form, so a stored 1005 reads back as "1005".
                TimolApofasi = CStr(f_TimolApofasi)
            End If
        End Get
        Set(ByVal Value As Object)
            f_TimolApofasi = Value
        End Set
    End Property
    ''' <summary>
    ''' CDate parses a stored string using the current culture, so the same text can give different
    ''' dates, or fail, on machines with different regional settings. A failure is caught and
    ''' returns Nothing. A stored Date passes through unchanged.
    ''' </summary>
    Public Property TimolDateEkdos() As Object Implements IPro_Timol.TimolDateEkdos
        Get
            Try
                If f_TimolDateEkdos Is Nothing Then
                    TimolDateEkdos = Nothing
                Else
                    TimolDateEkdos = CDate(f_TimolDateEkdos)
                End If
            Catch ex As Exception
                TimolDateEkdos = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolDateEkdos = Value
        End Set
    End Property
    ''' <summary>
    ''' Same Date pattern as TimolDateEkdos, with the same culture-dependent parsing.
    ''' </summary>
    Public Property TimoldateParal() As Object Implements IPro_Timol.TimoldateParal
        Get
            Try
                If f_TimoldateParal Is Nothing Then
                    TimoldateParal = Nothing
                Else
                    TimoldateParal = CDate(f_TimoldateParal)
                End If
            Catch ex As Exception
                TimoldateParal = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimoldateParal = Value
        End Set
    End Property
    ''' <summary>
    ''' Returns a boxed Long, or Nothing. A caller comparing two rows by this property compares
    ''' Objects through late binding, not typed Longs.
    ''' </summary>
    Public Property TimolID() As Object Implements IPro_Timol.TimolID
        Get
            Try
                If f_TimolID Is Nothing Then
                    TimolID = Nothing
                Else
                    TimolID = CLng(f_TimolID)
                End If
            Catch ex As Exception
                TimolID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolID = Value
        End Set
    End Property
    Public Property TimolKatigID() As Object Implements IPro_Timol.TimolKatigID
        Get
            Try
                If f_TimolKatigID Is Nothing Then
                    TimolKatigID = Nothing
                Else
                    TimolKatigID = CLng(f_TimolKatigID)
                End If
            Catch ex As Exception
                TimolKatigID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolKatigID = Value
        End Set
    End Property
    ''' <summary>
    ''' Read as text, not as a number. A stored "007" keeps its leading zeros, while a stored
    ''' numeric 7 reads back as "7".
    ''' </summary>
    Public Property TimolNum() As Object Implements IPro_Timol.TimolNum
        Get
            If f_TimolNum Is Nothing Then
                TimolNum = Nothing
            Else
                TimolNum = CStr(f_TimolNum)
            End If
        End Get
        Set(ByVal Value As Object)
            f_TimolNum = Value
        End Set
    End Property
    Public Property TimolPerigr() As Object Implements IPro_Timol.TimolPerigr
        Get
            If f_TimolPerigr Is Nothing Then
                TimolPerigr = Nothing
            Else
                TimolPerigr = CStr(f_TimolPerigr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_TimolPerigr = Value
        End Set
    End Property
    Public Property TimolPromithID() As Object Implements IPro_Timol.TimolPromithID
        Get
            Try
                If f_TimolPromithID Is Nothing Then
                    TimolPromithID = Nothing
                Else
                    TimolPromithID = CLng(f_TimolPromithID)
                End If
            Catch ex As Exception
                TimolPromithID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolPromithID = Value
        End Set
    End Property
    ''' <summary>
    ''' Text getter; an empty string stored here is returned as an empty string, not as Nothing,
    ''' because only Nothing takes the first branch.
    ''' </summary>
    Public Property TimolSeira() As Object Implements IPro_Timol.TimolSeira
        Get
            If f_TimolSeira Is Nothing Then
                TimolSeira = Nothing
            Else
                TimolSeira = CStr(f_TimolSeira)
            End If
        End Get
        Set(ByVal Value As Object)
            f_TimolSeira = Value
        End Set
    End Property
    Public Property TimolSxolia() As Object Implements IPro_Timol.TimolSxolia
        Get
            If f_TimolSxolia Is Nothing Then
                TimolSxolia = Nothing
            Else
                TimolSxolia = CStr(f_TimolSxolia)
            End If
        End Get
        Set(ByVal Value As Object)
            f_TimolSxolia = Value
        End Set
    End Property
    Public Property TimolTmimaID() As Object Implements IPro_Timol.TimolTmimaID
        Get
            Try
                If f_TimolTmimaID Is Nothing Then
                    TimolTmimaID = Nothing
                Else
                    TimolTmimaID = CLng(f_TimolTmimaID)
                End If
            Catch ex As Exception
                TimolTmimaID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolTmimaID = Value
        End Set
    End Property
    Public Property TimolTypeID() As Object Implements IPro_Timol.TimolTypeID
        Get
            Try
                If f_TimolTypeID Is Nothing Then
                    TimolTypeID = Nothing
                Else
                    TimolTypeID = CLng(f_TimolTypeID)
                End If
            Catch ex As Exception
                TimolTypeID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolTypeID = Value
        End Set
    End Property
    Public Property TimolYpirID() As Object Implements IPro_Timol.TimolYpirID
        Get
            Try
                If f_TimolYpirID Is Nothing Then
                    TimolYpirID = Nothing
                Else
                    TimolYpirID = CLng(f_TimolYpirID)
                End If
            Catch ex As Exception
                TimolYpirID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolYpirID = Value
        End Set
    End Property
    ''' <summary>
    ''' Long conversion, like the other ID getters. A stored value of 2.5 reads as 2, because of
    ''' half-to-even rounding.
    ''' </summary>
    Public Property Xrisi() As Object Implements IPro_Timol.Xrisi
        Get
            Try
                If f_Xrisi Is Nothing Then
                    Xrisi = Nothing
                Else
                    Xrisi = CLng(f_Xrisi)
                End If
            Catch ex As Exception
                Xrisi = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_Xrisi = Value
        End Set
    End Property
    ''' <summary>
    ''' The descriptive properties from here through P_KA correspond to columns that sSQL takes from
    ''' the Header.Oikonomiki fragments, not the main header fragments.
    ''' </summary>
    Public Property OikExoCode() As Object Implements IPro_Timol.OikExoCode
        Get
            If f_OikExoCode Is Nothing Then
                OikExoCode = Nothing
            Else
                OikExoCode = CStr(f_OikExoCode)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikExoCode = Value
        End Set
    End Property
    Public Property OikKatParastatikoy() As Object Implements IPro_Timol.OikKatParastatikoy
        Get
            If f_OikKatParastatikoy Is Nothing Then
                OikKatParastatikoy = Nothing
            Else
                OikKatParastatikoy = CStr(f_OikKatParastatikoy)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikKatParastatikoy = Value
        End Set
    End Property
    Public Property OikPromEponymia() As Object Implements IPro_Timol.OikPromEponymia
        Get
            If f_OikPromEponymia Is Nothing Then
                OikPromEponymia = Nothing
            Else
                OikPromEponymia = CStr(f_OikPromEponymia)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikPromEponymia = Value
        End Set
    End Property
    Public Property OikTimolAnathDescr() As Object Implements IPro_Timol.OikTimolAnathDescr
        Get
            If f_OikTimolAnathDescr Is Nothing Then
                OikTimolAnathDescr = Nothing
            Else
                OikTimolAnathDescr = CStr(f_OikTimolAnathDescr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikTimolAnathDescr = Value
        End Set
    End Property
    Public Property OikTmimaDescr() As Object Implements IPro_Timol.OikTmimaDescr
        Get
            If f_OikTmimaDescr Is Nothing Then
                OikTmimaDescr = Nothing
            Else
                OikTmimaDescr = CStr(f_OikTmimaDescr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikTmimaDescr = Value
        End Set
    End Property
    Public Property OikTypeParastatikoyDescr() As Object Implements IPro_Timol.OikTypeParastatikoyDescr
        Get
            If f_OikTypeParastatikoyDescr Is Nothing Then
                OikTypeParastatikoyDescr = Nothing
            Else
                OikTypeParastatikoyDescr = CStr(f_OikTypeParastatikoyDescr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikTypeParastatikoyDescr = Value
        End Set
    End Property
    Public Property OikYpirDescr() As Object Implements IPro_Timol.OikYpirDescr
        Get
            If f_OikYpirDescr Is Nothing Then
                OikYpirDescr = Nothing
            Else
                OikYpirDescr = CStr(f_OikYpirDescr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikYpirDescr = Value
        End Set
    End Property
    ''' <summary>
    ''' Returned as String, so sorting rows by this property orders them as text: "10" sorts before
    ''' "9".
    ''' </summary>
    Public Property OikExoSort() As Object Implements IPro_Timol.OikExoSort
        Get
            If f_OikExoSort Is Nothing Then
                OikExoSort = Nothing
            Else
                OikExoSort = CStr(f_OikExoSort)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OikExoSort = Value
        End Set
    End Property
    Public Property OmadKratisDescr() As Object Implements IPro_Timol.OmadKratisDescr
        Get
            If f_OmadKratisDescr Is Nothing Then
                OmadKratisDescr = Nothing
            Else
                OmadKratisDescr = CStr(f_OmadKratisDescr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_OmadKratisDescr = Value
        End Set
    End Property
    ''' <summary>
    ''' Converted with CLng like the ID getters; a non-numeric value reads as Nothing, not as an
    ''' error.
    ''' </summary>
    Public Property P_App_ID() As Object Implements IPro_Timol.P_App_ID
        Get
            Try
                If f_P_App_ID Is Nothing Then
                    P_App_ID = Nothing
                Else
                    P_App_ID = CLng(f_P_App_ID)
                End If
            Catch ex As Exception
                P_App_ID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_P_App_ID = Value
        End Set
    End Property
    Public Property P_Cat_Descr() As Object Implements IPro_Timol.P_Cat_Descr
        Get
            If f_P_Cat_Descr Is Nothing Then
                P_Cat_Descr = Nothing
            Else
                P_Cat_Descr = CStr(f_P_Cat_Descr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_P_Cat_Descr = Value
        End Set
    End Property
    ''' <summary>
    ''' Unlike P_App_ID, this column comes from the main Header part of sSQL, placed just before the
    ''' Extra columns.
    ''' </summary>
    Public Property P_ID() As Object Implements IPro_Timol.P_ID
        Get
            Try
                If f_P_ID Is Nothing Then
                    P_ID = Nothing
                Else
                    P_ID = CLng(f_P_ID)
                End If
            Catch ex As Exception
                P_ID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_P_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Text getter with no Try; DBNull.Value stored here makes the read throw.
    ''' </summary>
    Public Property P_KA() As Object Implements IPro_Timol.P_KA
        Get
            If f_P_KA Is Nothing Then
                P_KA = Nothing
            Else
                P_KA = CStr(f_P_KA)
            End If
        End Get
        Set(ByVal Value As Object)
            f_P_KA = Value
        End Set
    End Property
    ''' <summary>
    ''' Filled from the column that sSQL selects literally as T1.Extra_Descr. The from and join text
    ''' at the end of sSQL must therefore define the alias T1.
    ''' </summary>
    Public Property Extra_Descr() As Object Implements IPro_Timol.Extra_Descr
        Get
            If f_Extra_Descr Is Nothing Then
                Extra_Descr = Nothing
            Else
                Extra_Descr = CStr(f_Extra_Descr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_Extra_Descr = Value
        End Set
    End Property
    ''' <summary>
    ''' Read from T1.Extra_ID in sSQL and converted with CLng; conversion failures yield Nothing.
    ''' </summary>
    Public Property Extra_ID() As Object Implements IPro_Timol.Extra_ID
        Get
            Try
                If f_Extra_ID Is Nothing Then
                    Extra_ID = Nothing
                Else
                    Extra_ID = CLng(f_Extra_ID)
                End If
            Catch ex As Exception
                Extra_ID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_Extra_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Assigns Nothing through each property setter. After construction every getter listed here
    ''' takes its Nothing branch and returns Nothing without attempting a conversion.
    ''' </summary>
    Public Sub New()
        OikExodaID = Nothing
        OikTimolAnathID = Nothing
        OmadKratisID = Nothing
        TimolApofasi = Nothing
        TimolDateEkdos = Nothing
        TimoldateParal = Nothing
        TimolID = Nothing
        TimolKatigID = Nothing
        TimolNum = Nothing
        TimolPerigr = Nothing
        TimolPromithID = Nothing
        TimolSeira = Nothing
        TimolSxolia = Nothing
        TimolTmimaID = Nothing
        TimolTypeID = Nothing
        TimolYpirID = Nothing
        Xrisi = Nothing
        P_ID = Nothing
        Extra_Descr = Nothing
        Extra_ID = Nothing
        OikExoCode = Nothing
        OikKatParastatikoy = Nothing
        OikPromEponymia = Nothing
        OikTimolAnathDescr = Nothing
        OikTmimaDescr = Nothing
        OikTypeParastatikoyDescr = Nothing
        OikYpirDescr = Nothing
        OikExoSort = Nothing
        OmadKratisDescr = Nothing
        P_App_ID = Nothing
        P_Cat_Descr = Nothing
        P_KA = Nothing
    End Sub
    ''' <summary>
    ''' Built once, when the type is first used, by concatenating the Header pieces in order.
    ''' Concatenation adds no separators, so each piece must carry its own comma or spacing, as the
    ''' inline literal does with its leading comma. The text ends with " from " followed by the
    ''' table and join fragments. It lists more columns than this class has properties.
    ''' </summary>
    Public Shared sSQL As String = " " & Pro_Timol_Properties.Header.TimolID & _
                                   Pro_Timol_Properties.Header.DipArAnalID & _
                                   Pro_Timol_Properties.Header.DipArGLID & _
                                   Pro_Timol_Properties.Header.DipArTaxID & _
                                   Pro_Timol_Properties.Header.EntalProPlirID & _
                                   Pro_Timol_Properties.Header.FromTimolID & _
                                   Pro_Timol_Properties.Header.IsGrKin & _
                                   Pro_Timol_Properties.Header.Kepyo_Type & _
                                   Pro_Timol_Properties.Header.OikErgaID & _
                                   Pro_Timol_Properties.Header.OikExodaID & _
                                   Pro_Timol_Properties.Header.OikTimolAnathID & _
                                   Pro_Timol_Properties.Header.OikTimolTS & _
                                   Pro_Timol_Properties.Header.OmadKratisID & _
                                   Pro_Timol_Properties.Header.TimolApofasi & _
                                   Pro_Timol_Properties.Header.TimolApothID & _
                                   Pro_Timol_Properties.Header.TimolArBiblGen & _
                                   Pro_Timol_Properties.Header.TimolArBiblYpir & _
                                   Pro_Timol_Properties.Header.TimolDateEkdos & _
                                   Pro_Timol_Properties.Header.TimolDateLog & _
                                   Pro_Timol_Properties.Header.TimoldateParal & _
                                   Pro_Timol_Properties.Header.TimolKatigID & _
                                   Pro_Timol_Properties.Header.TimolKodXrisisID & _
                                   Pro_Timol_Properties.Header.TimolNum & _
                                   Pro_Timol_Properties.Header.TimolPayDate & _
                                   Pro_Timol_Properties.Header.TimolPerigr & _
                                   Pro_Timol_Properties.Header.TimolPosoForKratis & _
                                   Pro_Timol_Properties.Header.TimolPromithID & _
                                   Pro_Timol_Properties.Header.TimolSeira & _
                                   Pro_Timol_Properties.Header.TimolSxolia & _
                                   Pro_Timol_Properties.Header.TimolTmimaID & _
                                   Pro_Timol_Properties.Header.TimolTypeID & _
                                   Pro_Timol_Properties.Header.TimolYpirID & _
                                   Pro_Timol_Properties.Header.Xrisi & _
                                   Pro_Timol_Properties.Header.P_ID & _
                                   ", T1.Extra_ID, T1.Extra_Descr" & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikExoCode & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikExoSort & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikKatParastatikoy & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikPromEponymia & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikTimolAnathDescr & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikTmimaDescr & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikTypeParastatikoyDescr & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OikYpirDescr & _
                                   Pro_Timol_Properties.Header.Oikonomiki.OmadKratisDescr & _
                                   Pro_Timol_Properties.Header.Oikonomiki.P_App_ID & _
                                   Pro_Timol_Properties.Header.Oikonomiki.P_Cat_Descr & _
                                   Pro_Timol_Properties.Header.Oikonomiki.P_KA & " from " & _
                                   Pro_Timol_Properties.Header.a & " " & Pro_Timol_Properties.Header.Oikonomiki.Oikonomiki_Join
End Class

''' <summary>
''' Typed list of Pro_Timol rows, built on CollectionBase, which supplies Count, Clear, RemoveAt and
''' enumeration.
''' </summary>
<Serializable()> _
    Public Class Pro_TimolCollection
    Inherits CollectionBase

    ''' <summary>
    ''' DirectCast throws InvalidCastException if the stored element is not a Pro_Timol, for example
    ''' one added through the untyped IList interface. An index outside 0 to Count-1 throws
    ''' ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Pro_Timol
        Get
            Return DirectCast(List.Item(index), Pro_Timol)
        End Get
    End Property
    ''' <summary>
    ''' The row is added by reference, not copied, so later changes to it show through the
    ''' collection. CollectionBase rejects Nothing with ArgumentNullException.
    ''' </summary>
    Public Sub Add(ByVal item As Pro_Timol)
        List.Add(item)
    End Sub
    ''' <summary>
    ''' The index may range from 0 to Count inclusive; Count appends at the end, and anything larger
    ''' throws ArgumentOutOfRangeException.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As Pro_Timol)
        List.Insert(index, item)
    End Sub
    ''' <summary>
    ''' Copies row references into a new array in list order. For example, with Count 3, arr is 0 To
    ''' 2 and gets items 0, 1 and 2. Later Add or Insert calls do not change the returned array, but
    ''' edits to the rows themselves do show.
    ''' </summary>
    Public Function ToArray() As Pro_Timol()
        Dim iLbound As Integer
        Dim iUbound As Integer
        iLbound = 0
        iUbound = Me.Count - 1
        ' For an empty collection, this declares 0 To -1, which is a valid zero-length array. The
        ' loop below then runs zero times, so an empty array is returned rather than Nothing.
        Dim arr(0 To Me.Count - 1) As Pro_Timol

        For i As Integer = iLbound To iUbound
            arr(i) = Me.Item(i)
        Next

        Return arr
    End Function

End Class

''' <summary>
''' Row class with four properties whose names and conversions match the P_ID, P_Cat_Descr, P_KA and
''' P_App_ID properties of Pro_Timol. It stores Objects and converts them on read in the same way.
''' </summary>
<Serializable()> _
  Public Class Pro_Timol_Cat_KA
    Implements Fleet_Manage.Interfaces.IPro_Timol_Cat_KA
    Private f_P_App_ID As Object
    Private f_P_Cat_Descr As Object
    Private f_P_ID As Object
    Private f_P_KA As Object
    ''' <summary>
    ''' Same CLng-with-Catch pattern; an unconvertible value reads as Nothing.
    ''' </summary>
    Public Property P_App_ID() As Object Implements IPro_Timol_Cat_KA.P_App_ID
        Get
            Try
                If f_P_App_ID Is Nothing Then
                    P_App_ID = Nothing
                Else
                    P_App_ID = CLng(f_P_App_ID)
                End If
            Catch ex As Exception
                P_App_ID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_P_App_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' CStr without Try; DBNull.Value stored here makes the read throw InvalidCastException.
    ''' </summary>
    Public Property P_Cat_Descr() As Object Implements IPro_Timol_Cat_KA.P_Cat_Descr
        Get
            If f_P_Cat_Descr Is Nothing Then
                P_Cat_Descr = Nothing
            Else
                P_Cat_Descr = CStr(f_P_Cat_Descr)
            End If
        End Get
        Set(ByVal Value As Object)
            f_P_Cat_Descr = Value
        End Set
    End Property
    ''' <summary>
    ''' A stored "15" reads back as the Long 15; a stored "x15" reads back as Nothing.
    ''' </summary>
    Public Property P_ID() As Object Implements IPro_Timol_Cat_KA.P_ID
        Get
            Try
                If f_P_ID Is Nothing Then
                    P_ID = Nothing
                Else
                    P_ID = CLng(f_P_ID)
                End If
            Catch ex As Exception
                P_ID = Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_P_ID = Value
        End Set
    End Property
    ''' <summary>
    ''' Returned as text, so a stored numeric code loses any leading zeros, while a stored string
    ''' keeps them.
    ''' </summary>
    Public Property P_KA() As Object Implements IPro_Timol_Cat_KA.P_KA
        Get
            If f_P_KA Is Nothing Then
                P_KA = Nothing
            Else
                P_KA = CStr(f_P_KA)
            End If
        End Get
        Set(ByVal Value As Object)
            f_P_KA = Value
        End Set
    End Property
    ''' <summary>
    ''' Sets all four properties to Nothing through their setters, so every getter returns Nothing
    ''' until a value is assigned.
    ''' </summary>
    Public Sub New()
        P_App_ID = Nothing
        P_Cat_Descr = Nothing
        P_ID = Nothing
        P_KA = Nothing
    End Sub
    ''' <summary>
    ''' Column list and from clause only, with a leading and a trailing space. A caller puts the
    ''' query keyword in front and can append a where or order clause directly after it.
    ''' </summary>
    Public Shared sSQL As String = " P_ID, P_Cat_Descr, P_KA, P_App_ID from Pro_Timol_Cat_KA "
  End Class
''' <summary>
''' Typed list of Pro_Timol_Cat_KA rows, with the same behaviour as Pro_TimolCollection.
''' </summary>
<Serializable()> _
       Public Class Pro_Timol_Cat_KACollection
    Inherits CollectionBase

    ''' <summary>
    ''' Throws InvalidCastException for an element of another type, and ArgumentOutOfRangeException
    ''' for an index outside 0 to Count-1.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Pro_Timol_Cat_KA
        Get
            Return DirectCast(List.Item(index), Pro_Timol_Cat_KA)
        End Get
    End Property
    ''' <summary>
    ''' Stores the reference; Nothing is rejected by CollectionBase with ArgumentNullException.
    ''' </summary>
    Public Sub Add(ByVal item As Pro_Timol_Cat_KA)
        List.Add(item)
    End Sub
    ''' <summary>
    ''' Accepts indices 0 to Count; using Count appends.
    ''' </summary>
    Public Sub Insert(ByVal index As Integer, ByVal item As Pro_Timol_Cat_KA)
        List.Insert(index, item)
    End Sub
    ''' <summary>
    ''' Returns a new array of the same row references in list order.
    ''' </summary>
    Public Function ToArray() As Pro_Timol_Cat_KA()
        Dim iLbound As Integer
        Dim iUbound As Integer
        iLbound = 0
        iUbound = Me.Count - 1
        ' With Count 0, this becomes 0 To -1, an empty array, so callers always get an array and
        ' never Nothing.
        Dim arr(0 To Me.Count - 1) As Pro_Timol_Cat_KA

        For i As Integer = iLbound To iUbound
            arr(i) = Me.Item(i)
        Next

        Return arr
    End Function

  End Class
