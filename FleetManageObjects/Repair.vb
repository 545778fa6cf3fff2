Imports Fleet_Manage.Interfaces
''' <summary>
''' One repair row, with the vehicle's plate and description and the garage's name.
''' </summary>
<Serializable()> Public Class Repair : Implements IRepair

    ''' <summary>
    ''' Column list and FROM. The loaders name the repair table r and the vehicle table v
    ''' ("WHERE r.Repair_ID=...", "v.Vehicle_PlateNo LIKE ..."). Synolo is parts plus work.
    ''' </summary>
    Public Shared SQL_Script As String = " r.Repair_ID, r.Vehicle_ID, r.Gar_ID, r.Repair_Date, r.Repair_InvoiceNo, r.Repair_TorlafenOik_ID, r.Repair_Comment, " & _
        "r.Amount_Parts, r.Amount_Work, r.Repair_Km, r.R_AA, r.R_KA, r.R_Group, " & _
        "cast((r.Amount_Parts + r.Amount_Work) as decimal(10,2)) as Synolo, v.Vehicle_PlateNo, v.Vehicle_Descr, g.Gar_Descr " & _
        "from Repair as r left join Vehicle as v on r.Vehicle_ID=v.Vehicle_ID left join Garage as g on r.Gar_ID=g.Gar_ID "

    ' Globals.Trace (DAL) reads these late-bound: Value(0) is the key, Item(i)/Value(i) for i = 1 to Length - 1
    ' name and give each stored column.
    Public Length As Integer = 13
    ''' <summary>
    ''' Length counts the 13 entries of the arrays in Item and Value, index 0 included, so the loop
    ''' described above visits indexes 1 to 12.
    ''' </summary>
    Public Table_Name As String = "Repair"

    ''' <summary>
    ''' The names array is rebuilt on each call and must list columns in exactly the order Value
    ''' uses; adding a column means adding it to both arrays at the same position and raising
    ''' Length. An index below 0 or above 12 throws IndexOutOfRangeException.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String
        Dim names() As String = {"Repair_ID", "Vehicle_ID", "Gar_ID", "Repair_Date", "Repair_InvoiceNo", "Repair_TorlafenOik_ID", "Repair_Comment", "Amount_Parts", "Amount_Work", "Repair_Km", "R_AA", "R_KA", "R_Group"}
        Return names(i)
    End Function

    Public Function Value(ByVal i As Integer) As String
        ' Reads through the property getters, so each entry is the converted Long, Date, Single or
        ' String, or Nothing, then formatted by CStr under the current culture; Synolo and the
        ' joined descriptions are left out.
        Dim values() As Object = {Repair_ID, Vehicle_ID, Gar_ID, Repair_Date, Repair_InvoiceNo, Repair_TorlafenOik_ID, Repair_Comment, Amount_Parts, Amount_Work, Repair_Km, R_AA, R_KA, R_Group}
        Return CStr(values(i))
    End Function

    ''' <summary>
    ''' One field per stored Repair column, plus _Synolo computed in SQL and three joined
    ''' descriptions; only the 13 stored columns appear in Item and Value.
    ''' </summary>
    Private _Repair_ID As Object
    Private _Vehicle_ID As Object
    Private _Gar_ID As Object
    Private _Repair_Date As Object
    Private _Repair_InvoiceNo As Object
    Private _Repair_TorlafenOik_ID As Object
    Private _Repair_Comment As Object
    Private _Amount_Parts As Object
    Private _Amount_Work As Object
    Private _Repair_Km As Object
    Private _R_AA As Object
    Private _Synolo As Object
    Private _R_KA As Object
    Private _R_Group As Object
    Private _Vehicle_PlateNo As Object
    Private _Vehicle_Descr As Object
    Private _Gar_Descr As Object

    Public Property Repair_ID() As Object Implements IRepair.Repair_ID
        Get
            If _Repair_ID Is Nothing Then Return Nothing
            Try
                ' Example: a key stored as Integer 88 or text "88" comes back as the Long 88; a
                ' non-numeric value returns Nothing.
                If IsNumeric(_Repair_ID) Then Return CLng(_Repair_ID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Repair_ID = Value
        End Set
    End Property

    Public Property Vehicle_ID() As Object Implements IRepair.Vehicle_ID
        Get
            If _Vehicle_ID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Vehicle_ID) Then Return CLng(_Vehicle_ID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Vehicle_ID = Value
        End Set
    End Property

    Public Property Gar_ID() As Object Implements IRepair.Gar_ID
        Get
            If _Gar_ID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Gar_ID) Then Return CLng(_Gar_ID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Gar_ID = Value
        End Set
    End Property

    Public Property Repair_Date() As Object Implements IRepair.Repair_Date
        Get
            If _Repair_Date Is Nothing Then Return Nothing
            Try
                ' CDate takes a Date as is and parses text under the current culture's date order;
                ' text it cannot parse throws InvalidCastException and the getter returns Nothing.
                Return CDate(_Repair_Date)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Repair_Date = Value
        End Set
    End Property

    Public Property Repair_InvoiceNo() As Object Implements IRepair.Repair_InvoiceNo
        Get
            If _Repair_InvoiceNo Is Nothing Then Return Nothing
            Try
                ' Invoice numbers stay text, so a value with letters or dashes is returned as is
                ' rather than rejected.
                Return CStr(_Repair_InvoiceNo)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Repair_InvoiceNo = Value
        End Set
    End Property

    Public Property Repair_TorlafenOik_ID() As Object Implements IRepair.Repair_TorlafenOik_ID
        Get
            If _Repair_TorlafenOik_ID Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Repair_TorlafenOik_ID) Then Return CLng(_Repair_TorlafenOik_ID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Repair_TorlafenOik_ID = Value
        End Set
    End Property

    Public Property Repair_Comment() As Object Implements IRepair.Repair_Comment
        Get
            If _Repair_Comment Is Nothing Then Return Nothing
            Try
                Return CStr(_Repair_Comment)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Repair_Comment = Value
        End Set
    End Property

    Public Property Amount_Parts() As Object Implements IRepair.Amount_Parts
        Get
            If _Amount_Parts Is Nothing Then Return Nothing
            Try
                ' CSng keeps about seven significant digits, so 1234567.89 comes back as 1234568;
                ' an amount that fails IsNumeric gives Nothing.
                If IsNumeric(_Amount_Parts) Then Return CSng(_Amount_Parts)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Amount_Parts = Value
        End Set
    End Property

    Public Property Amount_Work() As Object Implements IRepair.Amount_Work
        Get
            If _Amount_Work Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Amount_Work) Then Return CSng(_Amount_Work)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Amount_Work = Value
        End Set
    End Property

    Public Property Repair_Km() As Object Implements IRepair.Repair_Km
        Get
            If _Repair_Km Is Nothing Then Return Nothing
            Try
                ' Returned as text, not as a number like Amount_Parts, so sums or comparisons need
                ' a conversion first; CStr of 12000 gives "12000".
                Return CStr(_Repair_Km)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Repair_Km = Value
        End Set
    End Property

    Public Property R_AA() As Object Implements IRepair.R_AA
        Get
            If _R_AA Is Nothing Then Return Nothing
            Try
                If IsNumeric(_R_AA) Then Return CLng(_R_AA)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _R_AA = Value
        End Set
    End Property

    Public Property Synolo() As Object Implements IRepair.Synolo
        Get
            If _Synolo Is Nothing Then Return Nothing
            Try
                ' Synolo arrives from SQL as decimal(10,2); CSng then narrows it, so 99999.99
                ' survives but 12345678.91 becomes 12345679.
                If IsNumeric(_Synolo) Then Return CSng(_Synolo)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            ' Setting Synolo changes only this object; it is not recomputed from Amount_Parts and
            ' Amount_Work.
            _Synolo = Value
        End Set
    End Property

    Public Property R_KA() As Object Implements IRepair.R_KA
        Get
            If _R_KA Is Nothing Then Return Nothing
            Try
                Return CStr(_R_KA)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _R_KA = Value
        End Set
    End Property

    Public Property R_Group() As Object Implements IRepair.R_Group
        Get
            If _R_Group Is Nothing Then Return Nothing
            Try
                Return CStr(_R_Group)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _R_Group = Value
        End Set
    End Property

    ''' <summary>
    ''' Vehicle_PlateNo, Vehicle_Descr and Gar_Descr come from the LEFT JOINs, so they are null in
    ''' the result when Vehicle_ID or Gar_ID matches no row.
    ''' </summary>
    Public Property Vehicle_PlateNo() As Object Implements IRepair.Vehicle_PlateNo
        Get
            If _Vehicle_PlateNo Is Nothing Then Return Nothing
            Try
                Return CStr(_Vehicle_PlateNo)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Vehicle_PlateNo = Value
        End Set
    End Property

    Public Property Vehicle_Descr() As Object Implements IRepair.Vehicle_Descr
        Get
            If _Vehicle_Descr Is Nothing Then Return Nothing
            Try
                Return CStr(_Vehicle_Descr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Vehicle_Descr = Value
        End Set
    End Property

    Public Property Gar_Descr() As Object Implements IRepair.Gar_Descr
        Get
            If _Gar_Descr Is Nothing Then Return Nothing
            Try
                Return CStr(_Gar_Descr)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Gar_Descr = Value
        End Set
    End Property

End Class

<Serializable()> Public Class RepairCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Repair
        Get
            ' Throws InvalidCastException if a non-Repair element was added through IList, and
            ' ArgumentOutOfRangeException for an index outside 0 to Count - 1.
            Return CType(Me.List(index), Repair)
        End Get
    End Property

    Public Sub Add(ByVal item As Repair)
        ' No check for a repeated Repair_ID; the same repair can appear twice.
        Me.List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Repair)
        ' Index may be 0 to Count; the elements from index on move up by one.
        Me.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Repair()
        ' An empty collection gives the bound -1, so a zero-length array.
        Dim arr(Me.Count - 1) As Repair
        Dim i As Integer
        For i = 0 To Me.Count - 1
            ' Shallow copy: the array holds the same Repair instances as the collection.
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
