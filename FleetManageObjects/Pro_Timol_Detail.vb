' Holds one row of the Pro_OikTimolDetail table as loosely typed values, and supplies the shared
' text used to read such rows. Each property keeps whatever it is given in an Object field and
' converts only on read: numeric ones to Decimal or Long, text ones to String, with Nothing for an
' unset field. sSQL joins the column fragments and the join clause from
' Pro_Timol_Properties.Detail into one select list plus from clause. Pro_Timol_DetailCollection is
' a typed list of these rows with positional access and array export.
Imports Fleet_Manage.Interfaces
Public Class Pro_Timol_Detail
    Implements IPro_Timol_Detail

    Public Length As Integer = 17
    ''' <summary>
    ''' The fields are typed Object, so a setter accepts any value without checking it; conversion,
    ''' and any failure, happens only when a getter reads the field.
    ''' </summary>
    Dim f_TimolDetailID, f_TimolID, f_OikEidosID, f_TimolDetailPerigr, f_MonadaMetris, f_Posotita, f_TimiMonados, f_EkptosiPerc, f_EkptosiPoso, f_KatharoPoso, f_FPAPoso, f_TimolDKatigID, f_FPAPerc As Object
    Public Table_Name As String = "Pro_oiktimoldetail"
    ''' <summary>
    ''' Built once, when the class is first used, from the shared fragments in
    ''' Pro_Timol_Properties.Detail; later changes to those fragments do not reach it. Only
    ''' TimolDetailID lacks a leading comma, so it must stay first, and fragments set to "" drop
    ''' out. The first three pieces give "  T1.TimolDetailID, T1.EkptosiPerc, T1.EkptosiPoso". The
    ''' text has no SELECT keyword and ends after the joins, so a caller adds the keyword in front
    ''' and any WHERE or ORDER BY after.
    ''' </summary>
    Public Shared sSQL As String = " " & Pro_Timol_Properties.Detail.TimolDetailID & Pro_Timol_Properties.Detail.EkptosiPerc & Pro_Timol_Properties.Detail.EkptosiPoso & Pro_Timol_Properties.Detail.FPAPerc & Pro_Timol_Properties.Detail.FPAPoso & Pro_Timol_Properties.Detail.KatharoPoso & Pro_Timol_Properties.Detail.MonadaMetris & Pro_Timol_Properties.Detail.OikEidosID & Pro_Timol_Properties.Detail.OikTimolDetailTS & Pro_Timol_Properties.Detail.Posotita & Pro_Timol_Properties.Detail.TimiMonados & Pro_Timol_Properties.Detail.TimolDApothID & Pro_Timol_Properties.Detail.TimolDetailPerigr & Pro_Timol_Properties.Detail.TimolDKatigID & Pro_Timol_Properties.Detail.TimolDKodXrisisID & Pro_Timol_Properties.Detail.TimolID & Pro_Timol_Properties.Detail.ToInventory & Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosDescr & Pro_Timol_Properties.Detail.Oikonomiki_D.OikEidosShort & Pro_Timol_Properties.Detail.Oikonomiki_D.OikKatParastatikoy & " from " & Pro_Timol_Properties.Detail.b & " " & Pro_Timol_Properties.Detail.Oikonomiki_D.Oikonomiki_Join
    Public Property EkptosiPerc() As Object Implements IPro_Timol_Detail.EkptosiPerc
        Get
            ' A Nothing field returns before conversion, and the Catch turns a failed conversion,
            ' such as DBNull or non-numeric text, into Nothing instead of an exception.
            Try
                If f_EkptosiPerc Is Nothing Then : Return Nothing : End If
                ' CDec takes numbers and numeric strings read in the current culture, so "12.5"
                ' gives 12.5D where the decimal separator is a point.
                Return CDec(f_EkptosiPerc)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_EkptosiPerc = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same Decimal rule as EkptosiPerc: an unset or unconvertible value reads back as
    ''' Nothing.
    ''' </summary>
    Public Property EkptosiPoso() As Object Implements IPro_Timol_Detail.EkptosiPoso
        Get
            Try
                If f_EkptosiPoso Is Nothing Then : Return Nothing : End If
                Return CDec(f_EkptosiPoso)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_EkptosiPoso = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same Decimal rule, so DBNull from a database row reads as Nothing rather than 0.
    ''' </summary>
    Public Property FPAPerc() As Object Implements IPro_Timol_Detail.FPAPerc
        Get
            Try
                If f_FPAPerc Is Nothing Then : Return Nothing : End If
                Return CDec(f_FPAPerc)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_FPAPerc = Value
        End Set
    End Property

    Public Property FPAPoso() As Object Implements IPro_Timol_Detail.FPAPoso
        Get
            Try
                If f_FPAPoso Is Nothing Then : Return Nothing : End If
                Return CDec(f_FPAPoso)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_FPAPoso = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same Decimal rule as the other amounts: unset or unconvertible values read as
    ''' Nothing.
    ''' </summary>
    Public Property KatharoPoso() As Object Implements IPro_Timol_Detail.KatharoPoso
        Get
            Try
                If f_KatharoPoso Is Nothing Then : Return Nothing : End If
                Return CDec(f_KatharoPoso)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_KatharoPoso = Value
        End Set
    End Property

    Public Property MonadaMetris() As Object Implements IPro_Timol_Detail.MonadaMetris
        Get
            ' Unlike the numeric getters, this one has no Try, so a failed CStr conversion, for
            ' example of DBNull, reaches the caller as an exception.
            If f_MonadaMetris Is Nothing Then : Return Nothing : End If
            Return CStr(f_MonadaMetris)
        End Get
        Set(ByVal Value As Object)
            f_MonadaMetris = Value
        End Set
    End Property

    Public Property OikEidosID() As Object Implements IPro_Timol_Detail.OikEidosID
        Get
            Try
                If f_OikEidosID Is Nothing Then : Return Nothing : End If
                ' CLng rounds a fraction to the nearest whole number, halves to even, so 2.5 reads
                ' as 2 and 3.5 as 4. A value outside the Long range raises an overflow that the
                ' Catch returns as Nothing.
                Return CLng(f_OikEidosID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_OikEidosID = Value
        End Set
    End Property

    ''' <summary>
    ''' Follows the same Decimal rule as the amount properties.
    ''' </summary>
    Public Property Posotita() As Object Implements IPro_Timol_Detail.Posotita
        Get
            Try
                If f_Posotita Is Nothing Then : Return Nothing : End If
                Return CDec(f_Posotita)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_Posotita = Value
        End Set
    End Property

    Public Property TimiMonados() As Object Implements IPro_Timol_Detail.TimiMonados
        Get
            Try
                If f_TimiMonados Is Nothing Then : Return Nothing : End If
                Return CDec(f_TimiMonados)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimiMonados = Value
        End Set
    End Property

    Public Property TimolDetailID() As Object Implements IPro_Timol_Detail.TimolDetailID
        Get
            Try
                If f_TimolDetailID Is Nothing Then : Return Nothing : End If
                ' Follows the same Long conversion and rounding as OikEidosID.
                Return CLng(f_TimolDetailID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolDetailID = Value
        End Set
    End Property

    Public Property TimolDetailPerigr() As Object Implements IPro_Timol_Detail.TimolDetailPerigr
        Get
            ' Follows the same uncaught CStr conversion as MonadaMetris.
            If f_TimolDetailPerigr Is Nothing Then : Return Nothing : End If
            Return CStr(f_TimolDetailPerigr)
        End Get
        Set(ByVal Value As Object)
            f_TimolDetailPerigr = Value
        End Set
    End Property

    Public Property TimolDKatigID() As Object Implements IPro_Timol_Detail.TimolDKatigID
        Get
            Try
                If f_TimolDKatigID Is Nothing Then : Return Nothing : End If
                ' Follows the same Long conversion as OikEidosID; an unset or unconvertible value
                ' reads as Nothing.
                Return CLng(f_TimolDKatigID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolDKatigID = Value
        End Set
    End Property

    Public Property TimolID() As Object Implements IPro_Timol_Detail.TimolID
        Get
            Try
                If f_TimolID Is Nothing Then : Return Nothing : End If
                ' Follows the same Long conversion as OikEidosID.
                Return CLng(f_TimolID)
            Catch ex As Exception
                Return Nothing
            End Try
        End Get
        Set(ByVal Value As Object)
            f_TimolID = Value
        End Set
    End Property
#Region " Oikonomiki "
    ''' <summary>
    ''' These hold the lookup text columns that sSQL takes from the joined OikEidos and
    ''' OikKatParastatikoy tables.
    ''' </summary>
    Dim f_OikEidosDescr, f_OikEidosShort, f_OikKatParastatikoy As Object
    Public Property OikEidosDescr() As Object Implements IPro_Timol_Detail.OikEidosDescr
        Get
            ' Follows the same uncaught CStr conversion as MonadaMetris.
            If f_OikEidosDescr Is Nothing Then : Return Nothing : End If
            Return CStr(f_OikEidosDescr)
        End Get
        Set(ByVal Value As Object)
            f_OikEidosDescr = Value
        End Set
    End Property

    Public Property OikEidosShort() As Object Implements IPro_Timol_Detail.OikEidosShort
        Get
            If f_OikEidosShort Is Nothing Then : Return Nothing : End If
            Return CStr(f_OikEidosShort)
        End Get
        Set(ByVal Value As Object)
            f_OikEidosShort = Value
        End Set
    End Property

    Public Property OikKatParastatikoy() As Object Implements IPro_Timol_Detail.OikKatParastatikoy
        Get
            If f_OikKatParastatikoy Is Nothing Then : Return Nothing : End If
            Return CStr(f_OikKatParastatikoy)
        End Get
        Set(ByVal Value As Object)
            f_OikKatParastatikoy = Value
        End Set
    End Property

#End Region
    ''' <summary>
    ''' Assigns Nothing to every property, so each getter returns Nothing until a value is set.
    ''' </summary>
    Public Sub New()
        Me.EkptosiPerc = Nothing
        Me.EkptosiPoso = Nothing
        Me.FPAPerc = Nothing
        Me.FPAPoso = Nothing
        Me.KatharoPoso = Nothing
        Me.MonadaMetris = Nothing
        Me.OikEidosID = Nothing
        Me.Posotita = Nothing
        Me.TimiMonados = Nothing
        Me.TimolDetailID = Nothing
        Me.TimolDetailPerigr = Nothing
        Me.TimolDKatigID = Nothing
        Me.TimolID = Nothing
        Me.OikEidosDescr = Nothing
        Me.OikEidosShort = Nothing
        Me.OikKatParastatikoy = Nothing
    End Sub
End Class

''' <summary>
''' Typed wrapper over CollectionBase; elements enter only through Add and Insert here, which accept
''' only Pro_Timol_Detail.
''' </summary>
<Serializable()> _
Public Class Pro_Timol_DetailCollection
    Inherits CollectionBase

    Public Sub Add(ByVal item As Pro_Timol_Detail)
        List.Add(item)
    End Sub

    ''' <summary>
    ''' An index outside 0 to Count - 1 raises ArgumentOutOfRangeException from the underlying list.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As Pro_Timol_Detail
        Get
            Return CType(List(index), Pro_Timol_Detail)
        End Get
    End Property

    Public Sub Insert(ByVal index As Integer, ByVal item As Pro_Timol_Detail)
        ' index may equal Count, which appends; a larger or negative index throws.
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Pro_Timol_Detail()

        ' For Count 0 this declares arr(-1), an empty array; for Count 3 it declares indices 0 to
        ' 2.
        Dim arr(Count - 1) As Pro_Timol_Detail

        Dim i As Integer
        For i = 0 To Count - 1
            ' The array gets the same row objects, so changes made through it show in the
            ' collection.
            arr(i) = Me.Item(i)
        Next

        Return arr

    End Function

End Class
