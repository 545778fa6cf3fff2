Imports Fleet_Manage.Interfaces
''' <summary>
''' One local authority (OTA) row of Torlafen_Ota, with the names of its prefecture (Nomos) and
''' prefecture authority (Nomarxia). Raw values are stored; getters return Nothing when a conversion fails.
''' </summary>
<Serializable()> Public Class Ota : Implements IOta

    ''' <summary>
    ''' Column list and FROM for "SELECT [TOP n] " & SelectStatement & " WHERE ..." / " ORDER BY OtaDescr".
    ''' The OTA table is T1 (the filtered loader names T1.OtaID, T1.NomosID ...); the joined tables add only
    ''' NomosDescr and NomarxDescr, so the unqualified OtaID and OtaDescr the loaders append stay unambiguous.
    ''' </summary>
    Public Shared SelectStatement As String = " T1.OtaID, T1.IsDimos, T1.OtaDescr, T1.NomosID, T1.NomarxID, T1.OtaPopul, T1.IsSpecialLix, T1.Kod_Eklog, " & _
        "T2.NomosDescr, T3.NomarxDescr FROM Torlafen_Ota T1 LEFT JOIN Nomos T2 ON T1.NomosID = T2.NomosID " & _
        "LEFT JOIN Nomarxia T3 ON T1.NomarxID = T3.NomarxID"

    ''' <summary>
    ''' Ten fields, one per column of SelectStatement and in its order; each _IsNull property tests
    ''' only for Nothing, so a DBNull.Value assigned here reports False there while the getter still
    ''' yields Nothing.
    ''' </summary>
    Private _OtaID As Object
    Private _IsDimos As Object
    Private _OtaDescr As Object
    Private _NomosID As Object
    Private _NomarxID As Object
    Private _OtaPopul As Object
    Private _IsSpecialLix As Object
    Private _Kod_Eklog As Object
    Private _NomosDescr As Object
    Private _NomarxDescr As Object

    ''' <summary>
    ''' True only before a value is assigned or after Nothing is assigned.
    ''' </summary>
    Public ReadOnly Property OtaID_IsNull() As Boolean Implements IOta.OtaID_IsNull
        Get
            Return _OtaID Is Nothing
        End Get
    End Property

    Public Property OtaID() As Object Implements IOta.OtaID
        Get
            If _OtaID Is Nothing Then Return Nothing
            Try
                ' Example: a stored Decimal 305 or string "305" gives the Long 305; "305a" fails
                ' IsNumeric and returns Nothing without entering the Catch.
                If IsNumeric(_OtaID) Then Return CLng(_OtaID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OtaID = Value
        End Set
    End Property

    Public ReadOnly Property IsDimos_IsNull() As Boolean Implements IOta.IsDimos_IsNull
        Get
            Return _IsDimos Is Nothing
        End Get
    End Property

    Public Property IsDimos() As Object Implements IOta.IsDimos
        Get
            If _IsDimos Is Nothing Then Return Nothing
            Try
                ' CBool maps 0 to False and any other number to True, and accepts "True", "False"
                ' and numeric text such as "1"; other text such as "yes" throws and is swallowed.
                Return CBool(_IsDimos)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _IsDimos = Value
        End Set
    End Property

    Public ReadOnly Property OtaDescr_IsNull() As Boolean Implements IOta.OtaDescr_IsNull
        Get
            Return _OtaDescr Is Nothing
        End Get
    End Property

    Public Property OtaDescr() As Object Implements IOta.OtaDescr
        Get
            If _OtaDescr Is Nothing Then Return Nothing
            Try
                Return CStr(_OtaDescr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OtaDescr = Value
        End Set
    End Property

    Public ReadOnly Property NomosID_IsNull() As Boolean Implements IOta.NomosID_IsNull
        Get
            Return _NomosID Is Nothing
        End Get
    End Property

    Public Property NomosID() As Object Implements IOta.NomosID
        Get
            If _NomosID Is Nothing Then Return Nothing
            Try
                ' NomosID and NomarxID are Torlafen_Ota columns, so they can be set even when the
                ' matching NomosDescr or NomarxDescr from the LEFT JOIN is null.
                If IsNumeric(_NomosID) Then Return CLng(_NomosID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomosID = Value
        End Set
    End Property

    Public ReadOnly Property NomarxID_IsNull() As Boolean Implements IOta.NomarxID_IsNull
        Get
            Return _NomarxID Is Nothing
        End Get
    End Property

    Public Property NomarxID() As Object Implements IOta.NomarxID
        Get
            If _NomarxID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_NomarxID) Then Return CLng(_NomarxID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomarxID = Value
        End Set
    End Property

    Public ReadOnly Property OtaPopul_IsNull() As Boolean Implements IOta.OtaPopul_IsNull
        Get
            Return _OtaPopul Is Nothing
        End Get
    End Property

    Public Property OtaPopul() As Object Implements IOta.OtaPopul
        Get
            If _OtaPopul Is Nothing Then Return Nothing
            Try
                ' A population above Long.MaxValue passes IsNumeric but makes CLng throw
                ' OverflowException, caught below; a fractional value such as 1200.5 rounds to the
                ' even 1200.
                If IsNumeric(_OtaPopul) Then Return CLng(_OtaPopul)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OtaPopul = Value
        End Set
    End Property

    Public ReadOnly Property IsSpecialLix_IsNull() As Boolean Implements IOta.IsSpecialLix_IsNull
        Get
            Return _IsSpecialLix Is Nothing
        End Get
    End Property

    Public Property IsSpecialLix() As Object Implements IOta.IsSpecialLix
        Get
            If _IsSpecialLix Is Nothing Then Return Nothing
            Try
                ' Same CBool rules as IsDimos: 1 or -1 give True, 0 gives False.
                Return CBool(_IsSpecialLix)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _IsSpecialLix = Value
        End Set
    End Property

    Public ReadOnly Property Kod_Eklog_IsNull() As Boolean Implements IOta.Kod_Eklog_IsNull
        Get
            Return _Kod_Eklog Is Nothing
        End Get
    End Property

    Public Property Kod_Eklog() As Object Implements IOta.Kod_Eklog
        Get
            If _Kod_Eklog Is Nothing Then Return Nothing
            Try
                ' Handled as text, not a number, so a value like "007" keeps its zeros when the
                ' source hands it over as a string.
                Return CStr(_Kod_Eklog)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Kod_Eklog = Value
        End Set
    End Property

    Public ReadOnly Property NomosDescr_IsNull() As Boolean Implements IOta.NomosDescr_IsNull
        Get
            Return _NomosDescr Is Nothing
        End Get
    End Property

    Public Property NomosDescr() As Object Implements IOta.NomosDescr
        Get
            If _NomosDescr Is Nothing Then Return Nothing
            Try
                Return CStr(_NomosDescr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomosDescr = Value
        End Set
    End Property

    Public ReadOnly Property NomarxDescr_IsNull() As Boolean Implements IOta.NomarxDescr_IsNull
        Get
            Return _NomarxDescr Is Nothing
        End Get
    End Property

    Public Property NomarxDescr() As Object Implements IOta.NomarxDescr
        Get
            If _NomarxDescr Is Nothing Then Return Nothing
            Try
                ' Null in the result when NomarxID is null or matches no Nomarxia row, because of
                ' the LEFT JOIN.
                Return CStr(_NomarxDescr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _NomarxDescr = Value
        End Set
    End Property

End Class

<Serializable()> Public Class OtaCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Ota
        Get
            ' CType fails with InvalidCastException for an element of another type added through
            ' IList; indexes run 0 to Count - 1.
            Return CType(Me.List(index), Ota)
        End Get
    End Property

    Public Sub Add(ByVal item As Ota)
        ' Appends at index Count, so the order of Add calls is the order ToArray returns.
        Me.List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Ota)
        ' Index may be 0 to Count; later elements shift up by one, and any other index throws
        ' ArgumentOutOfRangeException.
        Me.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Ota()
        ' An empty collection gives the bound -1, so a zero-length array.
        Dim arr(Me.Count - 1) As Ota
        Dim i As Integer
        For i = 0 To Me.Count - 1
            ' Same instances, new array: reordering the array leaves the collection untouched.
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
