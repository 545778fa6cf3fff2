''' <summary>
''' Holds untyped records for the Gaz_Station and Garage tables, plus typed lists of those records
''' and of Fuel_Type items. Each record class keeps every column in an Object field. Setters store
''' whatever they are given, and getters convert on each read, turning Nothing, DBNull and values
''' that fail to convert into Nothing. A caller completes the shared SQL_Script with SELECT and any
''' filter, then fills the properties. Item and Value give the column name and its current value for
''' the same index, from 0 to Length minus 1. The three collection classes wrap CollectionBase so
''' callers add, insert, index and copy out one record type.
''' </summary>
<Serializable()> Public Class Fuel_TypeCollection
    Inherits CollectionBase

    Public Sub Add(ByVal item As Fuel_Type)
        List.Add(item)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Fuel_Type
        Get
            ' An index outside 0 to Count minus 1 makes the underlying list throw
            ' ArgumentOutOfRangeException before the cast runs.
            Return CType(List.Item(index), Fuel_Type)
        End Get
    End Property

    Public Sub Insert(ByVal index As Integer, ByVal item As Fuel_Type)
        ' Index may equal Count, which appends; items at or after index move up one place.
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Fuel_Type()
        Dim i As Integer
        ' With Count 0 the upper bound is -1, which gives a zero-length array, so the loop does
        ' not run and an empty array is returned. The array is new on each call, but it holds the
        ' same record references as the list.
        Dim arr(Me.Count - 1) As Fuel_Type
        For i = 0 To Me.Count - 1
            arr(i) = Me.Item(i)
        Next
        Return arr
    End Function
End Class
<Serializable()> Public Class Gaz_Station
    Implements Interfaces.IGaz_Station

    ''' <summary>
    ''' Every backing field is typed Object so a reader value, DBNull included, can be stored
    ''' unchanged; conversion happens only in the getters, on every read.
    ''' </summary>
    Private _GazSt_ID As Object

    Private _GazSt_Descr As Object

    Private _GazSt_Addr_Road As Object

    Private _GazSt_Addr_No As Object

    Private _GazSt_Addr_City As Object

    Private _GazSt_Addr_TK As Object

    Private _GazSt_Addr_Nomos As Object

    Private _GazSt_Tel As Object

    Private _GazSt_DOY_ID As Object

    Private _GazSt_AFM As Object

    Private _GazSt_ContactName As Object

    Private _GazSt_DOY_Descr As Object

    ''' <summary>
    ''' Column list and FROM clause only, without SELECT. The leading and trailing spaces let
    ''' callers put a keyword in front and a WHERE or ORDER BY after. The left join keeps stations
    ''' whose GazSt_DOY_ID has no TORLAFEN_DOY match, and their DOY_Descr comes back as DBNull. The
    ''' query yields 12 columns with d.DOY_Descr at position 9, so reader positions do not match the
    ''' indices of Item and Value.
    ''' </summary>
    Public Shared SQL_Script As String = " g.GazSt_ID, g.GazSt_Descr, g.GazSt_Addr_Road, g.GazSt_Addr_No, g.GazSt_Addr_City, " & _
                                         "g.GazSt_Addr_TK, g.GazSt_Addr_Nomos, g.GazSt_Tel, g.GazSt_DOY_ID, d.DOY_Descr, g.GazSt_AFM, " & _
                                         "g.GazSt_ContactName from Gaz_Station as g left join TORLAFEN_DOY as d on g.GazSt_DOY_ID=d.DOY_ID "

    ''' <summary>
    ''' Counts the indices Item and Value accept, 0 to 10. GazSt_DOY_Descr is not among them, and it
    ''' is the one value taken from the joined table.
    ''' </summary>
    Public Length As Integer = 11

    ''' <summary>
    ''' Holds only the base table name, while SQL_Script refers to it through the alias g and also
    ''' joins TORLAFEN_DOY.
    ''' </summary>
    Public Table_Name As String = "Gaz_Station"

    ''' <summary>
    ''' Returns the column name for index i in the same order Value uses, so Item(8) is
    ''' "GazSt_DOY_ID" and Value(8) is that column's number as text.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String
        ' The array is rebuilt on each call, and only its second column is filled and read. Any i
        ' outside 0 to 10 throws IndexOutOfRangeException.
        Dim lookup(10, 1) As String

        lookup(0, 1) = "GazSt_ID"
        lookup(1, 1) = "GazSt_Descr"
        lookup(2, 1) = "GazSt_Addr_Road"
        lookup(3, 1) = "GazSt_Addr_No"
        lookup(4, 1) = "GazSt_Addr_City"
        lookup(5, 1) = "GazSt_Addr_TK"
        lookup(6, 1) = "GazSt_Addr_Nomos"
        lookup(7, 1) = "GazSt_Tel"
        lookup(8, 1) = "GazSt_DOY_ID"
        lookup(9, 1) = "GazSt_AFM"
        lookup(10, 1) = "GazSt_ContactName"

        Return lookup(i, 1)
    End Function

    ''' <summary>
    ''' Reads through the property getters, so each entry is the converted value. A stored "42" for
    ''' GazSt_ID comes back as Long 42 and lands in the String array as "42", while a DBNull or
    ''' non-numeric entry gives Nothing.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String
        Dim lookup(10, 1) As String

        lookup(0, 1) = GazSt_ID
        lookup(1, 1) = GazSt_Descr
        lookup(2, 1) = GazSt_Addr_Road
        lookup(3, 1) = GazSt_Addr_No
        lookup(4, 1) = GazSt_Addr_City
        lookup(5, 1) = GazSt_Addr_TK
        lookup(6, 1) = GazSt_Addr_Nomos
        lookup(7, 1) = GazSt_Tel
        lookup(8, 1) = GazSt_DOY_ID
        lookup(9, 1) = GazSt_AFM
        lookup(10, 1) = GazSt_ContactName

        Return lookup(i, 1)
    End Function

    Public Property GazSt_ID() As Object Implements Interfaces.IGaz_Station.GazSt_ID
        Get
            If _GazSt_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    ' IsNumeric accepts text such as " 12 " or "12.6". CLng rounds to the nearest
                    ' whole number, to even on a tie, so "12.6" gives 13 and "12.5" gives 12. A
                    ' numeric value beyond the Long range throws OverflowException inside the Try
                    ' and also yields Nothing.
                    If IsNumeric(_GazSt_ID) Then
                        Return CLng(_GazSt_ID)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            ' Stored without any check, so a bad value only shows up later, as Nothing when read.
            _GazSt_ID = Value
        End Set
    End Property

    Public Property GazSt_Descr() As Object Implements Interfaces.IGaz_Station.GazSt_Descr
        Get
            If _GazSt_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    ' CType to String throws InvalidCastException for DBNull, which a null column
                    ' from a data reader holds, and the Catch turns that into Nothing. Numbers and
                    ' dates come back as their text.
                    Return CType(_GazSt_Descr, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_Descr = Value
        End Set
    End Property

    Public Property GazSt_Addr_Road() As Object Implements Interfaces.IGaz_Station.GazSt_Addr_Road
        Get
            If _GazSt_Addr_Road Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_GazSt_Addr_Road, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_Addr_Road = Value
        End Set
    End Property

    Public Property GazSt_Addr_No() As Object Implements Interfaces.IGaz_Station.GazSt_Addr_No
        Get
            If _GazSt_Addr_No Is Nothing Then
                Return Nothing
            Else
                Try
                    ' A house number that is not numeric, such as "12A", reads as Nothing even
                    ' though the field still holds it. A numeric one is returned as text rather
                    ' than as a number.
                    If IsNumeric(_GazSt_Addr_No) Then
                        Return CStr(_GazSt_Addr_No)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_Addr_No = Value
        End Set
    End Property

    Public Property GazSt_Addr_City() As Object Implements Interfaces.IGaz_Station.GazSt_Addr_City
        Get
            If _GazSt_Addr_City Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_GazSt_Addr_City, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_Addr_City = Value
        End Set
    End Property

    Public Property GazSt_Addr_TK() As Object Implements Interfaces.IGaz_Station.GazSt_Addr_TK
        Get
            If _GazSt_Addr_TK Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_GazSt_Addr_TK, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_Addr_TK = Value
        End Set
    End Property

    Public Property GazSt_Addr_Nomos() As Object Implements Interfaces.IGaz_Station.GazSt_Addr_Nomos
        Get
            If _GazSt_Addr_Nomos Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_GazSt_Addr_Nomos, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_Addr_Nomos = Value
        End Set
    End Property

    Public Property GazSt_Tel() As Object Implements Interfaces.IGaz_Station.GazSt_Tel
        Get
            If _GazSt_Tel Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_GazSt_Tel, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_Tel = Value
        End Set
    End Property

    Public Property GazSt_DOY_ID() As Object Implements Interfaces.IGaz_Station.GazSt_DOY_ID
        Get
            If _GazSt_DOY_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    ' DBNull fails IsNumeric, so a station stored with no tax office reads as
                    ' Nothing here rather than throwing.
                    If IsNumeric(_GazSt_DOY_ID) Then
                        Return CLng(_GazSt_DOY_ID)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_DOY_ID = Value
        End Set
    End Property

    Public Property GazSt_AFM() As Object Implements Interfaces.IGaz_Station.GazSt_AFM
        Get
            If _GazSt_AFM Is Nothing Then
                Return Nothing
            Else
                Try
                    ' Returned only when numeric, and as text, so a stored string such as
                    ' "012345678" keeps its leading zero. A value stored as a number would come
                    ' back without one.
                    If IsNumeric(_GazSt_AFM) Then
                        Return CStr(_GazSt_AFM)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_AFM = Value
        End Set
    End Property

    Public Property GazSt_ContactName() As Object Implements Interfaces.IGaz_Station.GazSt_ContactName
        Get
            If _GazSt_ContactName Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_GazSt_ContactName, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_ContactName = Value
        End Set
    End Property

    ''' <summary>
    ''' Filled from d.DOY_Descr of the join. It is not listed in Item or Value.
    ''' </summary>
    Public Property GazSt_DOY_Descr() As Object Implements Fleet_Manage.Interfaces.IGaz_Station.GazSt_DOY_Descr
        Get
            If _GazSt_DOY_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    ' An unmatched join row stores DBNull here, and the failed cast sends it to
                    ' the Catch, so it reads as Nothing.
                    Return CType(_GazSt_DOY_Descr, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _GazSt_DOY_Descr = Value
        End Set
    End Property

    ''' <summary>
    ''' Goes through every setter, DOY_Descr included, so a new record reads Nothing for every
    ''' property until a caller fills it.
    ''' </summary>
    Public Sub New()

        Me.GazSt_Addr_City = Nothing
        Me.GazSt_Addr_No = Nothing
        Me.GazSt_Addr_Nomos = Nothing

        Me.GazSt_Addr_Road = Nothing
        Me.GazSt_Addr_TK = Nothing
        Me.GazSt_AFM = Nothing

        Me.GazSt_ContactName = Nothing
        Me.GazSt_Descr = Nothing
        Me.GazSt_DOY_ID = Nothing
        Me.GazSt_ID = Nothing
        Me.GazSt_Tel = Nothing
        Me.GazSt_DOY_Descr = Nothing
    End Sub
End Class
''' <summary>
''' Same typed wrapper as Fuel_TypeCollection, for Garage records. Its ToArray also returns a
''' zero-length array when the list is empty.
''' </summary>
<Serializable()> Public Class GarageCollection
    Inherits CollectionBase

    Public Sub Add(ByVal item As Garage)
        List.Add(item)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Garage
        Get
            Return CType(List.Item(index), Garage)
        End Get
    End Property

    Public Sub Insert(ByVal index As Integer, ByVal item As Garage)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Garage()
        Dim i As Integer
        Dim arr(Me.Count - 1) As Garage
        For i = 0 To Me.Count - 1
            arr(i) = Me.Item(i)
        Next
        Return arr
    End Function
End Class
''' <summary>
''' Same typed wrapper again, for Gaz_Station records, with the same index rules for Item and
''' Insert.
''' </summary>
<Serializable()> Public Class Gaz_StationCollection
    Inherits CollectionBase

    Public Sub Add(ByVal item As Gaz_Station)
        List.Add(item)
    End Sub

    Default Public ReadOnly Property Item(ByVal index As Integer) As Gaz_Station
        Get
            Return CType(List.Item(index), Gaz_Station)
        End Get
    End Property

    Public Sub Insert(ByVal index As Integer, ByVal item As Gaz_Station)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As Gaz_Station()
        Dim i As Integer
        Dim arr(Me.Count - 1) As Gaz_Station
        For i = 0 To Me.Count - 1
            arr(i) = Me.Item(i)
        Next
        Return arr
    End Function
End Class
''' <summary>
''' Mirrors Gaz_Station column for column under the Gar_ prefix, but reads differently in three
''' places. Gar_ID converts without an IsNumeric test, and Gar_Addr_No and Gar_AFM return any value
''' as text.
''' </summary>
<Serializable()> Public Class Garage
    Implements Interfaces.IGarage

    Private _Gar_ID As Object

    Private _Gar_Descr As Object

    Private _Gar_Addr_Road As Object

    Private _Gar_Addr_No As Object

    Private _Gar_Addr_City As Object

    Private _Gar_Addr_TK As Object

    Private _Gar_Addr_Nomos As Object

    Private _Gar_Tel As Object

    Private _Gar_DOY_ID As Object

    Private _Gar_AFM As Object

    Private _Gar_ContactName As Object

    Private _Gar_DOY_Descr As Object

    ''' <summary>
    ''' Same shape as Gaz_Station.SQL_Script: no SELECT, 12 columns with d.DOY_Descr at position 9,
    ''' and a DBNull DOY_Descr where the left join finds no TORLAFEN_DOY row.
    ''' </summary>
    Public Shared SQL_Script As String = " g.Gar_ID, g.Gar_Descr, g.Gar_Addr_Road, g.Gar_Addr_No, g.Gar_Addr_City, " & _
                                         "g.Gar_Addr_TK, g.Gar_Addr_Nomos, g.Gar_Tel, g.Gar_DOY_ID, d.DOY_Descr, g.Gar_AFM, " & _
                                         "g.Gar_ContactName from Garage as g left join TORLAFEN_DOY as d on g.Gar_DOY_ID=d.DOY_ID "

    ''' <summary>
    ''' Again 11, matching Item and Value indices 0 to 10, and again Gar_DOY_Descr is not counted.
    ''' </summary>
    Public Length As Integer = 11

    Public Table_Name As String = "Garage"

    ''' <summary>
    ''' Same index order as Value, so Item(9) is "Gar_AFM" and Value(9) is its text. An index past
    ''' 10 throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String
        Dim lookup(10, 1) As String

        lookup(0, 1) = "Gar_ID"
        lookup(1, 1) = "Gar_Descr"
        lookup(2, 1) = "Gar_Addr_Road"
        lookup(3, 1) = "Gar_Addr_No"
        lookup(4, 1) = "Gar_Addr_City"
        lookup(5, 1) = "Gar_Addr_TK"
        lookup(6, 1) = "Gar_Addr_Nomos"
        lookup(7, 1) = "Gar_Tel"
        lookup(8, 1) = "Gar_DOY_ID"
        lookup(9, 1) = "Gar_AFM"
        lookup(10, 1) = "Gar_ContactName"

        Return lookup(i, 1)
    End Function

    ''' <summary>
    ''' Each entry passes through its getter first, so a Gar_ID stored as "abc" appears here as
    ''' Nothing and one stored as "7" as "7".
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String
        Dim lookup(10, 1) As String

        lookup(0, 1) = Gar_ID
        lookup(1, 1) = Gar_Descr
        lookup(2, 1) = Gar_Addr_Road
        lookup(3, 1) = Gar_Addr_No
        lookup(4, 1) = Gar_Addr_City
        lookup(5, 1) = Gar_Addr_TK
        lookup(6, 1) = Gar_Addr_Nomos
        lookup(7, 1) = Gar_Tel
        lookup(8, 1) = Gar_DOY_ID
        lookup(9, 1) = Gar_AFM
        lookup(10, 1) = Gar_ContactName

        Return lookup(i, 1)
    End Function

    Public Property Gar_ID() As Object Implements Interfaces.IGarage.Gar_ID
        Get
            If _Gar_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    ' With no IsNumeric test, non-numeric text and DBNull both make CType throw,
                    ' and the Catch turns either into Nothing. Numeric text such as "7.5" is
                    ' rounded half to even, giving 8.
                    Return CType(_Gar_ID, Long)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_ID = Value
        End Set
    End Property

    Public Property Gar_Descr() As Object Implements Interfaces.IGarage.Gar_Descr
        Get
            If _Gar_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_Gar_Descr, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_Descr = Value
        End Set
    End Property

    Public Property Gar_Addr_Road() As Object Implements Interfaces.IGarage.Gar_Addr_Road
        Get
            If _Gar_Addr_Road Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_Gar_Addr_Road, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_Addr_Road = Value
        End Set
    End Property

    Public Property Gar_Addr_No() As Object Implements Interfaces.IGarage.Gar_Addr_No
        Get
            If _Gar_Addr_No Is Nothing Then
                Return Nothing
            Else
                Try
                    ' No numeric test here, so "12A" comes back as is, where the Gaz_Station
                    ' getter would give Nothing.
                    Return CType(_Gar_Addr_No, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_Addr_No = Value
        End Set
    End Property

    Public Property Gar_Addr_City() As Object Implements Interfaces.IGarage.Gar_Addr_City
        Get
            If _Gar_Addr_City Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_Gar_Addr_City, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_Addr_City = Value
        End Set
    End Property

    Public Property Gar_Addr_TK() As Object Implements Interfaces.IGarage.Gar_Addr_TK
        Get
            If _Gar_Addr_TK Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_Gar_Addr_TK, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_Addr_TK = Value
        End Set
    End Property

    Public Property Gar_Addr_Nomos() As Object Implements Interfaces.IGarage.Gar_Addr_Nomos
        Get
            If _Gar_Addr_Nomos Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_Gar_Addr_Nomos, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_Addr_Nomos = Value
        End Set
    End Property

    Public Property Gar_Tel() As Object Implements Interfaces.IGarage.Gar_Tel
        Get
            If _Gar_Tel Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_Gar_Tel, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_Tel = Value
        End Set
    End Property

    Public Property Gar_DOY_ID() As Object Implements Interfaces.IGarage.Gar_DOY_ID
        Get
            If _Gar_DOY_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    If IsNumeric(_Gar_DOY_ID) Then
                        ' CType to Long rounds the same way CLng does, so "3.5" gives 4. A DBNull
                        ' or blank fails IsNumeric and reads as Nothing.
                        Return CType(_Gar_DOY_ID, Long)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_DOY_ID = Value
        End Set
    End Property

    Public Property Gar_AFM() As Object Implements Interfaces.IGarage.Gar_AFM
        Get
            If _Gar_AFM Is Nothing Then
                Return Nothing
            Else
                Try
                    ' Any value that converts to String is returned, digits or not, unlike the
                    ' Gaz_Station getter.
                    Return CType(_Gar_AFM, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_AFM = Value
        End Set
    End Property

    Public Property Gar_ContactName() As Object Implements Interfaces.IGarage.Gar_ContactName
        Get
            If _Gar_ContactName Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CType(_Gar_ContactName, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_ContactName = Value
        End Set
    End Property

    Public Property Gar_DOY_Descr() As Object Implements Fleet_Manage.Interfaces.IGarage.Gar_DOY_Descr
        Get
            If _Gar_DOY_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    ' DBNull from a left join row with no TORLAFEN_DOY match fails this cast and
                    ' reads as Nothing.
                    Return CType(_Gar_DOY_Descr, String)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Gar_DOY_Descr = Value
        End Set
    End Property

    ''' <summary>
    ''' Sets every property, Gar_DOY_Descr included, through its setter, so each getter returns
    ''' Nothing until the record is filled.
    ''' </summary>
    Public Sub New()
        Me.Gar_Addr_City = Nothing
        Me.Gar_Addr_No = Nothing
        Me.Gar_Addr_Nomos = Nothing

        Me.Gar_Addr_Road = Nothing
        Me.Gar_Addr_TK = Nothing
        Me.Gar_AFM = Nothing

        Me.Gar_ContactName = Nothing
        Me.Gar_Descr = Nothing
        Me.Gar_DOY_ID = Nothing
        Me.Gar_ID = Nothing
        Me.Gar_Tel = Nothing
        Me.Gar_DOY_Descr = Nothing
    End Sub
End Class
