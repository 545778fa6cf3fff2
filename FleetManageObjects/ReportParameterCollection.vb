''' <summary>
''' Keeps ReportParameter objects in order on CollectionBase, with typed access by index. Add and
''' Insert go through List, so CollectionBase hooks run, while AddArray writes to InnerList and
''' skips them. ToArray copies the items in index order, and an empty collection gives a zero-length
''' array.
''' </summary>
<Serializable()> _
Public Class ReportParameterCollection
    Inherits System.Collections.CollectionBase

#Region " Properties "
    Default Public ReadOnly Property Item(ByVal index As Integer) As ReportParameter
        Get
            Return CType(List(index), ReportParameter)
        End Get
    End Property
#End Region


#Region " Methods "
    Public Sub Add(ByVal item As ReportParameter)
        List.Add(item)
    End Sub

    Public Sub Insert(ByVal index As Integer, ByVal item As ReportParameter)
        List.Insert(index, item)
    End Sub

    Public Function ToArray() As ReportParameter()
        Dim ReportParameters(Count - 1) As ReportParameter
        Dim i As Integer
        For i = 0 To Count - 1
            ReportParameters(i) = Me.Item(i)
        Next
        Return ReportParameters
    End Function

    Public Sub AddArray(ByVal objects As ReportParameter())
        InnerList.AddRange(objects)
    End Sub
#End Region


End Class
