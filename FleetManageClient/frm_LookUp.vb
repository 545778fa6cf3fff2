' Shows a modal lookup list for one of several reference entities and returns the row the user
' picks. Init takes an entity key, maps the grid's columns to that entity's fields and runs Search
' at once, so the grid is already filled before the form is shown. Search fetches the rows in one
' of two ways: the Oik_* keys and Timol_Cat_KA run a prefix LIKE query through SqlDataAdapter, and
' every other key uses a Load_Data collection loader. Confirming with OK, a double-click or Enter
' copies the current row into the public Ret* fields and closes with DialogResult.OK. The "new"
' button either inserts the typed text as a new record and returns it, or opens that entity's edit
' dialog.
Imports Fleet_Manage.Objects
Imports System.Data.SqlClient
Imports Fleet_Manage.DAL


''' <summary>
''' The caller calls Init with an entity key, then shows the form, and reads RetID, RetText,
''' RetObject and RetSecondaryObject only when the result is OK.
''' </summary>
Public Class frm_LookUp
    ''' <summary>
    ''' When True, RetText joins the second and third grid cells with a space instead of taking a
    ''' single cell.
    ''' </summary>
    Dim sDouble As Boolean
    ''' <summary>
    ''' Entity key passed to Init. Search uses it to choose the query; the Load handler copies it
    ''' into Obj.
    ''' </summary>
    Private ObjectName As String
    ''' <summary>
    ''' Value of grid cell 0 of the chosen row, which Init maps to each entity's ID column.
    ''' </summary>
    Public RetID As Object
    Public RetText As String
    ''' <summary>
    ''' The underlying data item of the chosen row. Its type depends on what Search bound: a table
    ''' row for the SQL-backed keys, a collection element for the others.
    ''' </summary>
    Public RetObject As Object
    ''' <summary>
    ''' Filled only for Oik_Exoda, with the display text of the third column. For every other key it
    ''' is reset to Nothing.
    ''' </summary>
    Public RetSecondaryObject As Object
    ''' <summary>
    ''' Lets the Activated handler move focus only on the first activation, not each time the form
    ''' is re-activated, for example after a child edit dialog closes.
    ''' </summary>
    Private HasBeenActivated As Boolean = False
    ''' <summary>
    ''' Key read by EditNew and bt_OK_Click. It is copied from ObjectName in Load, so Init must run
    ''' before the form loads for the two keys to agree.
    ''' </summary>
    Public Obj As String
    ''' <summary>
    ''' Holds the Oik_Exoda query text between building it and handing it to the adapter.
    ''' </summary>
    Private sSQL As String = ""

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Resets the filter combo and label, then gives the grid columns the data members of the
    ''' requested entity and loads the first results. Keys that match no Case leave the columns
    ''' unmapped, and Search then binds nothing.
    ''' </summary>
    Public Sub Init(ByVal sObjectName As String, ByVal sFilter As String, ByVal pDouble As Boolean)
        ObjectName = sObjectName
        Me.txt_Filter.Text = sFilter
        sDouble = pDouble
        cmb_Filter.Visible = False
        cmb_Filter.Items.Clear()
        ' Default label position when the filter combo is hidden; the branches that show the combo
        ' move the label to x = 36.
        Label1.Location = New Point(134, 8)
        Select Case ObjectName


            Case "Timol_Cat_KA"
                Me.GridEX1.RootTable.Columns(0).DataMember = "P_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "P_Cat_Descr"
                ' Image 4 with the "Καταχώρηση" tooltip marks keys that EditNew handles by a
                ' direct insert. Image 3 with "Νέα Εγγραφή" marks keys that open an edit dialog
                ' instead.
                Me.bttnNew.Visible = True
                Me.bttnNew.ImageIndex = 4
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Search()

            Case "Oik_Exoda"
                Me.GridEX1.RootTable.Columns(0).DataMember = "OikExodaID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "OikExoCode"
                Me.GridEX1.RootTable.Columns(1).Caption = "Κ.Α."
                Me.GridEX1.RootTable.Columns(1).Width = 100

                ' Adds a third column, so the check below is true and the filter combo is built.
                Me.GridEX1.RootTable.Columns.Add("Περιγραφή")
                Me.GridEX1.RootTable.Columns(2).DataMember = "OikExoSort"
                Me.GridEX1.RootTable.Columns(2).Width = 250

                Me.bttnNew.Visible = False

                If Me.GridEX1.RootTable.Columns.Count > 2 Then
                    For i As Integer = 0 To Me.GridEX1.RootTable.Columns.Count - 1
                        ' Only visible columns whose data member does not contain "ID" in any
                        ' letter case become filter choices. Here "OikExodaID" is skipped and both
                        ' "OikExoCode" and "OikExoSort" are offered.
                        If GridEX1.RootTable.Columns(i).Visible And InStr(GridEX1.RootTable.Columns(i).DataMember.ToUpper, "ID") = 0 Then
                            ' The caption is the item text and the data member is stored as the
                            ' item value. Search reads that value back through SelectedValue as
                            ' the column to filter on.
                            cmb_Filter.Items.Add(GridEX1.RootTable.Columns(i).Caption, GridEX1.RootTable.Columns(i).DataMember)
                        End If
                    Next

                    cmb_Filter.Visible = True
                    ' Selects the first choice (the code column), so the first Search filters by
                    ' code.
                    cmb_Filter.SelectedIndex = 0
                    Label1.Location = New Point(36, 8)
                End If

                Search()

            Case "Oik_OmadKrat"
                Me.GridEX1.RootTable.Columns(0).DataMember = "OmadKratisID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "OmadKratisDescr"
                Me.bttnNew.Visible = False
                Search()

            Case "Oik_AitiologEx"
                Me.GridEX1.RootTable.Columns(0).DataMember = "OikAitiologExID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "OikAitiologExDescr"
                Me.bttnNew.Visible = False
                Search()

            Case "Oik_TimolAnath"
                Me.GridEX1.RootTable.Columns(0).DataMember = "OikTimolAnathID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "OikTimolAnathDescr"
                Me.bttnNew.Visible = False
                Search()

            Case "Oik_Tmima"
                Me.GridEX1.RootTable.Columns(0).DataMember = "OikTmimaID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "OikTmimaDescr"
                Me.bttnNew.Visible = False
                Search()

            Case "Oik_Ypiresia"
                Me.GridEX1.RootTable.Columns(0).DataMember = "OikYpirID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "OikYpirDescr"
                Me.bttnNew.Visible = False
                Search()

            Case "Oik_TypeParastatikoy"
                Me.GridEX1.RootTable.Columns(0).DataMember = "OikTypeParastatikoyID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "OikTypeParastatikoyDescr"
                Me.bttnNew.Visible = False
                Search()

            Case "DOY"
                Me.GridEX1.RootTable.Columns(0).DataMember = "DOY_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "DOY_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Manuf_Co"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Manuf_Co_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Manuf_Co_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Vehicle_Categ"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Vehicle_Categ_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Vehicle_Categ_Code"
                Me.GridEX1.RootTable.Columns(1).Width = 100

                ' Vehicle_Categ puts the code in column 1 and the full description in column 2.
                ' bt_OK_Click therefore returns column 2 as the text for this key.
                Me.GridEX1.RootTable.Columns.Add("Περιγραφή Αναλυτική")
                Me.GridEX1.RootTable.Columns(2).DataMember = "Vehicle_Categ_Descr"
                Me.GridEX1.RootTable.Columns(2).Width = 250

                Search()
                Me.bttnNew.ToolTipText = "Νέα Εγγραφή"
                Me.bttnNew.ImageIndex = 3

            Case "Vehicle_Type"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Vehicle_Type_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Vehicle_Type_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Event_Type"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Event_Type_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Event_Type_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Action_Type"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Action_Type_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Action_Type_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Route"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Route_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Route_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Fuel_Type"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Fuel_Type_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Fuel_Type_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Gaz_Station"
                Me.GridEX1.RootTable.Columns(0).DataMember = "GazSt_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "GazSt_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Νέα Εγγραφή"
                Me.bttnNew.ImageIndex = 3

            Case "Garage"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Gar_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Gar_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Νέα Εγγραφή"
                Me.bttnNew.ImageIndex = 3

            Case "Dr_LicenceCateg"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Dr_LCateg_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Dr_LCateg_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Empl_Status"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Empl_Status_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Empl_Status_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Insur_Co"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Insur_Co_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Insur_Co_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            Case "Department"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Dep_ID"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Dep_Descr"
                Search()
                Me.bttnNew.ToolTipText = "Καταχώρηση"
                Me.bttnNew.ImageIndex = 4

            ' Driver and Employee show surname, first name and father's name, and offer a choice
            ' of which name to search by.
            Case "Driver"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Driver_ID"

                Me.GridEX1.RootTable.Columns(1).Caption = "Επίθετο"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Dr_LName"
                Me.GridEX1.RootTable.Columns(1).Width = 150

                Me.GridEX1.RootTable.Columns.Add("Όνομα")
                Me.GridEX1.RootTable.Columns(2).DataMember = "Dr_FName"
                Me.GridEX1.RootTable.Columns(2).Width = 150

                Me.GridEX1.RootTable.Columns.Add("Πατρώνυμο")
                Me.GridEX1.RootTable.Columns(3).DataMember = "Dr_FatherName"
                Me.GridEX1.RootTable.Columns(3).Width = 150

                If Me.GridEX1.RootTable.Columns.Count > 2 Then
                    ' The loop stops at Count - 2, so the father's-name column is never offered.
                    ' With 4 columns it checks indices 0 to 2, skips the ID column, and leaves
                    ' item 0 = surname and item 1 = first name.
                    For i As Integer = 0 To Me.GridEX1.RootTable.Columns.Count - 2
                        If GridEX1.RootTable.Columns(i).Visible And InStr(GridEX1.RootTable.Columns(i).DataMember.ToUpper, "ID") = 0 Then
                            cmb_Filter.Items.Add(GridEX1.RootTable.Columns(i).Caption, GridEX1.RootTable.Columns(i).DataMember)
                        End If
                    Next

                    cmb_Filter.Visible = True
                    ' Starts on the surname choice, which Search's Case 0 below relies on.
                    cmb_Filter.SelectedIndex = 0
                    Label1.Location = New Point(36, 8)
                End If

                Search()

                Me.bttnNew.ToolTipText = "Νέα Εγγραφή"
                Me.bttnNew.ImageIndex = 3

            Case "Employee"
                Me.GridEX1.RootTable.Columns(0).DataMember = "Empl_ID"

                Me.GridEX1.RootTable.Columns(1).Caption = "Επίθετο"
                Me.GridEX1.RootTable.Columns(1).DataMember = "Empl_LName"
                Me.GridEX1.RootTable.Columns(1).Width = 150

                Me.GridEX1.RootTable.Columns.Add("Όνομα")
                Me.GridEX1.RootTable.Columns(2).DataMember = "Empl_FName"
                Me.GridEX1.RootTable.Columns(2).Width = 150

                Me.GridEX1.RootTable.Columns.Add("Πατρώνυμο")
                Me.GridEX1.RootTable.Columns(3).DataMember = "Empl_FatherName"
                Me.GridEX1.RootTable.Columns(3).Width = 150

                If Me.GridEX1.RootTable.Columns.Count > 2 Then
                    For i As Integer = 0 To Me.GridEX1.RootTable.Columns.Count - 2
                        If GridEX1.RootTable.Columns(i).Visible And InStr(GridEX1.RootTable.Columns(i).DataMember.ToUpper, "ID") = 0 Then
                            cmb_Filter.Items.Add(GridEX1.RootTable.Columns(i).Caption, GridEX1.RootTable.Columns(i).DataMember)
                        End If
                    Next

                    cmb_Filter.Visible = True
                    cmb_Filter.SelectedIndex = 0
                    Label1.Location = New Point(36, 8)
                End If

                Search()

                Me.bttnNew.ToolTipText = "Νέα Εγγραφή"
                Me.bttnNew.ImageIndex = 3
        End Select
    End Sub

    ''' <summary>
    ''' While the user types in the filter box, Enter runs the search rather than confirming a row.
    ''' </summary>
    Private Sub txt_Filter_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Filter.Enter
        Me.AcceptButton = Me.bt_Search
    End Sub

    ''' <summary>
    ''' Once focus leaves the filter box, for example after Search focuses the grid, Enter confirms
    ''' the current row.
    ''' </summary>
    Private Sub txt_Filter_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_Filter.Leave
        Me.AcceptButton = Me.bt_OK
    End Sub

    ''' <summary>
    ''' Reloads the grid for the current entity key, using the filter text as a prefix. It must run
    ''' after Init has set ObjectName.
    ''' </summary>
    Public Sub Search()

        Select Case ObjectName

            Case "Timol_Cat_KA"
                Dim myDs As New DataSet
                ' LIKE @Filter + '%' is a prefix match: "ΑΒ" matches descriptions that start with
                ' "ΑΒ", and an empty filter matches every non-null description. Any % or _ the
                ' user types also acts as a wildcard.
                Dim myAdapter As New SqlDataAdapter("select * from Pro_Timol_Cat_KA where P_App_ID = 71 and P_Cat_Descr like @Filter + '%'", Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", txt_Filter.Text)
                myAdapter.Fill(myDs)
                ' When nothing matches, the data source is cleared rather than bound to an empty
                ' table. The grid then has no current row, so bt_OK_Click returns without setting
                ' any result.
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If

            Case "Oik_Exoda"
                If Me.cmb_Filter.Visible Then
                    ' A column name cannot be a SQL parameter, so it is spliced in from the
                    ' combo's stored data member. Only the typed text goes through @Filter.
                    sSQL = "select * from OikExoda where " & Me.cmb_Filter.SelectedValue & " like @Filter + '%'"
                Else
                    ' Fallback column when the combo is hidden; Init always shows it for this key,
                    ' so this branch is not reached from there.
                    sSQL = "select * from OikExoda where OikExoCode like @Filter + '%'"
                End If

                Dim myDs As New DataSet
                Dim myAdapter As New SqlDataAdapter(sSQL, Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", Me.txt_Filter.Text)
                myAdapter.Fill(myDs)
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If

            Case "Oik_OmadKrat"
                Dim myDs As New DataSet
                Dim myAdapter As New SqlDataAdapter("select * from OikOmKratis where OmadKratisDescr like @Filter + '%'", Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", Me.txt_Filter.Text)
                myAdapter.Fill(myDs)
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If


            Case "Oik_AitiologEx"
                Dim myDs As New DataSet
                Dim myAdapter As New SqlDataAdapter("select * from OikAitiologEx where OikAitiologExDescr like @Filter + '%'", Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", Me.txt_Filter.Text)
                myAdapter.Fill(myDs)
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If


            Case "Oik_Tmima"
                Dim myDs As New DataSet
                Dim myAdapter As New SqlDataAdapter("select * from OikTmima where OikTmimaDescr like @Filter + '%'", Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", Me.txt_Filter.Text)
                myAdapter.Fill(myDs)
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If
            Case "Oik_Ypiresia"
                Dim myDs As New DataSet
                Dim myAdapter As New SqlDataAdapter("select * from OikYpir where OikYpirDescr like @Filter + '%'", Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", Me.txt_Filter.Text)
                myAdapter.Fill(myDs)
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If
            Case "Oik_TypeParastatikoy"
                Dim myDs As New DataSet
                Dim myAdapter As New SqlDataAdapter("select * from OikTypeParastatikoy where OikTypeParastatikoyDescr like @Filter + '%'", Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", Me.txt_Filter.Text)
                myAdapter.Fill(myDs)
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If
            Case "Oik_TimolAnath"
                Dim myDs As New DataSet
                Dim myAdapter As New SqlDataAdapter("select * from OikTimolAnath where OikTimolAnathDescr like @Filter + '%'", Globals.Oik_ConString)
                myAdapter.SelectCommand.Parameters.AddWithValue("@Filter", Me.txt_Filter.Text)
                myAdapter.Fill(myDs)
                If myDs.Tables.Count > 0 Then
                    If myDs.Tables(0).Rows.Count > 0 Then
                        Me.GridEX1.DataSource = myDs.Tables(0)

                    Else
                        Me.GridEX1.DataSource = Nothing

                    End If
                Else
                    Me.GridEX1.DataSource = Nothing
                End If

            ' The loader keys receive the filter text in a fixed argument position and -1 as their
            ' last argument. They bind the returned collection directly, with no empty-result
            ' check.
            Case "DOY"
                Dim doyCol As TORLAFEN_DOYCollection = Load_Data.LoadAllTORLAFEN_DOYFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = doyCol
            Case "Garage"
                Dim garageCol As GarageCollection = Load_Data.LoadAllGarageFromDb("", Me.txt_Filter.Text, "", "", -1)
                Me.GridEX1.DataSource = garageCol

            Case "Vehicle_Categ"
                Dim vehicle_categCol As Vehicle_CategCollection = Load_Data.LoadAllVehicle_CategFromDb("", "", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = vehicle_categCol

            Case "Manuf_Co"
                Dim manuf_coCol As Manuf_CoCollection = Load_Data.LoadAllManuf_CoFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = manuf_coCol

            Case "Vehicle_Type"
                Dim vehicle_typeCol As Vehicle_TypeCollection = Load_Data.LoadAllVehicle_TypeFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = vehicle_typeCol

            Case "Fuel_Type"
                Dim fuel_typeCol As Fuel_TypeCollection = Load_Data.LoadAllFuel_TypeFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = fuel_typeCol

            Case "Event_Type"
                Dim event_typeCol As Event_TypeCollection = Load_Data.LoadAllEvent_TypeFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = event_typeCol

            Case "Action_Type"
                Dim action_typeCol As Action_TypeCollection = Load_Data.LoadAllAction_TypeFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = action_typeCol

            Case "Route"
                Dim routeCol As RouteCollection = Load_Data.LoadAllRouteFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = routeCol

            Case "Gaz_Station"
                Dim gaz_stationCol As Gaz_StationCollection = Load_Data.LoadAllGaz_StationFromDb("", Me.txt_Filter.Text, "", "", -1)
                Me.GridEX1.DataSource = gaz_stationCol

            Case "Driver"
                Dim driverCol As New DriverCollection
                ' The combo position picks the loader argument that gets the filter. Index 0
                ' (surname) passes it third and index 1 (first name) passes it second. Any other
                ' index leaves the collection empty.
                Select Case cmb_Filter.SelectedIndex
                    Case 1

                        driverCol = Load_Data.LoadAllDriverFromDb("", Me.txt_Filter.Text, "", "", "", "", "", "", -1)
                    Case 0
                        driverCol = Load_Data.LoadAllDriverFromDb("", "", Me.txt_Filter.Text, "", "", "", "", "", -1)
                End Select
                Me.GridEX1.DataSource = driverCol


            Case "Department"
                Dim departmentCol As DepartmentCollection = Load_Data.LoadAllDepartmentFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = departmentCol

            Case "Dr_LicenceCateg"
                Dim dr_licencecategCol As Dr_LicenceCategCollection = Load_Data.LoadAllDr_LicenceCategFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = dr_licencecategCol

            Case "Empl_Status"
                Dim empl_statusCol As Empl_StatusCollection = Load_Data.LoadAllEmpl_StatusFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = empl_statusCol

            Case "Insur_Co"
                Dim insur_coCol As Insur_CoCollection = Load_Data.LoadAllInsur_CoFromDb("", Me.txt_Filter.Text, -1)
                Me.GridEX1.DataSource = insur_coCol

            Case "Employee"
                Dim employeeCol As New EmployeeCollection
                ' Same pattern as Driver, with the filter passed fourth for index 0 (surname) and
                ' third for index 1 (first name).
                Select Case cmb_Filter.SelectedIndex
                    Case 1

                        employeeCol = Load_Data.LoadAllEmployeeFromDb("", "", Me.txt_Filter.Text, "", "", "", -1)
                    Case 0
                        employeeCol = Load_Data.LoadAllEmployeeFromDb("", "", "", Me.txt_Filter.Text, "", "", -1)
                End Select
                Me.GridEX1.DataSource = employeeCol
        End Select

        ' Focus moves to the grid only when there are results, so arrow keys and Enter act on rows
        ' at once. With no rows, focus stays where it was so the user can retype.
        If GridEX1.RowCount > 0 Then
            Try
                GridEX1.Focus()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If

    End Sub

    Private Sub frm_LookUp_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Repeats the constructor's check, since the window state can be changed between
        ' construction and load.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If


        ' Copies the key set by Init into Obj, which EditNew and bt_OK_Click compare against.
        ' Before Load, Obj holds whatever a caller assigned.
        Me.Obj = ObjectName
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        ' Escape closes the form without filling the Ret* fields.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Return
        ElseIf e.KeyCode = Keys.F1 Then
            API.ShowHelp("SearchForm")
        End If
    End Sub


    ''' <summary>
    ''' Number of rows from the last Search, for example right after Init and before the form is
    ''' shown.
    ''' </summary>
    Public Function GetCount() As Integer
        Return Me.GridEX1.RowCount
    End Function

    Private Sub frm_LookUp_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If HasBeenActivated Then Exit Sub
        HasBeenActivated = True

        If GridEX1.RowCount > 0 Then
            GridEX1.Focus()
        End If

    End Sub

    ''' <summary>
    ''' A double-click confirms the row exactly as OK does. The Nothing arguments are fine because
    ''' bt_OK_Click does not read them.
    ''' </summary>
    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        Call bt_OK_Click(Nothing, Nothing)
        Return
    End Sub
    ''' <summary>
    ''' Creates a record from the filter text. The first Select needs non-empty text and covers the
    ''' keys that have a single description field. The second Select runs even on empty text and
    ''' opens a full edit dialog for the multi-field entities.
    ''' </summary>
    Private Sub EditNew()

        If Me.txt_Filter.Text <> "" Then
            Select Case Obj
                Case "Timol_Cat_KA"
                    Dim proTimolCatKa As New Pro_Timol_Cat_KA
                    proTimolCatKa.P_App_ID = Globals.App_ID
                    proTimolCatKa.P_Cat_Descr = txt_Filter.Text
                    Provide_Data.AddSqlPro_Timol_Cat_KA(proTimolCatKa)
                    ' Re-running Init with the same key and text reloads the grid so the newly
                    ' inserted row can be listed. For these keys Init only re-maps existing
                    ' columns and adds none.
                    Call Init("Timol_Cat_KA", txt_Filter.Text, False)
                    ' Returns whichever row is current in the refreshed grid, fills the Ret*
                    ' fields, sets DialogResult to OK and closes.
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "DOY"
                    Dim torlafen_doy As New Objects.TORLAFEN_DOY
                    torlafen_doy.DOY_Descr = txt_Filter.Text
                    Provide_Data.AddSqlTORLAFEN_DOY(torlafen_doy)
                    Call Init("DOY", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Manuf_Co"
                    Dim manuf_co As New Objects.Manuf_Co
                    manuf_co.Manuf_Co_Descr = txt_Filter.Text
                    Provide_Data.AddSqlManuf_Co(manuf_co)
                    Call Init("Manuf_Co", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Vehicle_Type"
                    Dim vehicle_type As New Objects.Vehicle_Type
                    vehicle_type.Vehicle_Type_Descr = txt_Filter.Text
                    Provide_Data.AddSqlVehicle_Type(vehicle_type)
                    Call Init("Vehicle_Type", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Action_Type"
                    Dim action_type As New Objects.Action_Type
                    action_type.Action_Type_Descr = txt_Filter.Text
                    Provide_Data.AddSqlAction_Type(action_type)
                    Call Init("Action_Type", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Route"
                    Dim route As New Objects.Route
                    route.Route_Descr = txt_Filter.Text
                    Provide_Data.AddSqlRoute(route)
                    Call Init("Route", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Fuel_Type"
                    Dim fuel_type As New Objects.Fuel_Type
                    fuel_type.Fuel_Type_Descr = txt_Filter.Text
                    Provide_Data.AddSqlFuel_Type(fuel_type)
                    Call Init("Fuel_Type", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Event_Type"
                    Dim event_type As New Objects.Event_Type
                    event_type.Event_Type_Descr = txt_Filter.Text
                    Provide_Data.AddSqlEvent_Type(event_type)
                    Call Init("Event_Type", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()


                Case "Department"
                    Dim department As New Objects.Department
                    department.Dep_Descr = txt_Filter.Text
                    Provide_Data.AddSqlDepartment(department)
                    Call Init("Department", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Dr_LicenceCateg"
                    Dim dr_licencecateg As New Objects.Dr_LicenceCateg
                    dr_licencecateg.Dr_LCateg_Descr = txt_Filter.Text
                    Provide_Data.AddSqlDr_LicenceCateg(dr_licencecateg)
                    Call Init("Dr_LicenceCateg", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

                Case "Empl_Status"
                    Dim empl_status As New Objects.Empl_Status
                    empl_status.Empl_Status_Descr = txt_Filter.Text
                    Provide_Data.AddSqlEmpl_Status(empl_status)
                    Call Init("Empl_Status", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()


                Case "Insur_Co"
                    Dim insur_co As New Objects.Insur_Co
                    insur_co.Insur_Co_Descr = txt_Filter.Text
                    Provide_Data.AddSqlInsur_Co(insur_co)
                    Call Init("Insur_Co", txt_Filter.Text, False)
                    bt_OK_Click(Nothing, Nothing)
                    Me.Close()

            End Select

        End If

        ' Oik_* keys match neither Select here, and Init hides their new button.
        Select Case Obj
            Case "Vehicle_Categ"
                Dim formEditVehicle_Categ As New Client.frm_EditVehicle_Categ
                ' The filter text is copied into the dialog's first text field after InitData, so
                ' InitData cannot overwrite it. Example: typing a surname and pressing new opens
                ' the driver form with that surname filled in.
                formEditVehicle_Categ.InitData(-1)
                formEditVehicle_Categ.txt_Descr.Text = txt_Filter.Text
                formEditVehicle_Categ.ShowDialog()
                ' After the dialog closes, the lookup grid keeps its old contents; a new Search is
                ' needed to list what was saved.
                formEditVehicle_Categ.Dispose()
            Case "Garage"
                Dim formEditGarage As New Client.frm_EditGarage
                formEditGarage.InitData(-1)
                formEditGarage.cmb_Descr.Text = txt_Filter.Text
                formEditGarage.ShowDialog()
                formEditGarage.Dispose()

            Case "Driver"
                Dim formEditDriver As New Client.frm_EditDriver
                formEditDriver.InitData(-1)
                formEditDriver.txt_LName.Text = txt_Filter.Text
                formEditDriver.ShowDialog()
                formEditDriver.Dispose()

            Case "Employee"
                Dim formEditEmployee As New Client.frm_EditEmployee
                formEditEmployee.InitData(-1)
                formEditEmployee.txt_LName.Text = txt_Filter.Text
                formEditEmployee.ShowDialog()
                formEditEmployee.Dispose()

            Case "Gaz_Station"
                Dim formEditGaz_Station As New Client.frm_EditGaz_Station
                formEditGaz_Station.InitData(-1)
                formEditGaz_Station.cmb_Descr.Text = txt_Filter.Text
                formEditGaz_Station.ShowDialog()
                formEditGaz_Station.Dispose()

        End Select
    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        Me.Search()
    End Sub

    ''' <summary>
    ''' Copies the current grid row into the public result fields, then closes with OK. With no
    ''' current row it returns silently and the form stays open.
    ''' </summary>
    Private Sub bt_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OK.Click
        If Me.GridEX1.GetRow Is Nothing Then Exit Sub
        If sDouble Then
            ' Example: a row with "A" in cell 1 and "B" in cell 2 gives RetText = "A B". Cell 2
            ' must exist, which the entities with an added column satisfy.
            RetText = Me.GridEX1.GetRow.Cells(1).Value & " " & Me.GridEX1.GetRow.Cells(2).Value
        Else
            ' Cell 1 of Vehicle_Categ holds the code, so its full description in cell 2 is
            ' returned instead.
            If Obj = "Vehicle_Categ" Then
                RetText = Me.GridEX1.GetRow.Cells(2).Value
            Else
                RetText = Me.GridEX1.GetRow.Cells(1).Value
            End If
        End If

        ' Cell 0 is mapped to the entity's ID field by Init for every key.
        RetID = Me.GridEX1.GetRow.Cells(0).Value

        RetObject = Me.GridEX1.GetRow.DataRow

        ' Oik_Exoda also passes back the display text of its third column (OikExoSort). Clearing
        ' the field for other keys stops a value from an earlier pick on the same instance from
        ' carrying over.
        If Me.Obj = "Oik_Exoda" Then
            RetSecondaryObject = Me.GridEX1.GetRow.Cells(2).Text
        Else
            RetSecondaryObject = Nothing
        End If
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Runs the quick-insert or edit-dialog path chosen by EditNew for the current key.
    ''' </summary>
    Private Sub bttnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnNew.Click
        EditNew()
    End Sub

    ''' <summary>
    ''' Closes with Cancel and leaves the Ret* fields as they were.
    ''' </summary>
    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Opens the same help topic as F1 in the grid.
    ''' </summary>
    Private Sub bt_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Help.Click
        API.ShowHelp("SearchForm")
    End Sub
End Class
