' Stand-in for Crystal Reports' ParameterFields and ParameterField: the parameters a report file declares and the
' values given to them (see ReportDocument.vb).
Namespace CrystalDecisions.Shared

    Public Class ParameterFields
        Private ReadOnly _items As New System.Collections.Generic.List(Of ParameterField)

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ParameterField
            Get
                Return _items(index)
            End Get
        End Property

        Friend Sub Add(ByVal field As ParameterField)
            _items.Add(field)
        End Sub
    End Class

    Public Class ParameterField
        Private ReadOnly _name As String

        ' The value given with ReportDocument.SetParameterValue.
        Friend Value As Object

        Friend Sub New(ByVal name As String)
            _name = name
        End Sub

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property
    End Class

End Namespace
