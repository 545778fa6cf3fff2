' Edits one vehicle record at a time in a form that can also step through a list of vehicle IDs.
' InitData loads a vehicle by ID, or clears the controls for a new one. It fills every control and
' copies the loaded values into OLD_o, so SaveRecord and DeleteRecord can hand a before image and
' an after image to DAL.Globals.Trace. Toolbar clicks and function keys both go through
' ToolBar1_ButtonClick, which drives navigation over IDs and CurrentIndex, editing, saving and
' deleting. After a successful save the record is reloaded by its ID, which locks the fields
' again. Buttons for related data each open one owned search form per kind, and bring an open one
' to the front instead of opening a second.
#Region " Imports "

Imports System.Data
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

#End Region

''' <summary>
''' Builds on frm_EditBase: it overrides SaveRecord and EnableFields, and adds its own overloads of
''' InitData, NewRecord and DeleteRecord.
''' </summary>
Public Class frm_EditVehicles
    Inherits Fleet_Manage.Client.frm_EditBase

#Region " Public Variables "
    ''' <summary>
    ''' Vehicle IDs walked by the First/Previous/Next/Last buttons; Nothing when the form has no
    ''' list, in which case EnableNavigation disables all four buttons. A successful insert appends
    ''' the new ID here.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Zero-based position in IDs of the record shown; NewRecord sets it to -1 while an unsaved
    ''' record is on screen.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False                                '-----> Καταχωρήθηκαν αλλαγές
    ''' <summary>
    ''' Set to True after each successful save or delete and never reset inside this form, so code
    ''' outside can read it once FormClosed is raised.
    ''' </summary>
    Public ChangesMade As Boolean = False ' true οταν εγιναν αλλαγες σε καποιο trace table on Close
#End Region

#Region " Events "
    ''' <summary>
    ''' Raised from the Closed handler, with this form as the sender.
    ''' </summary>
    Public Event FormClosed(ByVal o As Object, ByVal e As System.EventArgs)

#End Region

#Region " Private Variables "

    ''' <summary>
    ''' Holds the object last passed to InitData(Vehicle); Nothing while a new record is being
    ''' entered.
    ''' </summary>
    Private Vehicle As Vehicle
    ''' <summary>
    ''' Before image for tracing: the With block in InitData copies the loaded values into it field
    ''' by field. It is a separate object, so SaveRecord building a new Vehicle does not alter it.
    ''' </summary>
    Private OLD_o As New Vehicle
    ''' <summary>
    ''' Set to True by the plate LostFocus check when the plate is already registered, and to False
    ''' when it is not; SaveRecord also sets it to False after its own check passes.
    ''' </summary>
    Private Vehicle_Exis As Boolean = False

#End Region

    ''' <summary>
    ''' A form designed as maximized is switched to a normal window centred on its parent; the Load
    ''' handler repeats the same check.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        InitializeComponent()

        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If

    End Sub

#Region " Init "

    ''' <summary>
    ''' Loads a vehicle by ID. If the loaded object carries a Vehicle_ID, it is shown read-only with
    ''' Changed cleared; if not, the form switches to entering a new record. The IsActive items and
    ''' the two dates are reset before loading, so nothing from the previous record is left in them.
    ''' </summary>
    Public Overloads Sub InitData(ByVal Vehicle_ID As Integer)

        Dim ds As New DataSet
        Me.Cursor = Cursors.WaitCursor
        'Arxikopoioume to combo IsActive
        cmb_IsActive.Items.Clear()
        ' The item values 1 and 0 are what cmb_IsActive.SelectedValue is matched against when a
        ' record is shown. SaveRecord, however, reads the item text, not the value.
        cmb_IsActive.Items.Add("Ενεργό", 1)
        cmb_IsActive.Items.Add("Μη Ενεργό", 0)
        cmb_IsActive.SelectedIndex = -1

        'Empties tis hmeromhnies
        dt_AqDate.BindableValue = Nothing
        dt_AqDate.Text = ""
        dt_FLicen.BindableValue = Nothing
        dt_FLicen.Text = ""

        Dim o As Vehicle
        ' The shown code reads o.Vehicle_ID right away, so it relies on LoadVehicleFromDb
        ' returning an object even when no row matches.
        o = Load_Data.LoadVehicleFromDb(Vehicle_ID)

        ' A Vehicle_ID of Nothing is treated as no stored record, for example an ID taken from a
        ' list after that vehicle was deleted.
        If Not o.Vehicle_ID Is Nothing Then
            InitData(o)
            ' Cleared after the controls are filled, so filling them is not counted as an edit.
            Changed = False
            ' The record opens read-only; Edit (toolbar or F2) unlocks it.
            EnableFields(False)
        Else
            ' Read_Actions is called directly here because NewRecord, which reaches it through
            ' InitData, returns early when the New button is disabled or the demo limit is hit.
            Read_Actions()
            Call NewRecord()
        End If

        Me.Cursor = Cursors.Default

    End Sub

    ''' <summary>
    ''' Fills the controls from o, or clears them when o is Nothing, then refreshes the navigation
    ''' buttons and the record counter from IDs and CurrentIndex. It does not change read-only
    ''' state; callers do that through EnableFields.
    ''' </summary>
    Public Overloads Sub InitData(ByVal o As Vehicle)
        '-----> Φορτωση Actions
        Read_Actions() 'Φορτωση Actions πρεπει να γινεται πριν απο το Vehicle = o
        Dim ds As New DataSet

        Vehicle = o

        If Not o Is Nothing Then

            With o
                ' An empty txt_Vehicle_ID is the marker for an unsaved record: SaveRecord,
                ' DeleteRecord, Edit and the related-data buttons all test it.
                txt_Vehicle_ID.Text = .Vehicle_ID
                txt_V_Descr.Text = .Vehicle_Descr
                txt_V_TireNo.Text = .Vehicle_tires_No
                txt_V_TireManuf.Text = .Vehicle_tires_Manuf
                txt_V_TireDimen.Text = .Vehicle_tires_dimension
                txt_V_Taxinomisi.Text = .Vehicle_Taxinomisi
                txt_V_TaxHP.Text = .Vehicle_TAX_HP
                txt_V_SeatNo.Text = .Vehicle_SeatNo
                txt_V_Plate.Text = .Vehicle_PlateNo
                txt_V_PlaisioNo.Text = .Vehicle_Plaisio_Serial
                txt_V_PlaisioManuf.Text = .Vehicle_Plaisio_Manuf
                txt_V_Ofelimo.Text = .Vehicle_Ofelimo
                txt_V_Model.Text = .Vehicle_Model
                txt_V_Gaz_Capac.Text = .Vehicle_Max_Gaz_Capacity
                txt_V_EngineNo.Text = .Vehicle_Engine_Serial
                txt_V_EngineManuf.Text = .Vehicle_Engine_Manuf
                txt_V_Descr.Text = .Vehicle_Descr
                txt_V_Comment.Text = .Vehicle_Comment
                txt_V_Color.Text = .Vehicle_Color
                txt_V_Apovaro.Text = .Vehicle_Apovaro
                txt_Mikto.Text = .Vehicle_Mikto
                txt_HP.Text = .Vehicle_HP
                txt_FirstApof.Text = .Vehicle_First_Apofasi
                ' Numeric boxes are set through Num_Text instead of Text, and SaveRecord reads
                ' them back the same way.
                txt_Max_Fuel.Num_Text = .Max_Fuel
                txt_Num_Vehicle_End_Km.Num_Text = .Vehicle_End_Km

                cmb_Categ.BoundText = .Vehicle_Categ_Descr
                cmb_Categ.BoundID = .Vehicle_Categ_ID
                ' The driver's display text is the last name, a space, then the first name; only
                ' BoundID is read back when saving.
                cmb_Driver.BoundText = .Vehicle_Dr_LName & " " & .Vehicle_Dr_FName
                cmb_Driver.BoundID = .Driver_ID
                cmb_Fuel.BoundText = .Vehicle_Fuel_Descr
                cmb_Fuel.BoundID = .Fuel_Type_ID
                ' This matches the 1 or 0 item values added in InitData(Integer); SaveRecord
                ' writes Vehicle_IsActive back as the strings "1" or "0".
                cmb_IsActive.SelectedValue = .Vehicle_IsActive
                cmb_Manuf.BoundText = .Vehicle_Manuf_Co_Descr
                cmb_Manuf.BoundID = .Manuf_Co_ID
                cmb_Type.BoundText = .Vehicle_Type_Descr
                cmb_Type.BoundID = .Vehicle_Type_ID
                cmb_Dep_ID.BoundText = .Dep_Descr
                cmb_Dep_ID.BoundID = .Dep_ID
                txt_Num_ChangeOils.Num_Text = .Change_Oils
                dt_AqDate.BindableValue = .Vehicle_Aq_Date
                dt_FLicen.BindableValue = .Vehicle_First_Licence
                txt_Num_ChangeOils_Sec.Num_Text = .Change_Oils_Sec

                txt_Num_Service_Master.Num_Text = .Service_Master
                txt_Num_Service_Sec.Num_Text = .Service_Sec

                ' Each field is copied into OLD_o instead of assigning o itself, so the before
                ' image keeps these values while the user edits the controls.
                OLD_o.Vehicle_Descr = .Vehicle_Descr
                OLD_o.Vehicle_Categ_ID = .Vehicle_Categ_ID
                OLD_o.Manuf_Co_ID = .Manuf_Co_ID
                OLD_o.Vehicle_Model = .Vehicle_Model
                OLD_o.Vehicle_Color = .Vehicle_Color
                OLD_o.Vehicle_PlateNo = .Vehicle_PlateNo
                OLD_o.Vehicle_IsActive = .Vehicle_IsActive
                OLD_o.Vehicle_Type_ID = .Vehicle_Type_ID
                OLD_o.Fuel_Type_ID = .Fuel_Type_ID
                OLD_o.Vehicle_Engine_Manuf = .Vehicle_Engine_Manuf
                OLD_o.Vehicle_Engine_Serial = .Vehicle_Engine_Serial
                OLD_o.Vehicle_Plaisio_Manuf = .Vehicle_Plaisio_Manuf
                OLD_o.Vehicle_Plaisio_Serial = .Vehicle_Plaisio_Serial
                OLD_o.Vehicle_SeatNo = .Vehicle_SeatNo
                OLD_o.Vehicle_tires_Manuf = .Vehicle_tires_Manuf
                OLD_o.Vehicle_tires_No = .Vehicle_tires_No
                OLD_o.Vehicle_tires_dimension = .Vehicle_tires_dimension
                OLD_o.Vehicle_TAX_HP = .Vehicle_TAX_HP
                OLD_o.Vehicle_HP = .Vehicle_HP
                OLD_o.Vehicle_Max_Gaz_Capacity = .Vehicle_Max_Gaz_Capacity
                OLD_o.Vehicle_Mikto = .Vehicle_Mikto
                OLD_o.Vehicle_Ofelimo = .Vehicle_Ofelimo
                OLD_o.Vehicle_Apovaro = .Vehicle_Apovaro
                OLD_o.Vehicle_Aq_Date = .Vehicle_Aq_Date
                OLD_o.Vehicle_First_Licence = .Vehicle_First_Licence
                OLD_o.Vehicle_Taxinomisi = .Vehicle_Taxinomisi
                OLD_o.Vehicle_First_Apofasi = .Vehicle_First_Apofasi
                OLD_o.Vehicle_Comment = .Vehicle_Comment
                OLD_o.Driver_ID = .Driver_ID
                OLD_o.Dep_ID = .Dep_ID
                OLD_o.Change_Oils = .Change_Oils
                OLD_o.Max_Fuel = .Max_Fuel
                OLD_o.Change_Oils_Sec = .Change_Oils_Sec
                OLD_o.Service_Master = .Service_Master
                OLD_o.Service_Sec = .Service_Sec
                OLD_o.Vehicle_End_Km = .Vehicle_End_Km

            End With
        Else
            ' New-record branch: every control is emptied, including the ID box, which makes the
            ' next save an insert.
            txt_Vehicle_ID.Text = ""
            txt_V_TireNo.Text = ""
            txt_V_TireManuf.Text = ""
            txt_V_TireDimen.Text = ""
            txt_V_Taxinomisi.Text = ""
            txt_V_TaxHP.Text = ""
            txt_V_SeatNo.Text = ""
            txt_V_Plate.Text = ""
            txt_V_PlaisioNo.Text = ""
            txt_V_PlaisioManuf.Text = ""
            txt_V_Ofelimo.Text = ""
            txt_V_Model.Text = ""
            txt_V_Gaz_Capac.Text = ""
            txt_V_EngineNo.Text = ""
            txt_V_EngineManuf.Text = ""
            txt_V_Descr.Text = ""
            txt_V_Comment.Text = ""
            txt_V_Color.Text = ""
            txt_V_Apovaro.Text = ""
            txt_Mikto.Text = ""
            txt_HP.Text = ""
            txt_FirstApof.Text = ""
            txt_Max_Fuel.Num_Text = ""

            ' Lookup combos are cleared through both the key and the display text.
            cmb_Categ.BoundID = Nothing
            cmb_Categ.BoundText = Nothing
            cmb_Driver.BoundID = Nothing
            cmb_Driver.BoundText = Nothing
            cmb_Fuel.BoundID = Nothing
            cmb_Fuel.BoundText = Nothing
            cmb_IsActive.SelectedIndex = -1
            cmb_Manuf.BoundID = Nothing
            cmb_Manuf.BoundText = Nothing
            cmb_Type.BoundID = Nothing
            cmb_Type.BoundText = Nothing
            dt_AqDate.BindableValue = Nothing
            dt_AqDate.Text = ""
            dt_FLicen.BindableValue = Nothing
            dt_FLicen.Text = ""
            cmb_Dep_ID.BoundText = ""
            cmb_Dep_ID.BoundID = Nothing

            txt_Num_ChangeOils.Num_Text = ""
            txt_Num_ChangeOils_Sec.Num_Text = ""
            txt_Num_Service_Master.Num_Text = ""
            txt_Num_Service_Sec.Num_Text = ""
            txt_Num_Vehicle_End_Km.Num_Text = ""

        End If

        ' Refreshes First/Previous/Next/Last and the counter, so callers that change CurrentIndex
        ' before calling InitData see the result.
        Call EnableNavigation()
        Call ShowRec()

    End Sub

#End Region

#Region " Save "

    ''' <summary>
    ''' Saves the controls as a new vehicle when the ID box is empty, and as an update otherwise,
    ''' then traces the change against OLD_o. It returns False when validation fails or an exception
    ''' occurs, and the exception is shown to the user. On True the toolbar reloads the record by
    ''' its ID.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Try
            ' The plate is the only required field; the save stops and focus returns to the plate
            ' box.
            If txt_V_Plate.Text = "" Then
                MessageBox.Show("Αδύνατη καταχώρηση εγγραφής με κενό πεδίο 'Αρ.Κυκλοφορίας'", "Προσοχή...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_V_Plate.Focus()
                Return False
            End If
            Dim o As New Vehicle
            Dim strActive As String = ""
            Dim intResult As Integer

            ' No selection is stored as "0", the same as choosing "Μη Ενεργό"; only the exact item
            ' text "Ενεργό" gives "1".
            If cmb_IsActive.SelectedItem Is Nothing Then
                strActive = "0"
            ElseIf cmb_IsActive.SelectedItem.Text = "Ενεργό" Then
                strActive = "1"
            ElseIf cmb_IsActive.SelectedItem.Text = "Μη Ενεργό" Then
                strActive = "0"
            End If

            ' Empty ID means the record has never been saved, so this branch inserts.
            If txt_Vehicle_ID.Text = "" Then          '-----> Vehicle Doesn't Exist
                ' The plate is checked in upper case. On a match the save is refused and focus
                ' goes to the description; this method shows no message of its own.
                If Globals.Vehicle_Exists(UCase(txt_V_Plate.Text)) Then
                    txt_V_Descr.Focus()
                    Return False
                Else
                    Vehicle_Exis = False
                End If

                '-----> Save New Record                    
                o.Vehicle_Descr = txt_V_Descr.Text
                o.Vehicle_tires_No = txt_V_TireNo.Text
                o.Vehicle_tires_Manuf = txt_V_TireManuf.Text
                o.Vehicle_tires_dimension = txt_V_TireDimen.Text
                o.Vehicle_Taxinomisi = txt_V_Taxinomisi.Text
                o.Vehicle_TAX_HP = txt_V_TaxHP.Text
                o.Vehicle_SeatNo = txt_V_SeatNo.Text
                o.Vehicle_PlateNo = txt_V_Plate.Text
                o.Vehicle_Plaisio_Serial = txt_V_PlaisioNo.Text
                o.Vehicle_Plaisio_Manuf = txt_V_PlaisioManuf.Text
                o.Vehicle_Ofelimo = txt_V_Ofelimo.Text
                o.Vehicle_Model = txt_V_Model.Text
                o.Vehicle_Max_Gaz_Capacity = txt_V_Gaz_Capac.Text
                o.Vehicle_Engine_Serial = txt_V_EngineNo.Text
                o.Vehicle_Engine_Manuf = txt_V_EngineManuf.Text
                o.Vehicle_Comment = txt_V_Comment.Text
                o.Vehicle_Color = txt_V_Color.Text
                o.Vehicle_Apovaro = txt_V_Apovaro.Text
                o.Vehicle_Mikto = txt_Mikto.Text
                o.Vehicle_HP = txt_HP.Text
                o.Vehicle_First_Apofasi = txt_FirstApof.Text


                o.Vehicle_Categ_ID = cmb_Categ.BoundID
                o.Driver_ID = cmb_Driver.BoundID
                o.Fuel_Type_ID = cmb_Fuel.BoundID

                o.Vehicle_IsActive = strActive
                o.Manuf_Co_ID = cmb_Manuf.BoundID
                o.Vehicle_Type_ID = cmb_Type.BoundID
                o.Dep_ID = cmb_Dep_ID.BoundID
                o.Change_Oils = txt_Num_ChangeOils.Num_Text
                ' A date control holding DBNull becomes Nothing on the object. IIf evaluates both
                ' arguments either way.
                o.Vehicle_Aq_Date = IIf(dt_AqDate.BindableValue Is DBNull.Value, Nothing, dt_AqDate.BindableValue)
                o.Vehicle_First_Licence = IIf(dt_FLicen.BindableValue Is DBNull.Value, Nothing, dt_FLicen.BindableValue)

                o.Max_Fuel = txt_Max_Fuel.Num_Text
                o.Change_Oils_Sec = txt_Num_ChangeOils_Sec.Num_Text
                o.Service_Master = txt_Num_Service_Master.Num_Text
                o.Service_Sec = txt_Num_Service_Sec.Num_Text
                o.Vehicle_End_Km = txt_Num_Vehicle_End_Km.Num_Text

                ' The integer returned by AddSqlVehicle is used as the new vehicle's ID. Writing
                ' it into txt_Vehicle_ID makes the next save an update, and the trace below gets
                ' the ID.
                intResult = Provide_Data.AddSqlVehicle(o)
                txt_Vehicle_ID.Text = intResult
                o.Vehicle_ID = txt_Vehicle_ID.Text
                '-----> Trace Inserted Record
                DAL.Globals.Trace("Insert", OLD_o, o)

                ' Appends the new ID to IDs. Example: with 3 IDs (indices 0 to 2), ReDim Preserve
                ' IDs(3) gives 4 slots, the new ID goes to index 3, and CurrentIndex becomes 3.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = intResult
                CurrentIndex = IDs.Length - 1

            Else                                    '-----> Vehicle Exists 

                ' Update branch: the ID shown on the form selects the row to change.
                o.Vehicle_ID = txt_Vehicle_ID.Text
                o.Vehicle_Descr = txt_V_Descr.Text
                o.Vehicle_tires_No = txt_V_TireNo.Text
                o.Vehicle_tires_Manuf = txt_V_TireManuf.Text
                o.Vehicle_tires_dimension = txt_V_TireDimen.Text
                o.Vehicle_Taxinomisi = txt_V_Taxinomisi.Text
                o.Vehicle_TAX_HP = txt_V_TaxHP.Text
                o.Vehicle_SeatNo = txt_V_SeatNo.Text
                o.Vehicle_PlateNo = txt_V_Plate.Text
                o.Vehicle_Plaisio_Serial = txt_V_PlaisioNo.Text
                o.Vehicle_Plaisio_Manuf = txt_V_PlaisioManuf.Text
                o.Vehicle_Ofelimo = txt_V_Ofelimo.Text
                o.Vehicle_Model = txt_V_Model.Text
                o.Vehicle_Max_Gaz_Capacity = txt_V_Gaz_Capac.Text
                o.Vehicle_Engine_Serial = txt_V_EngineNo.Text
                o.Vehicle_Engine_Manuf = txt_V_EngineManuf.Text
                o.Vehicle_Comment = txt_V_Comment.Text
                o.Vehicle_Color = txt_V_Color.Text
                o.Vehicle_Apovaro = txt_V_Apovaro.Text
                o.Vehicle_Mikto = txt_Mikto.Text
                o.Vehicle_HP = txt_HP.Text
                o.Vehicle_First_Apofasi = txt_FirstApof.Text

                o.Vehicle_Categ_ID = cmb_Categ.BoundID
                o.Driver_ID = cmb_Driver.BoundID
                o.Fuel_Type_ID = cmb_Fuel.BoundID

                o.Vehicle_IsActive = strActive
                o.Manuf_Co_ID = cmb_Manuf.BoundID
                o.Vehicle_Type_ID = cmb_Type.BoundID
                o.Dep_ID = cmb_Dep_ID.BoundID
                o.Change_Oils = txt_Num_ChangeOils.Num_Text
                o.Vehicle_Aq_Date = IIf(dt_AqDate.BindableValue Is DBNull.Value, Nothing, dt_AqDate.BindableValue)
                o.Vehicle_First_Licence = IIf(dt_FLicen.BindableValue Is DBNull.Value, Nothing, dt_FLicen.BindableValue)
                o.Max_Fuel = txt_Max_Fuel.Num_Text
                o.Change_Oils_Sec = txt_Num_ChangeOils_Sec.Num_Text
                o.Service_Master = txt_Num_Service_Master.Num_Text
                o.Service_Sec = txt_Num_Service_Sec.Num_Text
                o.Vehicle_End_Km = txt_Num_Vehicle_End_Km.Num_Text

                Provide_Data.UpdateSqlVehicle(o)

                '-----> Trace Updated Record
                DAL.Globals.Trace("UpDate", OLD_o, o)

            End If
            ' Set only on the success path; the Catch below leaves it unchanged.
            ChangesMade = True
            Return True
        Catch ex As Exception
            ' Any failure in validation lookup, insert, update or trace ends here, and the method
            ' returns False.
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

#End Region

#Region " Delete "

#Region " ToolBar "

    ''' <summary>
    ''' Dispatches toolbar buttons. KeyDown calls it directly with the same tags, so keyboard and
    ''' toolbar go through the same checks, such as the Enabled tests on Edit and Save.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sTag As API.ButtonTag) Handles Toolbar1.ButtonClick

        Select Case sTag
            Case API.ButtonTag.tagNext
                ' Each Move method already refreshes the navigation buttons through InitData and
                ' EnableNavigation; ShowRec updates the record counter.
                Call MoveNext()
                Me.ShowRec()

            Case API.ButtonTag.tagPrevious
                Call MovePrevious()
                Me.ShowRec()

            Case API.ButtonTag.tagFirst
                Call MoveFirst()
                Me.ShowRec()

            Case API.ButtonTag.tagLast
                Call MoveLast()
                Me.ShowRec()

            Case API.ButtonTag.tagDelete
                Call DeleteRecord()

            Case API.ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled = True Then
                    ' Editing is allowed only for a record that has been saved.
                    If txt_Vehicle_ID.Text = "" Then Exit Sub
                    Call EnableFields(True)
                End If

            Case API.ButtonTag.tagNew
                ' NewRecord runs only when CheckForChanges returns True.
                If CheckForChanges() Then Call NewRecord()

            Case API.ButtonTag.tagSave
                If Toolbar1.bt_Save.Enabled = True Then
                    Dim b As Boolean = SaveRecord()
                    ' Reloading by ID puts the fields back to read-only and refreshes OLD_o, so
                    ' the next update is traced against the values just saved.
                    If b Then InitData(CInt(txt_Vehicle_ID.Text))
                End If

            Case API.ButtonTag.tagExit
                Me.Close()

            Case API.ButtonTag.tagPrint

            Case API.ButtonTag.tagNewFromDep
                Me.Close()
                ' The form is closed first, then an F8 keystroke is sent to whichever window has
                ' focus next.
                SendKeys.Send("{F8}")

            Case API.ButtonTag.tagHelp
                API.ShowHelp("Vehicles")

        End Select

    End Sub

#End Region

    ''' <summary>
    ''' Clears the form for entering a vehicle, provided the New button is enabled and the demo
    ''' limit allows it. The fields are unlocked before InitData(Nothing) clears them.
    ''' </summary>
    Public Overloads Sub NewRecord()

        If Toolbar1.bt_New.Enabled = True Then      '--->  allow Insert from Toolbar
            ' In demo mode, five or more stored vehicles block the insert. Example: a count of 4
            ' lets the fifth vehicle through; a count of 5 shows the message.
            If Globals.Mode_Demo And Globals.Demo_Count("Vehicle") > 4 Then
                MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 5 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            Dim o As Vehicle = Nothing
            Call EnableFields(True)
            Call InitData(o)
            Changed = False
            ' -1 puts the form outside IDs. Example with 3 IDs: First and Previous are disabled,
            ' while Next moves to index 0 and Last to index 2.
            CurrentIndex = -1
            Call EnableNavigation()
            Call ShowRec()

        End If
    End Sub

    ''' <summary>
    ''' Deletes the vehicle shown after a Yes confirmation, traces it, and closes the form instead
    ''' of moving to another record. The deleted ID stays in IDs.
    ''' </summary>
    Private Overloads Sub DeleteRecord()

        If txt_Vehicle_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Return
        End If

        Dim sMessage As String = "Είστε σίγουρος για τη διαγραφή;"
        Dim result As DialogResult = MessageBox.Show(sMessage, "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

        If result <> Windows.Forms.DialogResult.Yes Then Exit Sub

        Try

            Provide_Data.DeleteSqlVehicle(txt_Vehicle_ID.Text)
            ' The after image for a delete carries only the vehicle's ID.
            Dim o As New Vehicle

            o.Vehicle_ID = txt_Vehicle_ID.Text
            '-----> Trace Delete record.
            DAL.Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            Me.Close()

        Catch ex As Exception
            ' The related-records message is shown when the error text contains "FK", meaning
            ' related records still point at this vehicle. Any other error is shown as it is.
            If InStr(ex.Message, "FK") <> 0 Then
                MessageBox.Show("Υπάρχει εγγραφή συνδεδεμένη με το Όχημα." & vbCrLf & vbCrLf & "Λεπτομέρειες: " & vbCrLf & "[" & ex.Message & "]", "Παρουσιάστηκε πρόβλημα κατά τη διαγραφή...")
            Else
                MessageBox.Show(ex.Message, "Παρουσιάστηκε πρόβλημα κατά τη διαγραφή...")
            End If

        End Try

    End Sub

#End Region

#Region " MoveRecs "

    ''' <summary>
    ''' Each Move method first checks that there is somewhere to go, so no change prompt appears at
    ''' a boundary. Only when CheckForChanges returns True is the index changed and the record
    ''' reloaded from the database. The toolbar enables these buttons only when IDs is set.
    ''' </summary>
    Public Sub MoveFirst()
        If Not CurrentIndex = 0 Then
            If CheckForChanges() Then
                If Not CurrentIndex = 0 Then CurrentIndex = 0

                InitData(IDs(CurrentIndex))
                Call EnableNavigation()
            End If
        End If
    End Sub

    Public Sub MoveLast()
        ' Last is the final index in IDs. Example: with 4 IDs, it moves to index 3 unless already
        ' there.
        If Not CurrentIndex = IDs.Length - 1 Then
            If CheckForChanges() Then
                If Not CurrentIndex = IDs.Length - 1 Then CurrentIndex = IDs.Length - 1

                InitData(IDs(CurrentIndex))
                Call EnableNavigation()
            End If
        End If
    End Sub

    Public Sub MoveNext()
        ' Next stops at the final index, so reaching it disables Next and Last.
        If CurrentIndex < IDs.Length - 1 Then
            If CheckForChanges() Then

                If CurrentIndex < IDs.Length - 1 Then CurrentIndex += 1

                InitData(IDs(CurrentIndex))
                Call EnableNavigation()
            End If
        End If
    End Sub

    Public Sub MovePrevious()
        ' Previous stops at index 0, so reaching it disables First and Previous.
        If CurrentIndex > 0 Then
            If CheckForChanges() Then
                If CurrentIndex > 0 Then CurrentIndex -= 1

                InitData(IDs(CurrentIndex))
                Call EnableNavigation()
            End If
        End If
    End Sub

#End Region

#Region " Enable_Fields "

    ''' <summary>
    ''' Switches the form between read-only viewing and editing, and ties the Save button to the
    ''' same state. The dates and the IsActive combo are switched through Enabled instead of
    ''' ReadOnly. txt_Vehicle_ID is never unlocked here.
    ''' </summary>
    Overrides Public Sub EnableFields(ByVal bEnable As Boolean)

        Toolbar1.SaveEnabled = bEnable

        txt_V_TireNo.ReadOnly = Not bEnable
        txt_V_TireManuf.ReadOnly = Not bEnable
        txt_V_TireDimen.ReadOnly = Not bEnable
        txt_V_Taxinomisi.ReadOnly = Not bEnable
        txt_V_TaxHP.ReadOnly = Not bEnable
        txt_V_SeatNo.ReadOnly = Not bEnable
        txt_V_Plate.ReadOnly = Not bEnable
        txt_V_PlaisioNo.ReadOnly = Not bEnable
        txt_V_PlaisioManuf.ReadOnly = Not bEnable
        txt_V_Ofelimo.ReadOnly = Not bEnable
        txt_V_Model.ReadOnly = Not bEnable
        txt_V_Gaz_Capac.ReadOnly = Not bEnable
        txt_V_EngineNo.ReadOnly = Not bEnable
        txt_V_EngineManuf.ReadOnly = Not bEnable
        txt_V_Descr.ReadOnly = Not bEnable
        txt_V_Comment.ReadOnly = Not bEnable
        txt_V_Color.ReadOnly = Not bEnable
        txt_V_Apovaro.ReadOnly = Not bEnable
        txt_Mikto.ReadOnly = Not bEnable
        txt_HP.ReadOnly = Not bEnable
        txt_FirstApof.ReadOnly = Not bEnable
        txt_Max_Fuel.ReadOnly = Not bEnable

        dt_FLicen.Enabled = bEnable
        dt_AqDate.Enabled = bEnable

        cmb_Type.ReadOnly = Not bEnable
        cmb_Manuf.ReadOnly = Not bEnable
        cmb_IsActive.Enabled = bEnable
        cmb_Fuel.ReadOnly = Not bEnable
        cmb_Driver.ReadOnly = Not bEnable
        cmb_Categ.ReadOnly = Not bEnable
        cmb_Dep_ID.ReadOnly = Not bEnable
        txt_Num_ChangeOils.ReadOnly = Not bEnable
        txt_Num_ChangeOils_Sec.ReadOnly = Not bEnable

        txt_Num_Service_Master.ReadOnly = Not bEnable
        txt_Num_Service_Sec.ReadOnly = Not bEnable

    End Sub

#End Region

#Region " Enable_Navigation "

    ''' <summary>
    ''' Example: with IDs of length 3 and CurrentIndex 1, all four buttons are enabled; at index 2,
    ''' Next and Last are disabled.
    ''' </summary>
    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
        Else
            Toolbar1.FirstEnabled = CurrentIndex > 0
            Toolbar1.LastEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.NextEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.PreviousEnabled = CurrentIndex > 0
        End If
    End Sub

#End Region

#Region " Key Pressed "

    ''' <summary>
    ''' Esc closes the form. F2, F3, F10 and F1 map to Edit, New, Save and Help through
    ''' ToolBar1_ButtonClick. Ctrl+P does nothing.
    ''' </summary>
    Private Sub frm_EditVehicles_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            ' Marked handled so the key is not processed further after the save.
            e.Handled = True
        ElseIf e.KeyCode = Keys.P And e.Control Then
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            ' No Case in ToolBar1_ButtonClick handles tagSearch.
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub

#End Region

#Region " ShowRec "

    ''' <summary>
    ''' TotalRec is the length of IDs, or 0 without a list. CurrentRecord gets the zero-based index
    ''' as it stands, which is -1 for a new record.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

#End Region

#Region " Close "

    ''' <summary>
    ''' Passes the close on to subscribers of this form's own FormClosed event.
    ''' </summary>
    Private Sub frm_EditVehicles_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        RaiseEvent FormClosed(Me, New System.EventArgs)
    End Sub

#End Region

#Region " Preload_Data "

    ''' <summary>
    ''' Sets up each lookup combo with its source name. Only the driver combo passes True as the
    ''' second argument.
    ''' </summary>
    Private Sub PreloadData()
        cmb_Driver.Init("Driver", True, "", "", "")
        cmb_Manuf.Init("Manuf_Co", False, "", "", "")
        cmb_Type.Init("Vehicle_Type", False, "", "", "")
        cmb_Fuel.Init("Fuel_Type", False, "", "", "")
        cmb_Categ.Init("Vehicle_Categ", False, "", "", "")
        cmb_Dep_ID.Init("Department", False, "", "", "")
    End Sub

#End Region

#Region " Actions Buttons "

#Region " Insurance "

    ''' <summary>
    ''' Opens the insurance search for the saved vehicle. It passes the vehicle ID and a "plate -
    ''' description" label, and makes this form the owner, so WinForms closes the search form when
    ''' this one closes.
    ''' </summary>
    Private Sub ubt_Insurance_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Insurance.Click

        If txt_Vehicle_ID.Text = "" Then Exit Sub

        Dim frm As Form
        For Each frm In OwnedForms
            ' An already open owned form with this Name is brought forward instead of opening a
            ' second copy.
            If frm.Name = "frm_SearchInsurance" Then
                frm.BringToFront()
                Exit Sub
            End If
        Next

        Dim frm_in As New frm_SearchInsurance
        '-----> pernw to id tou maintainable, kai to similar keimeno mazi me tin proseggistiko ( oxima ).
        frm_in.Init(txt_Vehicle_ID.Text, txt_V_Plate.Text & " - " & txt_V_Descr.Text)
        frm_in.StartPosition = FormStartPosition.CenterScreen
        frm_in.Owner = Me
        frm_in.Show()

    End Sub

#End Region

#Region " Repairs "

    ''' <summary>
    ''' Same pattern as the insurance button, for the repair search form.
    ''' </summary>
    Private Sub ubt_Repair_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Repair.Click

        If txt_Vehicle_ID.Text = "" Then Exit Sub

        Dim frm As Form
        For Each frm In OwnedForms
            If frm.Name = "frm_SearchRepair" Then
                frm.BringToFront()
                Exit Sub
            End If
        Next

        Dim frm_in As New frm_SearchRepair
        '-----> pernw to id tou maintainable, kai to similar keimeno mazi me tin proseggistiko ( oxima ).
        frm_in.Init(txt_Vehicle_ID.Text, txt_V_Plate.Text & " - " & txt_V_Descr.Text)
        frm_in.StartPosition = FormStartPosition.CenterScreen
        frm_in.Owner = Me
        frm_in.Show()

    End Sub

#End Region

#Region " Fuels "

    ''' <summary>
    ''' Same pattern as the insurance button, for the fuel purchase search form.
    ''' </summary>
    Private Sub ubt_Fuel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Fuel.Click

        If txt_Vehicle_ID.Text = "" Then Exit Sub

        Dim frm As Form
        For Each frm In OwnedForms
            If frm.Name = "frm_SearchFuel_Purchase" Then
                frm.BringToFront()
                Exit Sub
            End If
        Next

        Dim frm_in As New frm_SearchFuel_Purchase
        '-----> pernw to id tou maintainable, kai to similar keimeno mazi me tin proseggistiko ( oxima ).
        frm_in.Init(txt_Vehicle_ID.Text, txt_V_Plate.Text & " - " & txt_V_Descr.Text)
        frm_in.StartPosition = FormStartPosition.CenterScreen
        frm_in.Owner = Me
        frm_in.Show()

    End Sub

#End Region

#Region " Kteo "

    ''' <summary>
    ''' Same pattern as the insurance button, for the Kteo search form.
    ''' </summary>
    Private Sub ubt_Kteo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Kteo.Click

        If txt_Vehicle_ID.Text = "" Then Exit Sub

        Dim frm As Form
        For Each frm In OwnedForms
            If frm.Name = "frm_SearchKteo" Then
                frm.BringToFront()
                Exit Sub
            End If
        Next

        Dim frm_in As New frm_SearchKteo
        '-----> pernw to id tou maintainable, kai to similar keimeno mazi me tin proseggistiko ( oxima ).
        frm_in.Init(txt_Vehicle_ID.Text, txt_V_Plate.Text & " - " & txt_V_Descr.Text)
        frm_in.StartPosition = FormStartPosition.CenterScreen
        frm_in.Owner = Me
        frm_in.Show()

    End Sub

#End Region

#Region " F_Actions "

    ''' <summary>
    ''' Same pattern as the insurance button, for the F_Action search form.
    ''' </summary>
    Private Sub ubt_F_Actions_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_F_Actions.Click

        If txt_Vehicle_ID.Text = "" Then Exit Sub

        Dim frm As Form
        For Each frm In OwnedForms
            If frm.Name = "frm_SearchF_Action" Then
                frm.BringToFront()
                Exit Sub
            End If
        Next

        Dim frm_in As New frm_SearchF_Action
        '-----> pernw to id tou maintainable, kai to similar keimeno mazi me tin proseggistiko ( oxima ).
        frm_in.Init(txt_Vehicle_ID.Text, txt_V_Plate.Text & " - " & txt_V_Descr.Text)
        frm_in.StartPosition = FormStartPosition.CenterScreen
        frm_in.Owner = Me
        frm_in.Show()

    End Sub

#End Region

#End Region

#Region " Load Events "

    ''' <summary>
    ''' The lookup combos are filled on Load through PreloadData, after the same window-state
    ''' adjustment as the constructor.
    ''' </summary>
    Private Sub frm_EditVehicles_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        End If

        Call PreloadData()
    End Sub

#Region " Check Plate EXIST "

    ''' <summary>
    ''' Checks the plate as soon as it loses focus, but only while editing an unsaved record with a
    ''' non-empty plate. A duplicate clears the box and sends focus back to it, so SaveRecord later
    ''' stops on the empty-plate rule.
    ''' </summary>
    Private Sub txt_V_Plate_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_V_Plate.LostFocus
        If Toolbar1.SaveEnabled AndAlso txt_V_Plate.Text <> "" AndAlso txt_Vehicle_ID.Text = "" Then
            If Globals.Vehicle_Exists(UCase(txt_V_Plate.Text)) Then
                MessageBox.Show("Το όχημα υπάρχει.", "Προσοχή...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_V_Plate.Text = ""
                txt_V_Plate.Focus()
                Vehicle_Exis = True
            Else
                Vehicle_Exis = False
            End If
        End If
    End Sub

#End Region

#End Region

#Region " cmb_IsActive "

    ''' <summary>
    ''' Discarding typed characters limits this combo to choosing one of its two items.
    ''' </summary>
    Private Sub cmb_IsActive_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_IsActive.KeyPress
        e.Handled = True
    End Sub

#End Region

#Region " Κάρτα Καυσαερίων "
    ''' <summary>
    ''' Same pattern as the insurance button, for the exhaust gas card search form.
    ''' </summary>
    Private Sub ubt_ExhaustGas_Card_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_ExhaustGas_Card.Click

        If txt_Vehicle_ID.Text = "" Then Exit Sub

        Dim frm As Form
        For Each frm In OwnedForms
            If frm.Name = "frm_SearchExhaustGas_Card" Then
                frm.BringToFront()
                Exit Sub
            End If
        Next

        Dim frm1 As New frm_SearchExhaustGas_Card
        '-----> pernw to id tou maintainable, kai to similar keimeno mazi me tin proseggistiko ( oxima ).
        frm1.Init(txt_Vehicle_ID.Text, txt_V_Plate.Text & " - " & txt_V_Descr.Text)
        frm1.StartPosition = FormStartPosition.CenterScreen
        frm1.Owner = Me
        frm1.Show()

    End Sub

#End Region

End Class
