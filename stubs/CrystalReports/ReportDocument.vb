' Stand-in for Crystal Reports' ReportDocument (the renderer is not to be had here). Load reads the report file
' named: a plain-text file whose lines "Parameter=<name>" and "Subreport=<name>" declare the report's parameter
' fields and subreports (a blank file declares none). The document lays out its name, the parameter values it
' was given and its data rows (and those of its subreports) as one text page; CrystalReportViewer shows that page
' and PrintToPrinter writes it to a file in the folder named by the appSettings key "CrystalPrintFolder" of the
' program's .exe.config (the temporary folder when unset), since no printer exists here. Close and Dispose drop
' the data given.
Imports System.Configuration
Imports System.Data
Imports System.IO
Imports System.Text
Imports CrystalDecisions.Shared

Namespace CrystalDecisions.CrystalReports.Engine

    Public Class ReportDocument
        Implements IDisposable

        Private _name As String = ""
        Private _table As DataTable
        Private ReadOnly _subreports As New Subreports
        Private ReadOnly _parameterFields As New ParameterFields

        Public ReadOnly Property Name As String
            Get
                Return _name
            End Get
        End Property

        Public ReadOnly Property Subreports As Subreports
            Get
                Return _subreports
            End Get
        End Property

        Public ReadOnly Property ParameterFields As ParameterFields
            Get
                Return _parameterFields
            End Get
        End Property

        Public Sub Load(ByVal filename As String)
            Dim file As String = filename.Replace("\"c, Path.DirectorySeparatorChar)
            If Not IO.File.Exists(file) Then
                Throw New FileNotFoundException("Invalid report file path.", filename)
            End If
            _name = Path.GetFileName(file)
            For Each line As String In IO.File.ReadAllLines(file)
                Dim eq As Integer = line.IndexOf("="c)
                If eq > 0 Then
                    Dim key As String = line.Substring(0, eq).Trim()
                    Dim value As String = line.Substring(eq + 1).Trim()
                    If String.Equals(key, "Parameter", StringComparison.OrdinalIgnoreCase) Then
                        _parameterFields.Add(New ParameterField(value))
                    ElseIf String.Equals(key, "Subreport", StringComparison.OrdinalIgnoreCase) Then
                        Dim subreport As New ReportDocument
                        subreport._name = value
                        _subreports.Add(subreport)
                    End If
                End If
            Next
        End Sub

        Public Sub SetDataSource(ByVal dataTable As DataTable)
            _table = dataTable
        End Sub

        Public Sub SetParameterValue(ByVal index As Integer, ByVal value As Object)
            _parameterFields(index).Value = value
        End Sub

        Public Sub PrintToPrinter(ByVal nCopies As Integer, ByVal collated As Boolean, ByVal startPageN As Integer, ByVal endPageN As Integer)
            Dim folder As String = ConfigurationManager.AppSettings("CrystalPrintFolder")
            If String.IsNullOrEmpty(folder) Then folder = Path.GetTempPath()
            Directory.CreateDirectory(folder)
            Dim file As String = Path.Combine(folder, Path.GetFileNameWithoutExtension(_name) & "_" & DateTime.Now.ToString("yyyyMMdd_HHmmss_fff") & ".txt")
            Dim copies As New StringBuilder
            For i As Integer = 1 To nCopies
                If i > 1 Then copies.Append(vbFormFeed)
                copies.Append(PageText())
            Next
            IO.File.WriteAllText(file, copies.ToString(), Encoding.UTF8)
        End Sub

        Public Sub Close()
            _table = Nothing
            For i As Integer = 0 To _subreports.Count - 1
                _subreports(i).Close()
            Next
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        ' The one page of the report: its name, each parameter with the value given, then the data rows
        ' (a header line of column names, then one tab-separated line per row), then each subreport's.
        Friend Function PageText() As String
            Dim page As New StringBuilder
            page.Append(_name & vbCrLf)
            For i As Integer = 0 To _parameterFields.Count - 1
                Dim value As Object = _parameterFields(i).Value
                page.Append(_parameterFields(i).Name & " = " & If(value Is Nothing, "", value.ToString()) & vbCrLf)
            Next
            AppendRows(page, _table)
            For i As Integer = 0 To _subreports.Count - 1
                page.Append(vbCrLf & _subreports(i).Name & vbCrLf)
                AppendRows(page, _subreports(i)._table)
            Next
            Return page.ToString()
        End Function

        Private Shared Sub AppendRows(ByVal page As StringBuilder, ByVal table As DataTable)
            If table Is Nothing Then Return
            Dim names As New List(Of String)
            For Each column As DataColumn In table.Columns
                names.Add(column.ColumnName)
            Next
            page.Append(String.Join(vbTab, names) & vbCrLf)
            For Each row As DataRow In table.Rows
                Dim values As New List(Of String)
                For Each item As Object In row.ItemArray
                    values.Add(If(item Is DBNull.Value, "", item.ToString()))
                Next
                page.Append(String.Join(vbTab, values) & vbCrLf)
            Next
        End Sub
    End Class

End Namespace
