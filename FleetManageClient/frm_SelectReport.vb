Imports System.Data
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Imports System.Data.SqlClient


Imports CrystalDecisions.CrystalReports.Engine
Imports CrystalDecisions.Shared
Imports System.Reflection
Imports Janus.Windows.GridEX

''' <summary>
''' Lets the user pick a report, fill in its parameters on a one-row card grid, and preview or print
''' it. Choosing a report type loads the reports through Load_Data. Choosing a report rebuilds the
''' parameter table and grid columns from that report's parameter definitions. The two click
''' handlers turn the entered values into SQL literal text, substitute it into the report's query
''' and hand the result to frm_Print. The fields dsParams and params are filled by LoadParameters
''' and read by both click handlers, so a report must have been selected before either button can
''' build its query.
''' </summary>
Public Class frm_SelectReport
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' One-table DataSet with a single row whose columns are the current report's parameters; the
    ''' grid edits it and the click handlers read row 0.
    ''' </summary>
    Private dsParams As DataSet
    ''' <summary>
    ''' Parameter definitions of the selected report, in the same order as the dsParams columns and
    ''' the grid columns.
    ''' </summary>
    Private params As ReportParameterCollection


    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' A form left maximized opens in normal state, centered on its parent; Load repeats the
        ' same check.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub frm_SelectReport_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
        ' Selecting item 0 changes the combo's value, and the SelectedValueChanged handler is what
        ' loads the report list.
        LoadReportTypes()
    End Sub


    Private Sub LoadReportTypes()
        ' Only one report type is offered; its value "GENERAL" is the type filter LoadReports
        ' passes on.
        cmb_ReportType.Items.Add(New Janus.Windows.EditControls.UIComboBoxItem("Γενικά", "GENERAL"))
        cmb_ReportType.SelectedIndex = 0
    End Sub
    Private Sub LoadReports()

        grd_Reports.DataSource = Nothing

        ' Filters only by the selected report type; the other criteria are passed as empty strings
        ' and -1.
        Dim reports As ReportCollection = Load_Data.LoadAllReportsFromDb("", "", cmb_ReportType.SelectedValue, "", -1)

        ' The grid is bound to Report objects, so GetRow().DataRow later yields a Report directly.
        grd_Reports.DataSource = reports.ToArray()
        grd_Parameters.DataSource = Nothing

        ' Invoked by hand so the parameter grid is rebuilt for whichever row is current after
        ' rebinding; with no rows it exits without loading parameters.
        grd_Reports_SelectionChanged(Nothing, Nothing)
    End Sub

    Private Sub cmb_ReportType_SelectedValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_ReportType.SelectedValueChanged
        LoadReports()
    End Sub

    ''' <summary>
    ''' Rebuilds dsParams and the parameter grid from scratch for report o. It adds one DataColumn
    ''' and one GridEXColumn per parameter, both keyed by the parameter Name, then adds a single
    ''' blank row to be filled in.
    ''' </summary>
    Private Sub LoadParameters(ByVal o As Report)
        Dim col As DataColumn


        Dim GridExCol As GridEXColumn

        Dim i As Integer


        Dim row As DataRow

        ' Value and title of the default signature. They are declared outside the loop, so they
        ' keep the last ones found for later parameters.
        Dim def_fld_val As String = ""
        Dim def_field As String = ""

        grd_Parameters.DataSource = Nothing
        grd_Parameters.BackColor = Color.DarkGray

        grd_Parameters.CardCaptionPrefix = "Κριτήρια Αναζήτησης"

        ' Clearing the structure and assigning a new root table drops the previous report's
        ' columns, so column indexes restart at 0 and match i.
        grd_Parameters.ClearStructure()
        grd_Parameters.RootTable = New Janus.Windows.GridEX.GridEXTable

        Me.dsParams = New Data.DataSet
        Me.dsParams.Tables.Add(New Data.DataTable("Parameters"))

        '-----------------
        'Parameters Grid
        '-----------------

        params = Load_Data.LoadAllReportParametersFromDb("", o.ReportID, "", "", "", "", -1)

        ' This instance is replaced by params.Item(i) on the first pass.
        Dim par As New ReportParameter

        ' Εισαγωγή πεδίων της παραμετροποίησης
        For i = 0 To params.Count - 1
            par = params.Item(i)

            ' The column name is the parameter Name, which is also the placeholder text replaced
            ' in the query and the key used to read the value back.
            col = New DataColumn(par.Name)

            col.Caption = par.Caption

            ' NUMBER is kept as String and only converted to Decimal when printing. BOOLEAN is
            ' Int32 defaulting to 0 to match its 0/1 list. Any other type, DATETIME included,
            ' keeps DataColumn's default type of String.
            Select Case ("" & par.ParameterType).ToUpper
                Case "STRING"
                    col.DataType = GetType(System.String)
                Case "NUMBER"
                    col.DataType = GetType(System.String)
                Case "BOOLEAN"
                    col.DataType = GetType(System.Int32)
                    col.DefaultValue = 0
                Case "DATE"
                    col.DataType = GetType(System.DateTime)
            End Select

            Me.dsParams.Tables(0).Columns.Add(col)

            GridExCol = New GridEXColumn
            GridExCol.Key = par.Name

            GridExCol.DataMember = par.Name
            GridExCol.Caption = par.Caption
            GridExCol.ColumnType = Janus.Windows.GridEX.ColumnType.Text

            GridExCol.EditType = EditType.TextBox
            ' Only DATE gets a calendar editor; DATETIME stays a text box.
            If params.Item(i).ParameterType.ToUpper = "DATE" Then
                GridExCol.EditType = EditType.CalendarCombo

            End If


            ' The stored values 0 and 1 are shown as the two list captions, and LimitToList
            ' restricts entry to them.
            If params.Item(i).ParameterType.ToUpper = "BOOLEAN" Then
                GridExCol.EditType = EditType.DropDownList
                GridExCol.HasValueList = True
                GridExCol.LimitToList = True

                GridExCol.ValueList.Add(New GridEXValueListItem(0, "ΟΧΙ"))
                GridExCol.ValueList.Add(New GridEXValueListItem(1, "ΝΑΙ"))
            End If

            ' A non-empty SQLQuery turns the column into a drop-down filled from the query result:
            ' column 0 is the stored value and column 1 the displayed text.
            If "" & par.SQLQuery <> "" Then
                Try

                    Dim desc As New DataSet

                    ' Case-insensitive match: queries naming Pro_TIMOL or PRO_OIKTIMOL run on a
                    ' separate connection from Globals.Oik_ConString, and all others go through
                    ' Globals.GetDataSet.
                    If InStr(UCase(par.SQLQuery), "PRO_TIMOL") > 0 Or InStr(UCase(par.SQLQuery), "PRO_OIKTIMOL") > 0 Then
                        desc = New DataSet
                        Using cn As New SqlConnection(Globals.Oik_ConString)
                            cn.Open()
                            Dim da As New SqlDataAdapter("" & par.SQLQuery, cn)
                            da.Fill(desc)
                        End Using

                    Else
                        desc = Globals.GetDataSet("" & par.SQLQuery)
                    End If



                    GridExCol.EditType = EditType.DropDownList
                    GridExCol.HasValueList = True
                    ' With LimitToList off, a value not in the list can still be typed in.
                    GridExCol.LimitToList = False
                    ' For a signature query, the default signature is listed first and becomes the
                    ' column default. Rows whose title equals it are skipped so it appears once,
                    ' and a row with a null title is still listed with empty text.
                    If InStr("" & par.SQLQuery, "Torlafen_Signatures") <> 0 Then
                        Dim ds As DataSet
                        ds = Globals.Get_Def_Signature()
                        If ds.Tables.Count > 0 Then
                            ' Row 0 supplies the default: S_Text is the stored value and S_Title
                            ' the shown caption.
                            def_fld_val = ds.Tables(0).Rows(0).Item("S_Text")
                            def_field = ds.Tables(0).Rows(0).Item("S_Title")
                            col.DefaultValue = def_fld_val
                            GridExCol.ValueList.Add(New GridEXValueListItem(def_fld_val, "" & def_field))
                        End If
                        For i1 As Integer = 0 To desc.Tables(0).Rows.Count - 1
                            If desc.Tables(0).Rows(i1).Item(1) Is DBNull.Value Then
                                GridExCol.ValueList.Add(New GridEXValueListItem(desc.Tables(0).Rows(i1).Item(0), ""))
                            ElseIf (desc.Tables(0).Rows(i1).Item(1)) <> def_field Then
                                GridExCol.ValueList.Add(New GridEXValueListItem(desc.Tables(0).Rows(i1).Item(0), "" & desc.Tables(0).Rows(i1).Item(1)))
                            End If
                        Next
                    Else
                        For i1 As Integer = 0 To desc.Tables(0).Rows.Count - 1
                            GridExCol.ValueList.Add(New GridEXValueListItem(desc.Tables(0).Rows(i1).Item(0), "" & desc.Tables(0).Rows(i1).Item(1)))
                        Next
                    End If


                Catch ex As Exception
                    ' A failure only shows a message naming the parameter; the column is still
                    ' added, with any list items added before the error.
                    MessageBox.Show("Πρόβλημα ανάκτησης τιμών για την παράμετρο " & par.Caption)
                End Try

            End If

            grd_Parameters.RootTable.Columns.Add(GridExCol)

            ' Index i matches the column just added because the root table was emptied first. A
            ' parameter named @ID, @id or @Id stays in the data and the query but is hidden from
            ' the user.
            If grd_Parameters.RootTable.Columns(i).Key = "@ID" Or _
                grd_Parameters.RootTable.Columns(i).Key = "@id" Or _
                grd_Parameters.RootTable.Columns(i).Key = "@Id" _
                Then
                grd_Parameters.RootTable.Columns(i).Visible = False
            End If

        Next

        ' A single row is added; it takes the column defaults, such as 0 for BOOLEAN and the
        ' default signature.
        row = dsParams.Tables(0).NewRow
        dsParams.Tables(0).Rows.Add(row)

        grd_Parameters.DataSource = dsParams.Tables(0)


    End Sub
    ''' <summary>
    ''' Substitutes the entered values into the report query and opens a frm_Print preview via Init.
    ''' </summary>
    Sub bt_PrintPre_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_PrintPre.Click

        ' Commits any pending cell edit into dsParams before its values are read.
        grd_Parameters.UpdateData()

        Dim objRow As Janus.Windows.GridEX.GridEXRow

        objRow = grd_Reports.GetRow

        If objRow Is Nothing Then Exit Sub

        Dim report As Report = objRow.DataRow
        Dim strSQL As String = report.SQLQuery
        ' This local list of name/value pairs for frm_Print shadows the field, which is reached as
        ' Me.params.
        Dim params As New ArrayList

        Try

            Me.Cursor = Cursors.WaitCursor

            bt_PrintPre.Enabled = False

            ' Παράμετροι αναφοράς

            Dim i As Integer
            Dim value As Object
            ' Each value becomes SQL literal text that replaces every occurrence of the parameter
            ' name in the query.
            For i = 0 To Me.params.Count - 1
                value = dsParams.Tables(0).Rows(0).Item(Me.params(i).Name)

                Select Case ("" & Me.params(i).ParameterType).ToUpper
                    Case "STRING"
                        ' Quotes are doubled and * becomes the % wildcard, so ab'c* becomes
                        ' 'ab''c%'. An empty or null entry gives '' and is then turned into NULL.
                        value = "'" & ("" & value).Replace("'", "''").Replace("*", "%") & "'"
                        If value = "''" Then
                            value = "NULL"
                        End If

                    Case "NUMBER"
                        If (value Is DBNull.Value) Then
                            value = "NULL"

                        Else
                            Try
                                Dim v As Decimal = Convert.ToDecimal(value)

                                ' The Decimal is written in the current culture and any comma
                                ' becomes a dot, so 12,5 becomes 12.5.
                                value = v.ToString().Replace(",", ".")

                            Catch
                                value = "NULL"

                            End Try
                        End If

                    Case "DATE"
                        If (value Is DBNull.Value) Then
                            ' An empty date whose caption contains "Από" or "From" becomes
                            ' '1900-01-01'. Every other empty date becomes '3000-01-01'.
                            If (InStr(1, Me.params(i).Caption, "Από") > 0) Or (InStr(1, Me.params(i).Caption, "From") > 0) Then
                                value = "'" & Convert.ToDateTime("1-1-1900").ToString("yyyy-MM-dd") & "'"

                            ElseIf InStr(1, Me.params(i).Caption, "Έως") > 0 Then
                                value = "'" & Convert.ToDateTime("1-1-3000").ToString("yyyy-MM-dd") & "'"
                            Else
                                value = "'" & Convert.ToDateTime("1-1-3000").ToString("yyyy-MM-dd") & "'"

                            End If
                        Else
                            Try
                                ' The time part is dropped; a value that cannot be converted
                                ' becomes NULL.
                                value = "'" & Convert.ToDateTime(value).ToString("yyyy-MM-dd") & "'"

                            Catch
                                value = "NULL"

                            End Try
                        End If


                    ' The column holds text, so Convert.ToDateTime parses it in the current
                    ' culture; the output keeps hours and minutes but drops seconds.
                    Case "DATETIME"
                        If (value Is DBNull.Value) Then
                            If (InStr(1, Me.params(i).Caption, "Από") > 0) Or (InStr(1, Me.params(i).Caption, "From") > 0) Then
                                value = "'" & Convert.ToDateTime("1-1-1900 00:00").ToString("yyyy-MM-dd HH:mm") & "'"

                            ElseIf InStr(1, Me.params(i).Caption, "Έως") > 0 Then
                                value = "'" & Convert.ToDateTime("1-1-3000 00:00").ToString("yyyy-MM-dd HH:mm") & "'"
                            Else
                                value = "'" & Convert.ToDateTime("1-1-3000 00:00").ToString("yyyy-MM-dd HH:mm") & "'"

                            End If
                        Else
                            Try
                                value = "'" & Convert.ToDateTime(value).ToString("yyyy-MM-dd HH:mm") & "'"

                            Catch
                                value = "NULL"

                            End Try
                        End If

                    Case "BOOLEAN"
                        If (value Is DBNull.Value) Then
                            ' In the preview an empty Boolean becomes NULL; otherwise the stored 0
                            ' or 1 passes through unchanged.
                            value = "NULL"

                        Else
                            Try
                                value = value

                            Catch
                                value = "NULL"

                            End Try
                        End If

                    Case Else

                End Select

                ' Replacement is plain text on every occurrence, so parameter names must not be
                ' prefixes of one another. For example, replacing @Date would also alter @DateTo.
                strSQL = strSQL.Replace(Me.params(i).Name, value)

                ' Records the same literal text that went into the query, for frm_Print.
                Dim p As New ParamValue
                p.Name = Me.params(i).Name
                p.Value = value
                params.Add(p)

            Next



            Dim strFileApp As String


            ' Report files are looked up in a Reports folder beside the executing assembly.
            strFileApp = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)

            ' Case-sensitive match. For these queries the substituted SQL runs here on
            ' Oik_ConString, and frm_Print gets the filled DataSet with empty SQL; otherwise it
            ' gets the SQL text and Nothing.
            If InStr("" & report.SQLQuery, "Pro_Timol") > 0 Or InStr("" & report.SQLQuery, "Pro_OikTimol") > 0 Then
                Dim ds As New DataSet
                Using CN As New SqlConnection(Globals.Oik_ConString)
                    CN.Open()
                    Dim da As New SqlDataAdapter(strSQL, CN)
                    da.Fill(ds)
                End Using

                Dim f As New frm_Print
                f.Init(strFileApp & "\Reports\" & report.ReportFileName, "", params, ds)
                ' The viewer opens as a child of this form's MDI parent.
                f.MdiParent = Me.MdiParent
                f.Show()
            Else
                Dim f As New frm_Print
                f.Init(strFileApp & "\Reports\" & report.ReportFileName, strSQL, params, Nothing)
                f.MdiParent = Me.MdiParent
                f.Show()
            End If



            ' The same reset is repeated in the Catch, so the cursor and button are restored
            ' whether or not printing failed.
            Me.Cursor = Cursors.Default
            bt_PrintPre.Enabled = True

        Catch ex As Exception

            Me.Cursor = Cursors.Default
            bt_PrintPre.Enabled = True

            MessageBox.Show("Παρουσιάστηκε πρόβλημα στην εκτύπωση." & vbCrLf & vbCrLf & ex.Message)

        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds the parameter grid for the newly current report; with no current row the grid is
    ''' left as it was.
    ''' </summary>
    Private Sub grd_Reports_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles grd_Reports.SelectionChanged
        Dim objRow As Janus.Windows.GridEX.GridEXRow

        objRow = grd_Reports.GetRow

        If objRow Is Nothing Then Exit Sub

        grd_Parameters.DataSource = Nothing

        Dim report As Report = objRow.DataRow

        LoadParameters(report)

    End Sub

    Private Sub grd_Reports_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles grd_Reports.KeyDown
        ' F1 opens the "SelectReports" help topic and Escape closes the form; the combo box
        ' handler below does the same.
        If e.KeyCode = Keys.F1 Then
            API.ShowHelp("SelectReports")
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub cmb_ReportType_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_ReportType.KeyDown
        If e.KeyCode = Keys.F1 Then
            API.ShowHelp("SelectReports")
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same steps as the preview handler, but it calls frm_Print.Print instead of Init.
    ''' </summary>
    Private Sub bt_Print_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Print.Click
        grd_Parameters.UpdateData()

        Dim objRow As Janus.Windows.GridEX.GridEXRow

        objRow = grd_Reports.GetRow

        If objRow Is Nothing Then Exit Sub

        Dim report As Report = objRow.DataRow
        Dim strSQL As String = report.SQLQuery
        Dim params As New ArrayList

        Try

            Me.Cursor = Cursors.WaitCursor

            bt_Print.Enabled = False
            'Parameters for report

            ' Παράμετροι αναφοράς

            Dim i As Integer
            Dim value As Object
            For i = 0 To Me.params.Count - 1
                ' Row 0 is the only row LoadParameters creates.
                value = dsParams.Tables(0).Rows(0).Item(Me.params(i).Name)


                Select Case ("" & Me.params(i).ParameterType).ToUpper

                    Case "STRING"
                        value = "'" & ("" & value).Replace("'", "''").Replace("*", "%") & "'"
                        If value = "''" Then
                            value = "NULL"
                        End If

                    Case "NUMBER"
                        If (value Is DBNull.Value) Then
                            value = "NULL"

                        Else
                            Try
                                Dim v As Decimal = Convert.ToDecimal(value)

                                value = v.ToString().Replace(",", ".")

                            Catch
                                value = "NULL"

                            End Try
                        End If

                    Case "DATE"
                        If (value Is DBNull.Value) Then
                            If (InStr(1, Me.params(i).Caption, "Από") > 0) Or (InStr(1, Me.params(i).Caption, "From") > 0) Then
                                value = "'" & Convert.ToDateTime("1-1-1900").ToString("yyyy-MM-dd") & "'"

                            ElseIf InStr(1, Me.params(i).Caption, "Έως") > 0 Then
                                value = "'" & Convert.ToDateTime("1-1-3000").ToString("yyyy-MM-dd") & "'"
                            Else
                                value = "'" & Convert.ToDateTime("1-1-3000").ToString("yyyy-MM-dd") & "'"

                            End If
                        Else
                            Try
                                value = "'" & Convert.ToDateTime(value).ToString("yyyy-MM-dd") & "'"

                            Catch
                                value = "NULL"

                            End Try
                        End If


                    Case "DATETIME"
                        If (value Is DBNull.Value) Then
                            If (InStr(1, Me.params(i).Caption, "Από") > 0) Or (InStr(1, Me.params(i).Caption, "From") > 0) Then
                                value = "'" & Convert.ToDateTime("1-1-1900 00:00").ToString("yyyy-MM-dd HH:mm") & "'"

                            ElseIf InStr(1, Me.params(i).Caption, "Έως") > 0 Then
                                value = "'" & Convert.ToDateTime("1-1-3000 00:00").ToString("yyyy-MM-dd HH:mm") & "'"
                            Else
                                value = "'" & Convert.ToDateTime("1-1-3000 00:00").ToString("yyyy-MM-dd HH:mm") & "'"

                            End If
                        Else
                            Try
                                value = "'" & Convert.ToDateTime(value).ToString("yyyy-MM-dd HH:mm") & "'"

                            Catch
                                value = "NULL"

                            End Try
                        End If

                    Case "BOOLEAN"
                        If (value Is DBNull.Value) Then
                            ' Unlike the preview, an empty Boolean becomes 0 here, so the query
                            ' always receives a number.
                            value = "0"

                        Else
                            Try
                                value = value

                            Catch
                                value = "0"

                            End Try
                        End If

                    Case Else

                End Select

                strSQL = strSQL.Replace(Me.params(i).Name, value)


                Dim p As New ParamValue
                p.Name = Me.params(i).Name
                p.Value = value

                params.Add(p)

            Next

            Dim strFileApp As String


            strFileApp = System.IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)

            Dim frm As New frm_Print

            If InStr("" & report.SQLQuery, "Pro_Timol") > 0 Or InStr("" & report.SQLQuery, "Pro_OikTimol") > 0 Then
                Dim ds As New DataSet
                Using CN As New SqlConnection(Globals.Oik_ConString)
                    CN.Open()
                    Dim da As New SqlDataAdapter(strSQL, CN)
                    da.Fill(ds)
                End Using
                ' For Pro_Timol/Pro_OikTimol queries the data is prefetched here and the SQL
                ' argument is left empty, as in the preview.
                frm.Print(strFileApp & "\Reports\" & report.ReportFileName, "", params, ds)
                frm.MdiParent = Me.MdiParent
                frm.Show()
            Else
                frm.Print(strFileApp & "\Reports\" & report.ReportFileName, strSQL, params, Nothing)
                frm.MdiParent = Me.MdiParent
                frm.Show()
            End If

            Me.Cursor = Cursors.Default
            bt_Print.Enabled = True

        Catch ex As Exception
            Me.Cursor = Cursors.Default
            bt_Print.Enabled = True

            MessageBox.Show("Παρουσιάστηκε πρόβλημα στην εκτύπωση." & vbCrLf & vbCrLf & ex.Message)

        End Try
    End Sub

    Private Sub frm_SelectReport_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F1 Then
            ' The form-level handler uses the "print" help topic, not "SelectReports" as in the
            ' grid and combo handlers.
            API.ShowHelp("print")
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub

    Private Sub cmb_ReportType_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_ReportType.KeyPress
        ' Every typed character is discarded, so the report type cannot be changed by typing into
        ' the combo.
        e.Handled = True
    End Sub
End Class
