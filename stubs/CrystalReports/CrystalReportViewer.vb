' Stand-in for Crystal Reports' CrystalReportViewer: shows the page of the ReportDocument given as ReportSource
' (its name, parameter values and data rows; see ReportDocument.vb) in a read-only text box.
Imports System.Drawing
Imports System.Windows.Forms
Imports CrystalDecisions.CrystalReports.Engine

Namespace CrystalDecisions.Windows.Forms

    Public Class CrystalReportViewer
        Inherits Control

        Private ReadOnly _page As New TextBox
        Private _reportSource As Object

        Public Sub New()
            _page.Multiline = True
            _page.ReadOnly = True
            _page.WordWrap = False
            _page.ScrollBars = ScrollBars.Both
            _page.Font = New Font(FontFamily.GenericMonospace, 9.0F)
            _page.Dock = DockStyle.Fill
            Controls.Add(_page)
        End Sub

        Public Property ActiveViewIndex As Integer
        Public Property DisplayGroupTree As Boolean
        Public Property ShowGroupTreeButton As Boolean

        Public Property ReportSource As Object
            Get
                Return _reportSource
            End Get
            Set(ByVal value As Object)
                _reportSource = value
                Dim report As ReportDocument = TryCast(value, ReportDocument)
                _page.Text = If(report Is Nothing, "", report.PageText())
            End Set
        End Property
    End Class

End Namespace
