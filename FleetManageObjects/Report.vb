Imports Fleet_Manage.Interfaces
''' <summary>
''' One report row of Torlafen_Reports: title, the SQL that feeds it and its .rpt file.
''' </summary>
<Serializable()> Public Class Report : Implements IReport

    ''' <summary>
    ''' Column list and FROM; the report table is T1 (the filtered loader orders by T1.Sequence).
    ''' </summary>
    Public Shared SelectStatement As String = " T1.ReportID, T1.ReportTitle, T1.SQLQuery, T1.ReportType, T1.Sequence, T1.ReportFileName, T1.ReportCategory " & _
        "FROM Torlafen_Reports T1"

    ''' <summary>
    ''' Each backing field keeps whatever its setter was given, without conversion. Nothing marks a
    ''' value that was never set, and every getter below converts on read instead of on write.
    ''' </summary>
    Private _ReportID As Object
    Private _ReportTitle As Object
    Private _SQLQuery As Object
    Private _ReportType As Object
    Private _Sequence As Object
    Private _ReportFileName As Object
    Private _ReportCategory As Object

    ''' <summary>
    ''' This tests only for Nothing. A DBNull.Value handed to the setter counts as present here,
    ''' even though the ReportID getter then yields Nothing, because IsNumeric(DBNull.Value) is
    ''' False.
    ''' </summary>
    Public ReadOnly Property ReportID_IsNull() As Boolean Implements IReport.ReportID_IsNull
        Get
            Return _ReportID Is Nothing
        End Get
    End Property

    Public Property ReportID() As Object Implements IReport.ReportID
        Get
            If _ReportID Is Nothing Then Return Nothing
            Try
                ' IsNumeric admits numeric text as well as numbers, and CInt rounds halves to
                ' even: "12.5" gives 12 and "13.5" gives 14. Text such as "abc" fails the test and
                ' falls through to Nothing. A number beyond the Integer range makes CInt throw
                ' OverflowException, which the empty Catch also turns into Nothing.
                If IsNumeric(_ReportID) Then Return CInt(_ReportID)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _ReportID = Value
        End Set
    End Property

    Public ReadOnly Property ReportTitle_IsNull() As Boolean Implements IReport.ReportTitle_IsNull
        Get
            Return _ReportTitle Is Nothing
        End Get
    End Property

    Public Property ReportTitle() As Object Implements IReport.ReportTitle
        Get
            If _ReportTitle Is Nothing Then Return Nothing
            Try
                ' CStr turns a number into its text, so 7 becomes "7". A value it cannot convert,
                ' such as DBNull.Value, throws InvalidCastException, and the getter then returns
                ' Nothing rather than failing.
                Return CStr(_ReportTitle)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _ReportTitle = Value
        End Set
    End Property

    Public ReadOnly Property SQLQuery_IsNull() As Boolean Implements IReport.SQLQuery_IsNull
        Get
            Return _SQLQuery Is Nothing
        End Get
    End Property

    Public Property SQLQuery() As Object Implements IReport.SQLQuery
        Get
            If _SQLQuery Is Nothing Then Return Nothing
            Try
                Return CStr(_SQLQuery)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _SQLQuery = Value
        End Set
    End Property

    Public ReadOnly Property ReportType_IsNull() As Boolean Implements IReport.ReportType_IsNull
        Get
            Return _ReportType Is Nothing
        End Get
    End Property

    Public Property ReportType() As Object Implements IReport.ReportType
        Get
            If _ReportType Is Nothing Then Return Nothing
            Try
                Return CStr(_ReportType)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _ReportType = Value
        End Set
    End Property

    Public ReadOnly Property Sequence_IsNull() As Boolean Implements IReport.Sequence_IsNull
        Get
            Return _Sequence Is Nothing
        End Get
    End Property

    ''' <summary>
    ''' Converted exactly like ReportID: a sequence stored as "3" reads back as the Integer 3, and
    ''' DBNull or non-numeric text reads back as Nothing.
    ''' </summary>
    Public Property Sequence() As Object Implements IReport.Sequence
        Get
            If _Sequence Is Nothing Then Return Nothing
            Try
                If IsNumeric(_Sequence) Then Return CInt(_Sequence)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _Sequence = Value
        End Set
    End Property

    Public ReadOnly Property ReportFileName_IsNull() As Boolean Implements IReport.ReportFileName_IsNull
        Get
            Return _ReportFileName Is Nothing
        End Get
    End Property

    Public Property ReportFileName() As Object Implements IReport.ReportFileName
        Get
            If _ReportFileName Is Nothing Then Return Nothing
            Try
                Return CStr(_ReportFileName)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _ReportFileName = Value
        End Set
    End Property

    Public ReadOnly Property ReportCategory_IsNull() As Boolean Implements IReport.ReportCategory_IsNull
        Get
            Return _ReportCategory Is Nothing
        End Get
    End Property

    Public Property ReportCategory() As Object Implements IReport.ReportCategory
        Get
            If _ReportCategory Is Nothing Then Return Nothing
            Try
                Return CStr(_ReportCategory)
            Catch ex As Exception
            End Try
            Return Nothing
        End Get
        Set(ByVal Value As Object)
            _ReportCategory = Value
        End Set
    End Property

End Class

''' <summary>
''' This list takes only Report items, through its typed Add and Insert. CollectionBase supplies the
''' storage, Count, RemoveAt and Clear.
''' </summary>
<Serializable()> Public Class ReportCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Report
        Get
            ' The cast holds because Add and Insert here accept only Report. An index outside 0 to
            ' Count - 1 throws ArgumentOutOfRangeException from the underlying list.
            Return CType(Me.List(index), Report)
        End Get
    End Property

    Public Sub Add(ByVal item As Report)
        Me.List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As Report)
        ' The index may equal Count, which appends the item; a larger or negative index throws
        ' ArgumentOutOfRangeException.
        Me.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Report()
        ' An empty collection gives the bound -1, so a zero-length array.
        Dim arr(Me.Count - 1) As Report
        Dim i As Integer
        ' Copies the references in list order, so the array and the collection share the same
        ' Report objects.
        For i = 0 To Me.Count - 1
            arr(i) = Me.Item(i)
        Next i
        Return arr
    End Function

End Class
