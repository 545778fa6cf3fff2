' Represents one repair work row with an ID and a description, exposing them by position so Item
' and Value pair column names with values. Two query texts are offered: one reads Works alone and
' one joins it to Repair_Works. WorkCollection stores these rows in a typed list.
Imports Fleet_Manage.Interfaces
<Serializable()> Public Class Works
    Implements IWorks

    Dim _Work_ID As Object = Nothing
    Dim _Work_Descr As Object = Nothing

    Public Length As Integer = 2
    Public Table_Name As String = "Works"

    Public Shared SQL_Script As String = " Work_ID, Work_Descr from Works "
    ''' <summary>
    ''' The left join keeps every Works row; a work linked to several Repair_Works rows appears once
    ''' per link, and only Works columns are selected.
    ''' </summary>
    Public Shared SQL_Script2 As String = " w.Work_ID, w.Work_Descr from Works as w left join Repair_Works as rw on w.Work_ID=rw.Work_ID"

    Public Function Item(ByVal i As Integer) As String Implements IWorks.Item
        Dim listTableFields(1, 1) As String

        listTableFields(0, 1) = "Work_ID"
        listTableFields(1, 1) = "Work_Descr"
        Return listTableFields(i, 1)
    End Function

    Public Function Value(ByVal i As Integer) As String Implements IWorks.Value
        Dim listTableFields(1, 1) As String

        listTableFields(0, 1) = Work_ID
        listTableFields(1, 1) = Work_Descr
        Return listTableFields(i, 1)
    End Function

    Public Property Work_ID() As Object Implements IWorks.Work_ID
        Get
            If _Work_ID Is Nothing Then
                Return Nothing
            Else
                Try
                    ' There is no IsNumeric check here: CLng("abc") throws InvalidCastException
                    ' and the Catch returns Nothing, so the result matches the other ID getters
                    ' but is reached through an exception.
                    Return CLng(_Work_ID)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Work_ID = Value
        End Set
    End Property

    Public Property Work_Descr() As Object Implements IWorks.Work_Descr
        Get
            If _Work_Descr Is Nothing Then
                Return Nothing
            Else
                Try
                    Return CStr(_Work_Descr)
                Catch ex As Exception
                    Return Nothing
                End Try
            End If
        End Get
        Set(ByVal Value As Object)
            _Work_Descr = Value
        End Set
    End Property

End Class

<Serializable()> Public Class WorkCollection
    Inherits CollectionBase

    Default Public ReadOnly Property Item(ByVal index As Integer) As Works
        Get
            Return CType(MyClass.List.Item(index), Works)
        End Get
    End Property

    Public Overloads Sub Add(ByVal item As Works)
        MyBase.List.Add(item)
    End Sub

    Public Overloads Sub Insert(ByVal index As Integer, ByVal item As Works)
        MyBase.List.Insert(index, item)
    End Sub

    Public Function ToArray() As Works()
        ' Count 0 yields an empty array and skips the loop.
        Dim arr(Me.Count - 1) As Works
        Dim index As Integer

        For index = 0 To Me.Count - 1
            arr(index) = Me.Item(index)
        Next

        Return arr
    End Function
End Class
