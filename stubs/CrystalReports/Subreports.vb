' Stand-in for Crystal Reports' Subreports collection: the subreports a report file declares (see ReportDocument.vb).
Namespace CrystalDecisions.CrystalReports.Engine

    Public Class Subreports
        Private ReadOnly _items As New System.Collections.Generic.List(Of ReportDocument)

        Public ReadOnly Property Count As Integer
            Get
                Return _items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal index As Integer) As ReportDocument
            Get
                Return _items(index)
            End Get
        End Property

        Friend Sub Add(ByVal subreport As ReportDocument)
            _items.Add(subreport)
        End Sub
    End Class

End Namespace
