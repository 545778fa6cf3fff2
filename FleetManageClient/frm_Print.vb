' Loads a Crystal Reports file, binds it to data, and either shows it in the viewer (Init) or
' prints it (Print). Both methods follow the same steps. The main data comes from the given
' DataSet, or else from running the SQL text. Each subreport gets its own query built from its
' name. The first main table becomes the report source, and each ParamValue is matched by name to
' the report's parameter fields. When the main data has no tables, the report is closed and
' disposed, and nothing is shown or printed.
Imports Fleet_Manage.Objects
Imports CrystalDecisions.Shared
Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.ReportSource
Imports CrystalDecisions.Windows.Forms
Public Class frm_Print
    ''' <summary>
    ''' Holds the query text from the most recent Init or Print call.
    ''' </summary>
    Dim SQL As String = ""

    Public Sub Init(ByVal sReport As String, ByVal sSQL As String, _
        ByVal params As ArrayList, Optional ByVal Pro_Timol As DataSet = Nothing)

        SQL = sSQL
        Dim myDataset As New DataSet
        Dim mySubdataset As DataSet



        ' A supplied DataSet takes priority; the SQL text is then only stored.
        If Not Pro_Timol Is Nothing Then
            myDataset = Pro_Timol
        Else
            myDataset = Fleet_Manage.DAL.Globals.GetDataSet(SQL)
        End If


        Dim reportDocument As New ReportDocument
        reportDocument.Load(sReport)
        ''set subreports
        Dim subReportPageObj As Integer
        mySubdataset = New DataSet
        If reportDocument.Subreports.Count > 0 Then
            For subReportPageObj = 0 To reportDocument.Subreports.Count - 1

                Try
                    mySubdataset = New DataSet
                    ' The subreport name minus ".rpt" is used as a table name; for example
                    ' "Lines.rpt" becomes "select * from Lines". Any failure here skips that
                    ' subreport and the loop carries on.
                    mySubdataset = Fleet_Manage.DAL.Globals.GetDataSet("select * from " & reportDocument.Subreports(subReportPageObj).Name.Replace(".rpt", ""))
                    reportDocument.Subreports(subReportPageObj).SetDataSource(mySubdataset.Tables(0))
                Catch ex As Exception

                End Try

            Next
        End If
        ''end subreports

        If myDataset.Tables.Count = 0 Then
            ' This check runs only after the subreports are bound, so their queries still run even
            ' when nothing is shown.
            reportDocument.Close()
            reportDocument.Dispose()
            Exit Sub
        End If
        reportDocument.SetDataSource(myDataset.Tables(0))

        Dim i As Integer
        Dim j As Integer
        ' Every ParamValue is compared with every report parameter field, and the index j is what
        ' SetParameterValue receives. A name that matches no field is skipped.
        For i = 0 To params.Count - 1
            Dim P As Fleet_Manage.Objects.ParamValue
            P = params(i)
            Dim param As ParameterField
            For j = 0 To reportDocument.ParameterFields.Count - 1
                param = reportDocument.ParameterFields(j)

                If param.Name = P.Name Then
                    '###################################################################################
                    ' putting a ' char at the begin and at the end of parameter
                    '####################################################################################
                    If P.Value.Length > 0 AndAlso P.Value.Substring(0, 1) = "'" AndAlso P.Value.Substring(P.Value.Length - 1, 1) = "'" Then
                        ' One enclosing pair of quotes is removed: "'ABC'" becomes "ABC". A lone
                        ' "'" gives Substring(1, -1), which throws; the exception is caught and
                        ' the value stays "'".
                        Try
                            P.Value = P.Value.Substring(1, P.Value.Length - 2)
                        Catch ex As Exception
                        End Try
                    End If

                    ' A parameter that rejects the value is left as it was, and the loop
                    ' continues.
                    Try
                        If P.Value = "NULL" Then
                            reportDocument.SetParameterValue(j, "NULL")
                        Else
                            reportDocument.SetParameterValue(j, P.Value)
                        End If

                    Catch ex As Exception

                    End Try
                End If
            Next
        Next


        ' The viewer keeps the document open; it is not closed or disposed here.
        CrystalReportViewer1.ReportSource = reportDocument
    End Sub

    Public Sub Print(ByVal sReport As String, ByVal sSQL As String, ByVal params As ArrayList, Optional ByVal Pro_Timol As DataSet = Nothing)
        Dim reportDocument As New ReportDocument
        Dim myDataset As New DataSet
        Dim mySubdataset As DataSet
        SQL = sSQL



        If Not Pro_Timol Is Nothing Then
            myDataset = Pro_Timol
        Else
            myDataset = Fleet_Manage.DAL.Globals.GetDataSet(SQL)
        End If



        reportDocument.Load(sReport)
        ''set subreports
        Dim subReportPageObj As Integer
        mySubdataset = New DataSet
        If reportDocument.Subreports.Count > 0 Then
            For subReportPageObj = 0 To reportDocument.Subreports.Count - 1
                Try
                    mySubdataset = New DataSet
                    mySubdataset = Fleet_Manage.DAL.Globals.GetDataSet("select * from " & reportDocument.Subreports(subReportPageObj).Name.Replace(".rpt", ""))
                    reportDocument.Subreports(subReportPageObj).SetDataSource(mySubdataset.Tables(0))
                Catch ex As Exception

                End Try

            Next
        End If
        ''end subreports

        If myDataset.Tables.Count = 0 Then
            reportDocument.Close()
            reportDocument.Dispose()
            Exit Sub
        End If
        reportDocument.SetDataSource(myDataset.Tables(0))

        Dim i As Integer
        Dim j As Integer
        For i = 0 To params.Count - 1
            Dim P As Fleet_Manage.Objects.ParamValue
            P = params(i)
            Dim param As ParameterField
            For j = 0 To reportDocument.ParameterFields.Count - 1
                param = reportDocument.ParameterFields(j)

                If param.Name = P.Name Then
                    '###################################################################################
                    ' putting a ' char at the begin and at the end of parameter
                    '####################################################################################
                    If P.Value.Length > 0 AndAlso P.Value.Substring(0, 1) = "'" AndAlso P.Value.Substring(P.Value.Length - 1, 1) = "'" Then
                        Try
                            P.Value = P.Value.Substring(1, P.Value.Length - 2)
                        Catch ex As Exception
                        End Try
                    End If

                    Try
                        If P.Value = "NULL" Then
                            reportDocument.SetParameterValue(j, "NULL")
                        Else
                            reportDocument.SetParameterValue(j, P.Value)
                        End If

                    Catch ex As Exception

                    End Try
                End If
            Next
        Next


        Try
            ' One copy, not collated; start and end page 0 print every page.
            reportDocument.PrintToPrinter(1, False, 0, 0)
        Finally
            ' Finally closes and disposes the document even when printing throws.
            reportDocument.Close()
            reportDocument.Dispose()
        End Try


        ' After printing the form's viewer is disposed. The early exit above returns before this
        ' line, so there the viewer is not disposed.
        Me.CrystalReportViewer1.Dispose()
    End Sub
End Class
