Imports Fleet_Manage.Objects

Public Class frm_SelectReportSmall
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Report category filter: Init sets it, LoadReports passes it to the report query, and the
    ''' preview handler compares it with "Pro_Timol" to decide who runs the SQL.
    ''' </summary>
    Private ReportType As String
    Private ItemID As Object

    ''' <summary>
    ''' Ένας πίνακας που θα περιέχει τις τιμές 
    ''' για ενημέρωση της προεπιλεγμένης εκτύπωσης
    ''' </summary>
    Private dsParams As DataSet

    ''' <summary>
    ''' Parameter definitions of the selected report, reloaded by LoadParameters on each selection.
    ''' Both print handlers walk this collection and read dsParams columns by the same Name, so
    ''' LoadParameters must have run before either handler.
    ''' </summary>
    Private params As ReportParameterCollection

    ''' <summary>
    ''' If the designer left the form maximized, it is reset to a normal window centred on its
    ''' parent.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' The same window-state reset is repeated when the form loads.
    ''' </summary>
    Private Sub frm_SelectReport_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.StartPosition = Windows.Forms.FormStartPosition.CenterParent
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If

        ' Calling the selection handler directly builds the parameter grid for whichever report
        ' row is current after Init filled the list. It exits quietly when no row exists.
        grd_Reports_SelectionChanged(Nothing, Nothing)
    End Sub

    ''' <summary>
    ''' Entry point that callers use to set the report category and item before the form is used. It
    ''' loads the matching reports right away.
    ''' </summary>
    Public Sub Init(ByVal sReportType As String, _
                    ByVal sItemID As Object)

        ReportType = sReportType
        ItemID = sItemID

        Call LoadReports()

    End Sub

#Region " Private Functions "

    ''' <summary>
    ''' Fills the report grid with every report of the current ReportType and clears the parameter
    ''' grid, which is rebuilt when a report is selected.
    ''' </summary>
    Private Sub LoadReports()

        Me.grd_Reports.DataSource = Nothing

        ' The empty strings and -1 leave the other filters of the loader open; only ReportType
        ' narrows the list.
        Dim reps As ReportCollection = DAL.Load_Data.LoadAllReportsFromDb("", "", ReportType, "", -1)
        Me.grd_Reports.DataSource = reps.ToArray

        Me.grd_Parameters.DataSource = Nothing

    End Sub

    ''' <summary>
    ''' Preview handler, wired to bt_PrintPre and to Ctrl+P. It turns each entered parameter into an
    ''' SQL literal, substitutes it into the report's query, and opens the print form as an MDI
    ''' child.
    ''' </summary>
    Public Sub bt_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_PrintPre.Click
        ' Commits any value still being edited in the parameter grid into dsParams before row 0 is
        ' read below.
        grd_Parameters.UpdateData()
        Dim item As Janus.Windows.GridEX.GridEXRow = Me.grd_Reports.GetRow

        If item Is Nothing Then
            Exit Sub
        End If

        Dim rep As Report = item.DataRow
        Dim sqlQuery As String = rep.SQLQuery

        ' Collects one ParamValue per parameter, holding the same formatted literal that went into
        ' the query, for the print form.
        Dim pars As New ArrayList
        Try
            ' The wait cursor and the disabled button are restored on both the success path and
            ' the Catch path.
            Me.Cursor = Cursors.WaitCursor
            bt_Select.Enabled = False

            For i As Integer = 0 To params.Count - 1
                ' The parameter grid is bound to a one-row table, so row 0 holds every value the
                ' user entered, keyed by parameter name.
                Dim sParamItem As Object = dsParams.Tables(0).Rows(0).Item(params.Item(i).Name)
                Dim sType As String = "" & params.Item(i).ParameterType
                sType = sType.ToUpper
                If sType = "STRING" Then
                    ' Single quotes are doubled and * becomes the SQL wildcard %, e.g. O'Br*
                    ' becomes 'O''Br%'. An empty or null entry gives '' and is turned into NULL.
                    sParamItem = "'" & ("" & sParamItem).Replace("'", "''").Replace("*", "%") & "'"
                    If sParamItem = "''" Then
                        sParamItem = "NULL"
                    End If
                ElseIf sType = "NUMBER" Then
                    If sParamItem Is DBNull.Value Then
                        sParamItem = "NULL"
                    Else
                        Dim d As Decimal
                        Try
                            d = Convert.ToDecimal(sParamItem)
                            ' Decimal.ToString uses the current culture, so a comma separator is
                            ' swapped for a dot: 12,5 becomes 12.5. Unparseable input becomes
                            ' NULL.
                            sParamItem = d.ToString().Replace(",", ".")
                        Catch ex As Exception
                            sParamItem = "NULL"
                        End Try
                    End If
                ElseIf sType = "DATE" Then
                    If sParamItem Is DBNull.Value Then
                        sParamItem = "NULL"
                    Else
                        Try
                            Dim d As Date = Convert.ToDateTime(sParamItem)
                            ' Dates are written as quoted ISO text ('2024-03-07' style), which
                            ' does not depend on the server's date format.
                            sParamItem = "'" & d.ToString("yyyy-MM-dd") & "'"
                        Catch ex As Exception
                            sParamItem = "NULL"
                        End Try
                    End If

                ElseIf sType = "DATETIME" Then
                    If sParamItem Is DBNull.Value Then
                        sParamItem = "NULL"
                    Else
                        Try
                            Dim d As Date = Convert.ToDateTime(sParamItem)
                            sParamItem = "'" & d.ToString("yyyy-MM-dd HH:mm") & "'"
                        Catch ex As Exception
                            sParamItem = "NULL"
                        End Try
                    End If


                ElseIf sType = "BOOLEAN" Then
                    If sParamItem Is DBNull.Value Then
                        ' An empty Yes/No choice counts as 0; otherwise the stored 0 or 1 is used
                        ' as is.
                        sParamItem = "0"
                    Else
                        Try
                            sParamItem = sParamItem
                        Catch ex As Exception
                            sParamItem = "0"
                        End Try
                    End If

                End If


                ' Every occurrence of the parameter name in the query text is replaced, one
                ' parameter at a time in collection order.
                sqlQuery = sqlQuery.Replace(params.Item(i).Name, sParamItem)

                Dim sParam As New ParamValue
                sParam.Name = params.Item(i).Name
                sParam.Value = sParamItem
                pars.Add(sParam)

            Next



            ' Report files are looked up in a Reports folder beside the running assembly.
            Dim rptPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)


            Dim frm_Print As New frm_Print


            ' For this category the query is run here on the Oik_ConString connection, and the
            ' print form receives the filled DataSet with an empty SQL string. Other reports hand
            ' it the substituted SQL instead.
            If ReportType = "Pro_Timol" Then
                Dim ds As New DataSet
                Using con As New System.Data.SqlClient.SqlConnection(DAL.Globals.Oik_ConString)
                    con.Open()
                    Dim da As New System.Data.SqlClient.SqlDataAdapter(sqlQuery, con)
                    da.Fill(ds)
                End Using

                frm_Print.Init(rptPath & "\Reports\" & rep.ReportFileName, "", pars, ds)
                frm_Print.MdiParent = Me.MdiParent
                frm_Print.Show()

            Else

                frm_Print.Init(rptPath & "\Reports\" & rep.ReportFileName, sqlQuery, pars, Nothing)
                frm_Print.MdiParent = Me.MdiParent
                frm_Print.Show()

            End If


            Me.Cursor = Cursors.Default
            bt_Select.Enabled = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            bt_Select.Enabled = True
            MessageBox.Show("Παρουσιάστηκε πρόβλημα στην εκτύπωση." & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the parameter grid whenever the current report changes; with no current row it
    ''' leaves the grid as it was.
    ''' </summary>
    Private Sub grd_Reports_SelectionChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles grd_Reports.SelectionChanged
        Dim item As Janus.Windows.GridEX.GridEXRow = Me.grd_Reports.GetRow

        If item Is Nothing Then
            Exit Sub
        End If

        Dim rep As Report = item.DataRow
        LoadParameters(rep)

    End Sub

    ''' <summary>
    ''' Builds a one-row DataTable with one column per report parameter, plus a matching GridEX
    ''' column that sets the editor. The table then becomes the grid's data source, and the print
    ''' handlers read it back.
    ''' </summary>
    Private Sub LoadParameters(ByVal o As Report)
        Dim DefUserText As String = ""
        Dim DefText As String = ""

        Me.grd_Parameters.DataSource = Nothing
        Me.grd_Parameters.BackColor = Color.DarkGray
        Me.grd_Parameters.CardCaptionPrefix = "Κριτήρια Αναζήτησης"

        Me.grd_Parameters.ClearStructure()

        ' A fresh root table means columns are added in parameter order, so Columns(i) below is
        ' always the column just added for parameter i.
        Me.grd_Parameters.RootTable = New Janus.Windows.GridEX.GridEXTable

        dsParams = New DataSet
        dsParams.Tables.Add(New DataTable("Parameters"))

        params = DAL.Load_Data.LoadAllReportParametersFromDb("", o.ReportID, "", "", "", "", -1)

        For i As Integer = 0 To params.Count - 1

            Dim p As ReportParameter = params.Item(i)


            Dim pCol As New DataColumn(p.Name)
            pCol.Caption = p.Caption

            Dim sType As String = "" & params.Item(i).ParameterType
            sType = sType.ToUpper
            If sType = "STRING" Then
                pCol.DataType = GetType(String)
            ElseIf sType = "NUMBER" Then
                ' Numbers are kept as text so any input can be typed; the print handlers convert
                ' it with Convert.ToDecimal.
                pCol.DataType = GetType(String)
            ElseIf sType = "BOOLEAN" Then
                ' Booleans are stored as 0/1 with default 0, matching the No/Yes combo values
                ' added below. Types not listed here keep the DataColumn default type, String.
                pCol.DataType = GetType(Integer)
                pCol.DefaultValue = 0
            ElseIf sType = "DATE" Then
                pCol.DataType = GetType(DateTime)
            End If

            dsParams.Tables(0).Columns.Add(pCol)

            Dim newCol As New Janus.Windows.GridEX.GridEXColumn
            newCol.Key = p.Name
            newCol.DataMember = p.Name
            newCol.Caption = p.Caption
            newCol.ColumnType = Janus.Windows.GridEX.ColumnType.Text
            newCol.EditType = Janus.Windows.GridEX.EditType.TextBox

            If CStr(params.Item(i).ParameterType).ToUpper = "BOOLEAN" Then
                newCol.EditType = Janus.Windows.GridEX.EditType.Combo
                newCol.HasValueList = True
                newCol.LimitToList = True
                newCol.ValueList.Add(New Janus.Windows.GridEX.GridEXValueListItem(0, "ΟΧΙ"))
                newCol.ValueList.Add(New Janus.Windows.GridEX.GridEXValueListItem(1, "ΝΑΙ"))
            End If


            ' A parameter with its own lookup query gets a combo. Column 0 of the lookup result is
            ' the stored value and column 1 is the display text. LimitToList is False, so free
            ' text is still accepted.
            If "" & p.SQLQuery <> "" Then
                Try
                    Dim ds As DataSet = DAL.Globals.GetDataSet(p.SQLQuery)
                    newCol.EditType = Janus.Windows.GridEX.EditType.Combo
                    newCol.HasValueList = True
                    newCol.LimitToList = False

                    ' For the signature lookup, the default signature is added first and becomes
                    ' the column default. Lookup rows whose title equals the default title are
                    ' then skipped, so that entry is not listed twice.
                    If InStr(p.SQLQuery, "Torlafen_Signatures") <> 0 Then
                        Dim dsSignature As DataSet = DAL.Globals.Get_Def_Signature
                        If dsSignature.Tables.Count > 0 Then
                            DefUserText = dsSignature.Tables(0).Rows(0).Item("S_Text")
                            DefText = dsSignature.Tables(0).Rows(0).Item("S_Title")
                            pCol.DefaultValue = DefUserText
                            newCol.ValueList.Add(New Janus.Windows.GridEX.GridEXValueListItem(DefUserText, "" & DefText))
                        End If

                        For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
                            If ds.Tables(0).Rows(j).Item(1) Is DBNull.Value Then
                                newCol.ValueList.Add(New Janus.Windows.GridEX.GridEXValueListItem(ds.Tables(0).Rows(j).Item(0), ""))
                            ElseIf ds.Tables(0).Rows(j).Item(1) <> DefText Then
                                newCol.ValueList.Add(New Janus.Windows.GridEX.GridEXValueListItem(ds.Tables(0).Rows(j).Item(0), "" & ds.Tables(0).Rows(j).Item(1)))
                            End If
                        Next

                    Else

                        For j As Integer = 0 To ds.Tables(0).Rows.Count - 1
                            newCol.ValueList.Add(New Janus.Windows.GridEX.GridEXValueListItem(ds.Tables(0).Rows(j).Item(0), "" & ds.Tables(0).Rows(j).Item(1)))
                        Next

                    End If

                Catch ex As Exception
                    MessageBox.Show("Πρόβλημα ανάκτησης τιμών για την παράμετρο " & p.Caption)
                End Try

            End If

            Me.grd_Parameters.RootTable.Columns.Add(newCol)

            ' The item-id parameter is hidden because its value comes from ItemID, not from the
            ' user. Only these three spellings are matched.
            If grd_Parameters.RootTable.Columns(i).Key = "@ID" Or grd_Parameters.RootTable.Columns(i).Key = "@id" Or grd_Parameters.RootTable.Columns(i).Key = "@Id" Then
                grd_Parameters.RootTable.Columns(i).Visible = False
            End If
        Next

        ' NewRow applies the column defaults, so Yes/No parameters start at 0 and the signature
        ' parameter starts at the default signature text.
        Dim r0 As DataRow = dsParams.Tables(0).NewRow

        ' Failure to assign ItemID, for example a type mismatch with the column, is ignored and
        ' the row is added without it.
        Try
            If dsParams.Tables(0).Columns.Contains("@Id") Then
                r0.Item("@Id") = ItemID
            End If
        Catch ex As Exception
        End Try

        dsParams.Tables(0).Rows.Add(r0)

        ' Don't forget to do this..
        dsParams.AcceptChanges()

        ' Set the grid's datasource
        ' to our dataset table
        Me.grd_Parameters.DataSource = dsParams.Tables(0)


    End Sub

#End Region

    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Me.Close()
    End Sub

    ''' <summary>
    ''' Ctrl+P previews through bt_Select_Click, Escape closes the form, and F1 opens the help topic
    ''' for this form.
    ''' </summary>
    Private Sub frm_SelectReportSmall_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.P And e.Control = True Then
            Call bt_Select_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()

        ElseIf e.KeyCode = Keys.F1 Then
            API.ShowHelp("SelectReportSmall")
        End If
    End Sub

    ''' <summary>
    ''' Ctrl+P in the report list runs the same preview as the form-level shortcut.
    ''' </summary>
    Private Sub grd_Reports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd_Reports.KeyDown
        If e.KeyCode = Keys.P And e.Control = True Then
            Call bt_Select_Click(Nothing, Nothing)

        ElseIf e.KeyCode = Keys.Cancel Then
            Me.Close()

        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    ''' <summary>
    ''' Same shortcut handling while the parameter grid has focus.
    ''' </summary>
    Private Sub grd_Parameters_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd_Parameters.KeyDown
        If e.KeyCode = Keys.P And e.Control = True Then
            Call bt_Select_Click(Nothing, Nothing)

        ElseIf e.KeyCode = Keys.Cancel Then
            Me.Close()

        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    ''' <summary>
    ''' Print handler for bt_Select. It shares the parameter formatting of the preview handler but
    ''' calls frm_Print.Print instead of Init, and it fills empty date parameters with range bounds
    ''' instead of NULL.
    ''' </summary>
    Private Sub bt_Select_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Select.Click
        grd_Parameters.UpdateData()
        Dim item As Janus.Windows.GridEX.GridEXRow = Me.grd_Reports.GetRow

        If item Is Nothing Then
            Exit Sub
        End If

        Dim rep As Report = item.DataRow
        Dim sqlQuery As String = rep.SQLQuery

        Dim pars As New ArrayList
        Try
            Me.Cursor = Cursors.WaitCursor
            bt_Select.Enabled = False

            For i As Integer = 0 To params.Count - 1
                Dim sParamItem As Object = dsParams.Tables(0).Rows(0).Item(params.Item(i).Name)
                Dim sType As String = "" & params.Item(i).ParameterType
                sType = sType.ToUpper
                If sType = "STRING" Then
                    sParamItem = "'" & ("" & sParamItem).Replace("'", "''").Replace("*", "%") & "'"
                    If sParamItem = "''" Then
                        sParamItem = "NULL"
                    End If
                ElseIf sType = "NUMBER" Then
                    If sParamItem Is DBNull.Value Then
                        sParamItem = "NULL"
                    Else
                        Dim d As Decimal
                        Try
                            d = Convert.ToDecimal(sParamItem)
                            sParamItem = d.ToString().Replace(",", ".")
                        Catch ex As Exception
                            sParamItem = "NULL"
                        End Try
                    End If
                ElseIf sType = "DATE" Then
                    If sParamItem Is DBNull.Value Then
                        ' An empty date whose caption contains "Από" or "From" becomes 1900-01-01,
                        ' and any other empty date becomes 3000-01-01, so an unset range bound
                        ' does not filter. The literal 1-1 reads the same in day-month and
                        ' month-day order.
                        If (InStr(1, params(i).Caption, "Από") > 0 Or InStr(1, params(i).Caption, "From") > 0) Then
                            sParamItem = "'" & Convert.ToDateTime("1-1-1900").ToString("yyyy-MM-dd") & "'"
                        ElseIf (InStr(1, params(i).Caption, "Έως") > 0) Then
                            sParamItem = "'" & Convert.ToDateTime("1-1-3000").ToString("yyyy-MM-dd") & "'"
                        Else
                            sParamItem = "'" & Convert.ToDateTime("1-1-3000").ToString("yyyy-MM-dd") & "'"
                        End If
                    Else
                        Try
                            Dim d As Date = Convert.ToDateTime(sParamItem)
                            sParamItem = "'" & d.ToString("yyyy-MM-dd") & "'"
                        Catch ex As Exception
                            sParamItem = "NULL"
                        End Try
                    End If
                ElseIf sType = "DATETIME" Then
                    If sParamItem Is DBNull.Value Then
                        If (InStr(1, params(i).Caption, "Από") > 0 Or InStr(1, params(i).Caption, "From") > 0) Then
                            ' The same bounds are applied for DATETIME with a 00:00 time, e.g.
                            ' '1900-01-01 00:00'.
                            sParamItem = "'" & Convert.ToDateTime("1-1-1900 00:00").ToString("yyyy-MM-dd HH:mm") & "'"
                        ElseIf (InStr(1, params(i).Caption, "Έως") > 0) Then
                            sParamItem = "'" & Convert.ToDateTime("1-1-3000 00:00").ToString("yyyy-MM-dd HH:mm") & "'"
                        Else
                            sParamItem = "'" & Convert.ToDateTime("1-1-3000 00:00").ToString("yyyy-MM-dd HH:mm") & "'"
                        End If
                    Else
                        Try
                            Dim d As Date = Convert.ToDateTime(sParamItem)
                            sParamItem = "'" & d.ToString("yyyy-MM-dd HH:mm") & "'"
                        Catch ex As Exception
                            sParamItem = "NULL"
                        End Try
                    End If
                ElseIf sType = "BOOLEAN" Then
                    If sParamItem Is DBNull.Value Then
                        sParamItem = "0"
                    Else
                        Try
                            sParamItem = sParamItem
                        Catch ex As Exception
                            sParamItem = "0"
                        End Try
                    End If

                End If

                sqlQuery = sqlQuery.Replace(params.Item(i).Name, sParamItem)

                Dim sParam As New ParamValue
                sParam.Name = params.Item(i).Name
                sParam.Value = sParamItem
                pars.Add(sParam)

            Next

            Dim rptPath As String = System.IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)

            Dim frm_Print As New frm_Print

            ' Here the branch is chosen by the query text containing either procedure name rather
            ' than by ReportType. Only this branch shows the print form; the other calls Print
            ' without showing it.
            If InStr(rep.SQLQuery, "Pro_Timol") > 0 Or InStr(rep.SQLQuery, "Pro_OikTimol") > 0 Then
                Dim ds As New DataSet
                Using con As New System.Data.SqlClient.SqlConnection(DAL.Globals.Oik_ConString)
                    con.Open()
                    Dim da As New System.Data.SqlClient.SqlDataAdapter(sqlQuery, con)
                    da.Fill(ds)
                End Using

                frm_Print.Print(rptPath & "\Reports\" & rep.ReportFileName, "", pars, ds)
                frm_Print.MdiParent = Me.MdiParent
                frm_Print.Show()
            Else
                frm_Print.Print(rptPath & "\Reports\" & rep.ReportFileName, sqlQuery, pars, Nothing)
            End If


            Me.Cursor = Cursors.Default
            bt_Select.Enabled = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            bt_Select.Enabled = True

            MessageBox.Show("Παρουσιάστηκε πρόβλημα στην εκτύπωση." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub
End Class
