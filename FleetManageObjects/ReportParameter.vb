' Holds one report parameter row as loosely typed fields. Item and Value pair a fixed list of
' column names with their current values by the same index, and Length gives how many indices
' exist. Each property stores whatever object it is given and converts it only when read,
' returning Nothing while unset. SelectStatement supplies the column list and table for reading
' such rows, but nothing in this class runs it.
Imports Fleet_Manage.Interfaces

<Serializable()> _
Public Class ReportParameter
    Implements IReportParameter
#Region " Fields "

    ''' <summary>
    ''' Has no SELECT keyword and begins with a space, so text placed in front of it must supply
    ''' one. Its column order is not the Item index order: ParameterID comes first here but is index
    ''' 1 in Item.
    ''' </summary>
    Public Shared SelectStatement As String = " T1.ParameterID, T1.ReportID, T1.Caption, T1.Name, T1.ParameterType, T1.SQLQuery, T1.Sequence FROM Torlafen_Report_Parameters T1"
    ''' <summary>
    ''' Maps an index from 0 to 6 to a column name, and any other index throws
    ''' IndexOutOfRangeException. Only the second column of the array is filled and read. The same
    ''' index in Value returns that column's value, e.g. Item(4) is "Name" and Value(4) is the Name
    ''' property.
    ''' </summary>
    Public Function Item(ByVal i As Integer) As String Implements [Interfaces].IObject.Item
        Dim SearchArray(6, 1) As String
        SearchArray(0, 1) = "ReportID"
        SearchArray(1, 1) = "ParameterID"
        SearchArray(2, 1) = "SQLQuery"
        SearchArray(3, 1) = "Caption"
        SearchArray(4, 1) = "Name"
        SearchArray(5, 1) = "ParameterType"
        SearchArray(6, 1) = "Sequence"
        Return SearchArray(i, 1)
    End Function

    ''' <summary>
    ''' Fills every entry before picking one, so each property getter runs on every call. A stored
    ''' value that cannot convert to its type therefore throws even when a different index is asked
    ''' for. Unset properties give Nothing here.
    ''' </summary>
    Public Function Value(ByVal i As Integer) As String Implements [Interfaces].IObject.Value
        Dim ValueArray(6, 1) As String
        ValueArray(0, 1) = CType(Me.ReportID, String)
        ValueArray(1, 1) = CType(Me.ParameterID, String)
        ValueArray(2, 1) = CType(Me.SQLQuery, String)
        ValueArray(3, 1) = CType(Me.Caption, String)
        ValueArray(4, 1) = CType(Me.Name, String)
        ValueArray(5, 1) = CType(Me.ParameterType, String)
        ValueArray(6, 1) = CType(Me.Sequence, String)
        Return ValueArray(i, 1)
    End Function
    ''' <summary>
    ''' Must equal the number of indices that Item and Value accept, here 0 to 6.
    ''' </summary>
    Public Length As Integer = 7
    Public Table_Name As String = "ReportParameter"
#End Region
#Region " Constructors "
    ''' <summary>
    ''' Leaves every *_IsNull property True until a setter is called.
    ''' </summary>
    Public Sub New()
        Me.Caption = Nothing
        Me.Name = Nothing
        Me.ParameterID = Nothing
        Me.ParameterType = Nothing
        Me.ReportID = Nothing
        Me.Sequence = Nothing
        Me.SQLQuery = Nothing
    End Sub

#End Region

#Region " Properties "
    ''' <summary>
    ''' The setter keeps any object unchanged and the getter converts on each read. A stored "12" is
    ''' returned as the Int32 12, while a value with no Int32 conversion, such as DBNull.Value or
    ''' "abc", throws InvalidCastException when read rather than when set.
    ''' </summary>
    Public Property ReportID() As Object Implements [Interfaces].IReportParameter.ReportID
        Get
            If Me.ReportID_IsNull Then
                Return Nothing
            Else
                Return CType(_ReportID, System.Int32)
            End If
        End Get
        Set(ByVal Value As Object)
            _ReportID = Value
        End Set
    End Property
    ''' <summary>
    ''' True only for Nothing; a DBNull.Value copied from a data row counts as present.
    ''' </summary>
    Public ReadOnly Property ReportID_IsNull() As Boolean Implements [Interfaces].IReportParameter.ReportID_IsNull
        Get
            Return _ReportID Is Nothing
        End Get
    End Property
    Private _ReportID As Object
    Public Property ParameterID() As Object Implements [Interfaces].IReportParameter.ParameterID
        Get
            If Me.ParameterID_IsNull Then
                Return Nothing
            Else
                Return CType(_ParameterID, System.Int32)
            End If
        End Get
        Set(ByVal Value As Object)
            _ParameterID = Value
        End Set
    End Property
    Public ReadOnly Property ParameterID_IsNull() As Boolean Implements [Interfaces].IReportParameter.ParameterID_IsNull
        Get
            Return _ParameterID Is Nothing
        End Get
    End Property
    Private _ParameterID As Object
    ''' <summary>
    ''' String properties follow the same pattern as ReportID: they are stored as given and
    ''' converted with CType to String when read, so a stored 5 reads back as "5".
    ''' </summary>
    Public Property Caption() As Object Implements [Interfaces].IReportParameter.Caption
        Get
            If Me.Caption_IsNull Then
                Return Nothing
            Else
                Return CType(_Caption, System.String)
            End If
        End Get
        Set(ByVal Value As Object)
            _Caption = Value
        End Set
    End Property
    Public ReadOnly Property Caption_IsNull() As Boolean Implements [Interfaces].IReportParameter.Caption_IsNull
        Get
            Return _Caption Is Nothing
        End Get
    End Property
    Private _Caption As Object
    Public Property Name() As Object Implements [Interfaces].IReportParameter.Name
        Get
            If Me.Name_IsNull Then
                Return Nothing
            Else
                Return CType(_Name, System.String)
            End If
        End Get
        Set(ByVal Value As Object)
            _Name = Value
        End Set
    End Property
    Public ReadOnly Property Name_IsNull() As Boolean Implements [Interfaces].IReportParameter.Name_IsNull
        Get
            Return _Name Is Nothing
        End Get
    End Property
    Private _Name As Object
    Public Property ParameterType() As Object Implements [Interfaces].IReportParameter.ParameterType
        Get
            If Me.ParameterType_IsNull Then
                Return Nothing
            Else
                Return CType(_ParameterType, System.String)
            End If
        End Get
        Set(ByVal Value As Object)
            _ParameterType = Value
        End Set
    End Property
    Public ReadOnly Property ParameterType_IsNull() As Boolean Implements [Interfaces].IReportParameter.ParameterType_IsNull
        Get
            Return _ParameterType Is Nothing
        End Get
    End Property
    Private _ParameterType As Object
    Public Property SQLQuery() As Object Implements [Interfaces].IReportParameter.SQLQuery
        Get
            If Me.SQLQuery_IsNull Then
                Return Nothing
            Else
                Return CType(_SQLQuery, System.String)
            End If
        End Get
        Set(ByVal Value As Object)
            _SQLQuery = Value
        End Set
    End Property
    Public ReadOnly Property SQLQuery_IsNull() As Boolean Implements [Interfaces].IReportParameter.SQLQuery_IsNull
        Get
            Return _SQLQuery Is Nothing
        End Get
    End Property
    Private _SQLQuery As Object
    ''' <summary>
    ''' Read as Int32 like ReportID; Value turns it back into text, so a Sequence of 3 appears there
    ''' as "3".
    ''' </summary>
    Public Property Sequence() As Object Implements [Interfaces].IReportParameter.Sequence
        Get
            If Me.Sequence_IsNull Then
                Return Nothing
            Else
                Return CType(_Sequence, System.Int32)
            End If
        End Get
        Set(ByVal Value As Object)
            _Sequence = Value
        End Set
    End Property
    Public ReadOnly Property Sequence_IsNull() As Boolean Implements [Interfaces].IReportParameter.Sequence_IsNull
        Get
            Return _Sequence Is Nothing
        End Get
    End Property
    Private _Sequence As Object
#End Region
End Class
