Imports Fleet_Manage.Interfaces
''' <summary>
''' One supplier (OikProm) of the financial program's database (Oik_ConString), with the names of its
''' tax office (OikDoy) and town (OikPoli).
''' </summary>
<Serializable()> Public Class OikProm : Implements IOikProm

    ''' <summary>
    ''' Column list and FROM, run on the Oik database; the loaders append " WHERE OikPromID=...",
    ''' "OikPromEponymia LIKE ..." and "OikPromAFM = ...", names only OikProm has.
    ''' </summary>
    Public Shared SelectStatement As String = " T1.OikPromID, T1.OikPromEponymia, T1.OikPromAddress, T1.OikPromZip, T1.OikPromTel, T1.OikPromAFM, " & _
        "T1.OikPromEponymo, T1.OikPromOnoma, T2.OikDoyDescr, T3.OikPoliDescr FROM OikProm T1 " & _
        "LEFT JOIN OikDoy T2 ON T1.OikDoyID = T2.OikDoyID LEFT JOIN OikPoli T3 ON T1.OikPoliID = T3.OikPoliID"

    ''' <summary>
    ''' OikProm has no _IsNull properties, so callers test a getter's result for Nothing; a field
    ''' holding DBNull.Value still reads as Nothing through every getter, because IsNumeric and CStr
    ''' both reject it.
    ''' </summary>
    Private _OikPromID As Object
    Private _OikPromEponymia As Object
    Private _OikPromAddress As Object
    Private _OikPromZip As Object
    Private _OikPromTel As Object
    Private _OikPromAFM As Object
    Private _OikPromEponymo As Object
    Private _OikPromOnoma As Object
    Private _OikPoliDescr As Object
    Private _OikDoyDescr As Object

    Public Property OikPromID() As Object Implements IOikProm.OikPromID
        Get
            If _OikPromID Is Nothing Then Return Nothing
            Try
                ' Only the key is turned into a number; CLng rounds half to even, so a key of
                ' 1050.5 becomes 1050 and 1051.5 becomes 1052.
                If IsNumeric(_OikPromID) Then Return CLng(_OikPromID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromID = Value
        End Set
    End Property

    Public Property OikPromEponymia() As Object Implements IOikProm.OikPromEponymia
        Get
            If _OikPromEponymia Is Nothing Then Return Nothing
            Try
                ' Returned as text even when the source is a number; a value CStr cannot convert
                ' ends as Nothing.
                Return CStr(_OikPromEponymia)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromEponymia = Value
        End Set
    End Property

    Public Property OikPromAddress() As Object Implements IOikProm.OikPromAddress
        Get
            If _OikPromAddress Is Nothing Then Return Nothing
            Try
                Return CStr(_OikPromAddress)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromAddress = Value
        End Set
    End Property

    Public Property OikPromZip() As Object Implements IOikProm.OikPromZip
        Get
            If _OikPromZip Is Nothing Then Return Nothing
            Try
                ' Kept as text rather than converted to a number, so a value given as the string
                ' "01234" keeps its leading zero.
                Return CStr(_OikPromZip)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromZip = Value
        End Set
    End Property

    Public Property OikPromTel() As Object Implements IOikProm.OikPromTel
        Get
            If _OikPromTel Is Nothing Then Return Nothing
            Try
                Return CStr(_OikPromTel)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromTel = Value
        End Set
    End Property

    Public Property OikPromAFM() As Object Implements IOikProm.OikPromAFM
        Get
            If _OikPromAFM Is Nothing Then Return Nothing
            Try
                ' No format check is made here; any value CStr accepts is returned as its text.
                Return CStr(_OikPromAFM)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromAFM = Value
        End Set
    End Property

    Public Property OikPromEponymo() As Object Implements IOikProm.OikPromEponymo
        Get
            If _OikPromEponymo Is Nothing Then Return Nothing
            Try
                Return CStr(_OikPromEponymo)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromEponymo = Value
        End Set
    End Property

    Public Property OikPromOnoma() As Object Implements IOikProm.OikPromOnoma
        Get
            If _OikPromOnoma Is Nothing Then Return Nothing
            Try
                Return CStr(_OikPromOnoma)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPromOnoma = Value
        End Set
    End Property

    ''' <summary>
    ''' OikPoliDescr and OikDoyDescr are filled from the LEFT JOINs on OikPoli and OikDoy, so they
    ''' are null in the result when OikPoliID or OikDoyID finds no match.
    ''' </summary>
    Public Property OikPoliDescr() As Object Implements IOikProm.OikPoliDescr
        Get
            If _OikPoliDescr Is Nothing Then Return Nothing
            Try
                Return CStr(_OikPoliDescr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikPoliDescr = Value
        End Set
    End Property

    Public Property OikDoyDescr() As Object Implements IOikProm.OikDoyDescr
        Get
            If _OikDoyDescr Is Nothing Then Return Nothing
            Try
                Return CStr(_OikDoyDescr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _OikDoyDescr = Value
        End Set
    End Property

End Class

<Serializable()> Public Class OikPromCollection
    Inherits CollectionBase

    ''' <summary>
    ''' CType fails with InvalidCastException if a non-OikProm object was put in through the IList
    ''' interface; an index outside 0 to Count - 1 throws ArgumentOutOfRangeException.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal index As Integer) As OikProm
        Get
            Return CType(Me.List(index), OikProm)
        End Get
    End Property

    ''' <summary>
    ''' No duplicate check: the same object, or two rows with equal OikPromID, can both be added.
    ''' </summary>
    Public Sub Add(ByVal item As OikProm)
        Me.List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As OikProm)
        ' Index 0 puts the item first; index Count appends.
        Me.List.Insert(index, item)
    End Sub

    Public Function ToArray() As OikProm()
        ' An empty collection gives the bound -1, so a zero-length array.
        Dim arr(Me.Count - 1) As OikProm
        Dim i As Integer
        For i = 0 To Me.Count - 1
            ' Shallow copy in list order: the array is new but each element is the same OikProm
            ' instance held by the collection.
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
