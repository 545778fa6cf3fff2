' Holds one row of the trace activity table: when a change happened, the app, user and record
' involved, the procedure and column, and the column's old and new values. Every field is stored
' as given and converted only when read. Each getter returns Nothing instead of throwing when the
' stored value is missing or fails its conversion. The app, user and record getters also check
' IsNumeric first, so text that is not a number never reaches the conversion.
Imports Fleet_Manage.Interfaces

<Serializable()> _
Public Class Trace
    Implements ITrace
#Region " Fields "

    ''' <summary>
    ''' Begins at the column list and ends after the alias t, so a caller must put SELECT in front
    ''' and may append clauses that refer to t. Column TraceID is spelled differently from the
    ''' Trace_ID property, so any code that fills this object by column name must map the two.
    ''' </summary>
    Public Shared SQL_Script As String = "t.TraceID, t.Trace_DateTime, t.Trace_App_ID, t.Trace_UserID, t.Trace_RecID, t.Trace_Procedure, t.Trace_Column_Name, t.Trace_Old_Value, t.Trace_New_Value from Trace_Activity as t "

#End Region

#Region " Methods "
#End Region

#Region " Properties "
    ''' <summary>
    ''' Returns Nothing when unset or when the value cannot become Int64, e.g. "abc"; a stored 15 or
    ''' "15" reads as 15.
    ''' </summary>
    Public Property Trace_ID() As Object Implements [Interfaces].ITrace.Trace_ID
        Get
            Dim my_ID As Object
            If _Trace_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    my_ID = CType(_Trace_ID, System.Int64)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_ID
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_ID = Value
        End Set
    End Property
    Private _Trace_ID As Object
    ''' <summary>
    ''' A DateTime or a parsable date string converts to Date. A string that does not parse, or a
    ''' DBNull.Value, throws inside the Try and is read as Nothing.
    ''' </summary>
    Public Property Trace_DateTime() As Object Implements [Interfaces].ITrace.Trace_DateTime
        Get
            Dim my_DateTime As Object
            If _Trace_DateTime Is Nothing Then
                Return Nothing
            Else
                Try
                    my_DateTime = CType(_Trace_DateTime, Date)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_DateTime
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_DateTime = Value
        End Set
    End Property
    Private _Trace_DateTime As Object

    ''' <summary>
    ''' IsNumeric screens text first, so "abc" returns Nothing without an exception. A numeric
    ''' string too large for Int64, e.g. "1E30", passes IsNumeric but overflows in CType, and the
    ''' catch turns that into Nothing as well.
    ''' </summary>
    Public Property Trace_App_ID() As Object Implements [Interfaces].ITrace.Trace_App_ID
        Get
            Dim my_App_ID As Object
            If _Trace_App_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    If IsNumeric(_Trace_App_ID) Then
                        my_App_ID = CType(_Trace_App_ID, System.Int64)
                        Return my_App_ID
                    End If
                    Return Nothing
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_App_ID = Value
        End Set
    End Property
    Private _Trace_App_ID As Object

    ''' <summary>
    ''' Uses the same checks as Trace_App_ID: "25" reads as 25, and a non-numeric or out-of-range
    ''' value reads as Nothing.
    ''' </summary>
    Public Property Trace_UserID() As Object Implements [Interfaces].ITrace.Trace_UserID
        Get
            Dim my_UserID As Object
            If _Trace_UserID Is Nothing Then
                Return Nothing
            Else
                Try
                    If IsNumeric(_Trace_UserID) Then
                        my_UserID = CType(_Trace_UserID, System.Int64)
                        Return my_UserID
                    End If
                    Return Nothing
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_UserID = Value
        End Set
    End Property
    Private _Trace_UserID As Object

    ''' <summary>
    ''' Uses the same IsNumeric screen and Int64 conversion, so the record ID is either a whole
    ''' number or Nothing.
    ''' </summary>
    Public Property Trace_RecID() As Object Implements [Interfaces].ITrace.Trace_RecID
        Get
            Dim my_RecID As Object
            If _Trace_RecID Is Nothing Then
                Return Nothing
            Else
                Try
                    If IsNumeric(_Trace_RecID) Then
                        my_RecID = CType(_Trace_RecID, System.Int64)
                        Return my_RecID
                    End If
                    Return Nothing
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_RecID = Value
        End Set
    End Property
    Private _Trace_RecID As Object

    ''' <summary>
    ''' String fields convert any object to text, so a stored number 3 reads as "3". DBNull.Value
    ''' cannot convert, and the catch turns it into Nothing.
    ''' </summary>
    Public Property Trace_Procedure() As Object Implements [Interfaces].ITrace.Trace_Procedure
        Get
            Dim my_Procedure As Object
            If _Trace_Procedure Is Nothing Then
                Return Nothing
            Else
                Try
                    my_Procedure = CType(_Trace_Procedure, System.String)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_Procedure
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_Procedure = Value
        End Set
    End Property
    Private _Trace_Procedure As Object

    Public Property Trace_Column_Name() As Object Implements [Interfaces].ITrace.Trace_Column_Name
        Get
            Dim my_Column_Name As Object
            If _Trace_Column_Name Is Nothing Then
                Return Nothing
            Else
                Try
                    my_Column_Name = CType(_Trace_Column_Name, System.String)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_Column_Name
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_Column_Name = Value
        End Set
    End Property
    Private _Trace_Column_Name As Object

    ''' <summary>
    ''' The old and new values are always read back as text, so a number or date recorded here comes
    ''' out as a string.
    ''' </summary>
    Public Property Trace_Old_Value() As Object Implements [Interfaces].ITrace.Trace_Old_Value
        Get
            Dim my_Old_Value As Object
            If _Trace_Old_Value Is Nothing Then
                Return Nothing
            Else
                Try
                    my_Old_Value = CType(_Trace_Old_Value, System.String)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_Old_Value
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_Old_Value = Value
        End Set
    End Property
    Private _Trace_Old_Value As Object

    Public Property Trace_New_Value() As Object Implements [Interfaces].ITrace.Trace_New_Value
        Get
            Dim my_New_Value As Object
            If _Trace_New_Value Is Nothing Then
                Return Nothing
            Else
                Try
                    my_New_Value = CType(_Trace_New_Value, System.String)
                Catch ex As Exception
                    Return Nothing
                End Try
                Return my_New_Value
            End If
        End Get
        Set(ByVal Value As Object)
            _Trace_New_Value = Value
        End Set
    End Property
    Private _Trace_New_Value As Object

#End Region

#Region " Constructors "
    ''' <summary>
    ''' Sets each field to Nothing, so every getter returns Nothing until a value is assigned.
    ''' </summary>
    Public Sub New()

        Me.Trace_App_ID = Nothing
        Me.Trace_Column_Name = Nothing
        Me.Trace_DateTime = Nothing
        Me.Trace_ID = Nothing
        Me.Trace_New_Value = Nothing
        Me.Trace_Old_Value = Nothing
        Me.Trace_Procedure = Nothing
        Me.Trace_RecID = Nothing
        Me.Trace_UserID = Nothing

    End Sub

#End Region
End Class
