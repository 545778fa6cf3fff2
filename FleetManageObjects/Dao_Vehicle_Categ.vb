' Holds one vehicle category row as three loosely typed fields and exposes them by position, so
' column names from Item and values from Value line up for the same index from 0 to 2. Setters
' store whatever they receive, and each getter converts on read, returning Nothing when the
' conversion fails. Vehicle_CategCollection keeps these rows in a typed list and can copy them to
' an array.
Imports Fleet_Manage.Interfaces
<Serializable()> Public Class Vehicle_Categ
    Implements IVehicle_Categ

    Dim _Vehicle_Categ_ID As Object = Nothing
    Dim _Vehicle_Categ_Code As Object = Nothing
    Dim _Vehicle_Categ_Descr As Object = Nothing

    ''' <summary>
    ''' Must equal the number of indexes Item and Value accept (0 to 2); a larger value would make a
    ''' positional loop throw IndexOutOfRangeException.
    ''' </summary>
    Public Length As Integer = 3
    Public Table_Name As String = "Vehicle_Categ"

    ''' <summary>
    ''' Contains the column list and FROM clause but no SELECT keyword, so it must be prefixed
    ''' before it can run; its column order matches Item's indexes.
    ''' </summary>
    Public Shared SQL_Script As String = " Vehicle_Categ_ID, Vehicle_Categ_Code, Vehicle_Categ_Descr from Vehicle_Categ "

    Public Function Item(ByVal i As Integer) As String Implements IVehicle_Categ.Item
        ' Only the second column of the array is filled; an index outside 0 to 2 throws
        ' IndexOutOfRangeException.
        Dim listTableFields(2, 1) As String

        listTableFields(0, 1) = "Vehicle_Categ_ID"
        listTableFields(1, 1) = "Vehicle_Categ_Code"
        listTableFields(2, 1) = "Vehicle_Categ_Descr"
        Return listTableFields(i, 1)
    End Function

    Public Function Value(ByVal i As Integer) As String Implements IVehicle_Categ.Value
        Dim listTableFields(2, 1) As String

        ' Each property result is converted to String on assignment, so an ID of 42 becomes "42"
        ' and Nothing stays Nothing.
        listTableFields(0, 1) = Vehicle_Categ_ID
        listTableFields(1, 1) = Vehicle_Categ_Code
        listTableFields(2, 1) = Vehicle_Categ_Descr
        Return listTableFields(i, 1)
    End Function

    Public Property Vehicle_Categ_ID() As Object Implements IVehicle_Categ.Vehicle_Categ_ID
        Get
            If _Vehicle_Categ_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    ' IsNumeric rejects text such as "abc" and DBNull.Value without an exception;
                    ' "12.6" passes and CLng rounds it to 13, while "1E30" overflows and the Catch
                    ' returns Nothing.
                    If IsNumeric(_Vehicle_Categ_ID) Then
                        Return CLng(_Vehicle_Categ_ID)
                    Else
                        Return Nothing
                    End If
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get

        Set(ByVal Value As Object)
            _Vehicle_Categ_ID = Value
        End Set
    End Property

    Public Property Vehicle_Categ_Code() As Object Implements IVehicle_Categ.Vehicle_Categ_Code
        Get
            If _Vehicle_Categ_Code Is Nothing Then
                Return Nothing
            Else
                Try
                    ' CStr of DBNull.Value throws InvalidCastException, which the Catch turns into
                    ' Nothing.
                    Return CStr(_Vehicle_Categ_Code)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get

        Set(ByVal Value As Object)
            _Vehicle_Categ_Code = Value
        End Set
    End Property

    Public Property Vehicle_Categ_Descr() As Object Implements IVehicle_Categ.Vehicle_Categ_Descr
        Get
            If _Vehicle_Categ_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CStr(_Vehicle_Categ_Descr)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get

        Set(ByVal Value As Object)
            _Vehicle_Categ_Descr = Value
        End Set
    End Property

End Class

<Serializable()> Public Class Vehicle_CategCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Vehicle_Categ
        Get
            Return CType(MyClass.List.Item(index), Vehicle_Categ)
        End Get
    End Property

    Public Overloads Sub Add(ByVal item As Vehicle_Categ)
        MyBase.List.Add(item)
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal item As Vehicle_Categ)
        MyBase.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Vehicle_Categ()
        ' With Count 0 this declares arr(-1), a zero-length array, and the loop below does not
        ' run.
        Dim arr(Me.Count - 1) As Vehicle_Categ
        Dim index As Integer

        For index = 0 To Me.Count - 1
            arr(index) = Me.Item(index)
        Next

        Return arr
    End Function
End Class
