' Edits one fleet action record on a form built on the shared edit base. InitData(Integer) loads a
' record by ID and passes it to InitData(F_Action), which fills the controls, or clears them for a
' new entry, and then refreshes the toolbar. SaveRecord checks the input, inserts or updates
' through the data layer, and logs the before and after objects with the tracer. IDs and
' CurrentIndex hold the list the toolbar steps through, and each move reloads through InitData.
' Double-clicking an event, or adding one, opens frm_EditF_Event, and its ChangesMade flag decides
' whether the events grid is reloaded.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Partial Public Class frm_EditF_Action
    Inherits frm_EditBase

#Region "Member Variables"
    ' Πίνακας με τα valid IDs της λίστας αποτελεσμάτων. 
    Public IDs() As Integer
    ' Τρέχων δείκτης στον παραπάνω πίνακα.
    Public CurrentIndex As Integer
    ' Αν αυτές οι ιδιότητες αλλάξουν τιμή, σημαίνει ότι έγινε κάποια αλλαγή και θα πρέπει να ρωτήσω αν θέλει να αποθηκευτούν αυτές οι αλλαγές. 
    Public Changed As Boolean = False
    ''' <summary>
    ''' ChangesMade is only set to True, after a successful save or delete, and is never reset here.
    ''' A caller reads it once the dialog closes, the same way this form reads
    ''' frm_EditF_Event.ChangesMade, to decide whether to reload its own data.
    ''' </summary>
    Public ChangesMade As Boolean = False

    ' Πληροφορίες που δίνονται κατά την αρχικοποίηση
    Public v_ID As Integer = 0
    ''' <summary>
    ''' These hold a preset vehicle. When v_ID is above zero and v_Descr is not empty, a new record
    ''' starts with that vehicle already selected and its last kilometre reading filled in.
    ''' </summary>
    Public v_Descr As String = ""

    ''' <summary>
    ''' OLD_o is the record last loaded by InitData. It starts as an empty F_Action, so the first
    ''' insert trace still has a "before" object. On update, its order number is compared with the
    ''' field to block changes to that number.
    ''' </summary>
    Dim OLD_o As New F_Action

#End Region


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#Region "Methods"
    ''' <summary>
    ''' All other filters are passed empty and the last argument as -1, so the lookup is by ID
    ''' alone. One row shows that record read-only. Zero rows, or more than one, clear the form to a
    ''' new editable record. For example, a call with 0, or with an ID that no longer exists, opens
    ''' a blank entry.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor


        ' Κλήση με ID
        Dim o As F_Action() = DAL.Load_Data.LoadAllF_ActionFromDb(pID, "", "", "", "", "", "", "", "", "", -1).ToArray()

        If o.Length = 1 Then
            ' Επέστρεψε μία εγγραφή και φόρτωσε τα στοιχεία της.
            Me.InitData(o(0))
            Me.Changed = False
            ' Loaded records stay read-only until Edit (F2) calls EnableFields(True).
            Me.EnableFields(False)
        Else
            Dim oo As F_Action = Nothing
            Me.InitData(oo)
            Me.Changed = False
            Me.EnableFields(True)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Sets up the driver, route and action-type lookup combos and fills the shift list. The shift
    ''' list is built from default values of this application whose name matches the pattern
    ''' "Vardia%". It runs from the Load event and also stores the preset vehicle that the
    ''' new-record branch of InitData reads.
    ''' </summary>
    Public Sub PreloadData(ByVal p_ID As Integer, ByVal pDescr As String)
        cmb_Driver.Init("Driver", True, "", "", "")
        cmb_Route.Init("Route", False, "", "", "")
        cmb_Action_Type.Init("Action_Type", False, "", "", "")
        Me.Toolbar1.bt_Print.Visible = True

        v_ID = p_ID
        v_Descr = pDescr


        Try
            Dim j As Integer

            cmb_Vardies.Items.Clear()

            Dim DefVals As DefaultValueCollection = DAL.Load_Data.LoadAllDefaultValueFromDb("", DAL.Globals.App_ID, "Vardia%", "", -1)

            If DefVals.Count > 0 Then
                For j = 0 To (DefVals.Count - 1)
                    ' Each default value is added as text together with its name. InitData matches
                    ' a stored shift by item Text, and SaveRecord stores SelectedItem.Text.
                    Me.cmb_Vardies.Items.Add(CStr(DefVals(j).DefValue), DefVals(j).DefValueName)
                Next

                ' No shift is preselected, so a new record starts with an empty shift.
                cmb_Vardies.SelectedIndex = -1

            Else
                ' When no shift values are configured, a single hint item is added instead.
                cmb_Vardies.Items.Add("Δεν έχετε καταχωρίσει τιμές σε Παραμέτρους Εφαρμογής...")
            End If

        Catch ex As System.Exception
            ' Any load error is reported and leaves the shift list as it stands.
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη φόρτωση των βαρδιών : " & vbCrLf & vbCrLf & _
                            ex.Message)
            Return
        End Try


    End Sub

    ''' <summary>
    ''' Fills every control from o, or clears them for a new record when o is Nothing. It then
    ''' always refreshes navigation and the record counter. The OTA parameters are loaded on every
    ''' call, but only the new-record branch uses them, for the default place.
    ''' </summary>
    Public Sub InitData(ByVal o As F_Action)

        Read_Actions()
        Dim o_OTA_Params As New OTA_Params
        o_OTA_Params = DAL.Load_Data.LoadAll_OTA_Params()


        If Not o Is Nothing Then

            ' Save object values
            txt_ID.Text = o.Action_ID
            txt_Action_Order_No.Num_Text = o.Action_Order_No
            txt_Action_Text.Text = o.Action_Text
            txt_Destination.Text = o.Action_Destination
            txt_Num_End_Km.Num_Text = o.Action_End_Km
            txt_S_Place.Text = o.Action_Start_Place
            txt_E_Place.Text = o.Action_End_Place
            txt_Num_Start_Km.Num_Text = o.Action_Start_Km
            ' A missing work-hours value shows as "0000", the same default a new record gets.
            Me.txt_Work_Hours.Text = (IIf(o.Work_Hours Is Nothing, "0000", o.Work_Hours))

            cmb_Action_Type.BoundText = o.Action_Type_Descr
            cmb_Action_Type.BoundID = o.Action_Type_ID

            ' The driver combo shows "LastName FirstName", the same format the vehicle Leave
            ' handler uses when it fills in a default driver.
            cmb_Driver.BoundText = o.Dr_LName & " " & o.Dr_FName
            cmb_Driver.BoundID = o.Driver_ID
            cmb_Driver.BoundText = cmb_Driver.BoundText
            cmb_Driver.BoundID = cmb_Driver.BoundID

            cmb_Route.BoundText = o.Route_Descr
            cmb_Route.BoundID = o.Route_ID
            cmb_Vehicle.BoundText = o.Vehicle_PlateNo & " - " & o.Vehicle_Descr
            cmb_Vehicle.BoundID = o.Vehicle_ID

            ' The order start and action start controls are both filled from the same stored start
            ' date and time. On save, the start fields are read back from the order controls only.
            dt_Date_Order_Start.BindableValue = o.Action_Date_Start
            dt_Time_Order_Start.BindableValue = o.Action_Time_Start


            dt_Time_Action_Start.BindableValue = o.Action_Time_Start
            dt_Date_Action_Start.BindableValue = o.Action_Date_Start
            dt_Time_Action_End.BindableValue = o.Action_Time_End
            dt_Date_Action_End.BindableValue = o.Action_Date_End

            Dim k As Integer
            ' Each index is selected in turn and its Text compared with the stored shift. A match
            ' exits with that item selected; a miss resets to -1. If nothing matches, for example
            ' because the stored shift text is no longer configured, the loop ends with no
            ' selection.
            cmb_Vardies.SelectedIndex = -1
            For k = 0 To cmb_Vardies.Items.Count - 1
                cmb_Vardies.SelectedIndex = k
                If cmb_Vardies.SelectedItem.Text = o.Vardia Then Exit For
                cmb_Vardies.SelectedIndex = -1
            Next
            If cmb_Vardies.SelectedItem Is Nothing Then
                ' When no item matched, the stored shift is still given to the combo as
                ' SelectedValue. The update branch of SaveRecord reads SelectedValue back, so the
                ' shift is kept.
                cmb_Vardies.SelectedValue = o.Vardia
            End If


            ' Events are only loaded for a saved action, and the New Event button is shown only
            ' then, because a new event needs this action's ID.
            Dim evOta As F_Event() = _
              DAL.Load_Data.LoadAllEventFromDb("", o.Action_ID, -1).ToArray()
            GridEX2.DataSource = evOta
            ubt_NewEvent.Visible = True

            ' Fills the passengers grid with the employees linked to this action.
            Dim empOta As Employee() = _
              DAL.Load_Data.LoadAction_EmployeesFromDb("", o.Action_ID, "", "", "", "", -1).ToArray()
            GridEX1.DataSource = empOta

            ' Remembered as the "before" state for the tracer and for the order-number check in
            ' SaveRecord.
            Me.OLD_o = o
        Else
            ' Clear Values
            txt_ID.Text = ""
            ' A new order number is proposed, but SaveRecord checks it again, because another
            ' record may take it before this one is saved.
            txt_Action_Order_No.Num_Text = DAL.Globals.Get_AA_Kinisis()
            txt_Action_Text.Text = ""

            txt_Destination.Text = ""
            ' The end place is set first. Setting the start place then copies the same value into
            ' the end place through its TextChanged handler.
            txt_E_Place.Text = o_OTA_Params.Place
            txt_Num_End_Km.Num_Text = ""
            txt_S_Place.Text = o_OTA_Params.Place
            txt_Num_Start_Km.Num_Text = ""
            cmb_Action_Type.BoundText = ""
            cmb_Action_Type.BoundID = Nothing

            cmb_Driver.BoundText = ""
            cmb_Driver.BoundID = Nothing
            txt_Work_Hours.Text = "0000"
            cmb_Route.BoundText = ""
            cmb_Route.BoundID = Nothing

            ' A preset vehicle also fills the start kilometres from that vehicle's last action.
            If v_ID > 0 AndAlso v_Descr <> "" Then
                cmb_Vehicle.BoundText = v_Descr
                cmb_Vehicle.BoundID = v_ID

                Set_Start_Km()
            Else
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
            End If

            ' Dates default to today and times are left empty. Text is cleared after BindableValue
            ' is set to Nothing, so the time boxes show blank. SaveRecord treats DBNull.Value as
            ' "not set".
            dt_Date_Order_Start.BindableValue = Now.Date
            dt_Time_Order_Start.BindableValue = Nothing
            dt_Time_Order_Start.Text = ""
            dt_Time_Action_End.BindableValue = Nothing
            dt_Time_Action_End.Text = ""
            dt_Date_Action_End.BindableValue = Now.Date
            dt_Time_Action_Start.BindableValue = Nothing
            dt_Time_Action_Start.Text = ""
            dt_Date_Action_Start.BindableValue = Now.Date


            ' Only the events grid is cleared here. NewRecord clears the passengers grid after
            ' calling this method.
            GridEX2.DataSource = Nothing
            ubt_NewEvent.Visible = False

            cmb_Vardies.SelectedIndex = -1
            cmb_Vardies.Text = ""

        End If

        Me.EnableNavigation()
        Me.ShowRec()
    End Sub

    ''' <summary>
    ''' Runs the checks in this order: vehicle required, driver licence, return date not before
    ''' start, vehicle insurance, kilometres not decreasing. Any failed check returns False without
    ''' saving and usually focuses the field involved. An empty txt_ID means an insert; otherwise
    ''' the record is updated. Any exception, including a failed numeric conversion, is shown to the
    ''' user and returns False.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Fleet_Manage.Objects.F_Action

        Dim vStartDate As String = ""
        Dim vEndDate As String = ""

        ' Get values from form to the object...

        If cmb_Vehicle.BoundID Is Nothing Then
            cmb_Vehicle.Focus()
            Return False
        End If

        Try
            ' Έλεγχος ημερομηνιών...
            If Not (cmb_Driver.BoundID Is Nothing) Then
                ' Dates go to the licence check as strings, with "" when the date is not set.
                vStartDate = IIf(dt_Date_Action_Start.BindableValue Is DBNull.Value, "", dt_Date_Action_Start.BindableValue)
                vEndDate = IIf(dt_Date_Action_End.BindableValue Is DBNull.Value, "", dt_Date_Action_End.BindableValue)

                If DAL.Globals.Licence_Expired(cmb_Driver.BoundID, vStartDate, vEndDate) Then
                    ' Answering No clears the driver and cancels the save. Answering Yes continues
                    ' with the expired licence.
                    If MessageBox.Show("ΤΟ ΔΙΠΛΩΜΑ ΑΥΤΟΥ ΤΟΥ ΟΔΗΓΟΥ ΕΧΕΙ ΛΗΞΕΙ, ΘΕΛΕΤΕ ΝΑ ΣΥΝΕΧΙΣΕΤΕ;", "Προσοχή...", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                        cmb_Driver.BoundText = ""
                        cmb_Driver.BoundID = Nothing
                        cmb_Driver.Focus()
                        Return False
                    End If
                End If
            End If


            If Not dt_Date_Action_End.BindableValue Is DBNull.Value Then
                ' The difference is counted in whole days. A start on the 10th and an end on the
                ' 9th gives -1 and is rejected; the same day gives 0 and is accepted. The check
                ' only runs when an end date is set.
                If DateDiff(DateInterval.Day, dt_Date_Action_Start.BindableValue, dt_Date_Action_End.BindableValue) < 0 Then
                    MessageBox.Show("Δεν γίνεται η μέρα επιστροφής να είναι μικρότερη της έναρξης.", "Προσοχή...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If

            If Not cmb_Vehicle.BoundID Is Nothing Then
                ' Έλεγχος ημερομηνιών...
                vStartDate = IIf(dt_Date_Action_Start.BindableValue Is DBNull.Value, "", dt_Date_Action_Start.BindableValue)
                vEndDate = IIf(dt_Date_Action_End.BindableValue Is DBNull.Value, "", dt_Date_Action_End.BindableValue)

                If DAL.Globals.Insurance_HasExpired(cmb_Vehicle.BoundID, vStartDate, vEndDate) Then
                    ' Answering No clears the vehicle and cancels the save, the same pattern as
                    ' the licence check.
                    If MessageBox.Show("H ΑΣΦΑΛΕΙΑ ΤΟΥ ΟΧΗΜΑΤΟΣ ΕΧΕΙ ΛΗΞΕΙ, ΘΕΛΕΤΕ ΝΑ ΣΥΝΕΧΙΣΕΤΕ;", "Προσοχή...", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                        cmb_Vehicle.BoundText = ""
                        cmb_Vehicle.BoundID = Nothing
                        cmb_Vehicle.Focus()
                        Return False
                    End If
                End If

            End If

            ' The check only applies when both kilometre fields are filled. A start of 1200 and an
            ' end of 1150 is rejected; equal values are accepted.
            If txt_Num_Start_Km.Num_Text <> "" AndAlso txt_Num_End_Km.Num_Text <> "" Then
                If Convert.ToDouble(txt_Num_Start_Km.Num_Text) > Convert.ToDouble(txt_Num_End_Km.Num_Text) Then
                    MessageBox.Show("Δεν γίνεται τα χιλιόμετρα έναρξης να είναι περισσότερα από της επιστροφής.", "Προσοχή...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Return False
                End If
            End If

            Dim id As Integer
            If txt_ID.Text = "" Then
                ' The order number is checked before inserting. A unique-key failure raised during
                ' the insert itself is still caught and reported in the Catch block.
                If DAL.Globals.Check_Action_OrderNo_Exist(CType(txt_Action_Order_No.Num_Text, Integer)) Then
                    MessageBox.Show("Η τιμή του πεδίου 'Α/Α', χρησιμοποιείται από άλλη εγγραφή.")
                    txt_Action_Order_No.Focus()
                    Return False
                End If
                ' Insert record

                o.Action_ID = txt_ID.Text
                ' The form is copied into the object. Action_ID is empty at this point and is
                ' replaced once the insert returns the new ID.
                o.Action_Order_No = txt_Action_Order_No.Num_Text
                o.Action_Text = txt_Action_Text.Text
                o.Action_Destination = txt_Destination.Text
                o.Action_End_Place = txt_E_Place.Text
                o.Action_End_Km = txt_Num_End_Km.Num_Text
                o.Action_Start_Place = txt_S_Place.Text
                o.Action_Start_Km = txt_Num_Start_Km.Num_Text
                o.Action_Type_ID = cmb_Action_Type.BoundID

                o.Driver_ID = cmb_Driver.BoundID

                o.Route_ID = cmb_Route.BoundID

                o.Vehicle_ID = cmb_Vehicle.BoundID

                If dt_Date_Action_End.BindableValue Is DBNull.Value Then
                    o.Action_Date_End = Nothing
                Else
                    o.Action_Date_End = dt_Date_Action_End.BindableValue
                End If
                If dt_Time_Action_End.BindableValue Is DBNull.Value Then
                    o.Action_Time_End = Nothing
                Else
                    o.Action_Time_End = dt_Time_Action_End.BindableValue
                End If
                If dt_Date_Order_Start.BindableValue Is DBNull.Value Then
                    o.Action_Date_Start = Nothing
                Else
                    ' The start date and time are taken from the order controls, not from the
                    ' action start controls.
                    o.Action_Date_Start = dt_Date_Order_Start.BindableValue
                End If
                If dt_Time_Order_Start.BindableValue Is DBNull.Value Then
                    o.Action_Time_Start = Nothing
                Else
                    o.Action_Time_Start = dt_Time_Order_Start.BindableValue
                End If

                ' Work hours come from Value, not from Text.
                o.Work_Hours = txt_Work_Hours.Value

                If cmb_Vardies.SelectedItem Is Nothing Then
                    o.Vardia = Nothing
                Else
                    ' The shift is saved as the selected item's text, or Nothing when none is
                    ' selected. Unlike the update branch, there is no fallback to SelectedValue
                    ' here.
                    o.Vardia = cmb_Vardies.SelectedItem.Text
                End If

                ' Save record and Get record ID
                id = DAL.Provide_Data.AddSqlF_Action(o)
                ' The new ID is shown in the form and put back into the object, so the tracer's
                ' "after" object carries the ID.
                txt_ID.Text = CStr(id)

                ' Και η ενημέρωση του Αντικειμένου...
                o.Action_ID = txt_ID.Text


                ' Ενημέρωσε τον ιχνηλάτη...
                DAL.Globals.Trace("Insert", Me.OLD_o, o)

                ' Play the IDs Array

                If Me.IDs Is Nothing Then
                    ' The new ID is appended so that navigation includes it, and CurrentIndex
                    ' moves to it. With no list, IDs becomes a one-element array at index 0. With
                    ' three IDs, the array grows to four and CurrentIndex becomes 3.
                    ReDim Me.IDs(0)
                Else
                    ReDim Preserve Me.IDs(Me.IDs.Length)
                End If

                IDs(Me.IDs.Length - 1) = id
                Me.CurrentIndex = Me.IDs.Length - 1
            Else
                ' check change in AA
                If OLD_o.Action_Order_No <> txt_Action_Order_No.Num_Text AndAlso OLD_o.Action_Order_No IsNot Nothing Then
                    MessageBox.Show("Αδύνατη μεταβολή της τιμής του πεδίου 'Α/Α'", "Αποθήκευση...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txt_Action_Order_No.Focus()
                    Return False
                End If

                ' Update record

                o.Action_ID = txt_ID.Text
                ' Builds the update object from the form, the same way as the insert branch but
                ' with the existing ID.
                o.Action_Order_No = txt_Action_Order_No.Num_Text
                o.Action_Text = txt_Action_Text.Text
                o.Action_Destination = txt_Destination.Text
                o.Action_End_Place = txt_E_Place.Text
                o.Action_End_Km = txt_Num_End_Km.Num_Text
                o.Action_Start_Place = txt_S_Place.Text
                o.Action_Start_Km = txt_Num_Start_Km.Num_Text
                o.Action_Type_ID = cmb_Action_Type.BoundID

                o.Driver_ID = cmb_Driver.BoundID

                o.Route_ID = cmb_Route.BoundID

                o.Vehicle_ID = cmb_Vehicle.BoundID

                o.Vehicle_ID = cmb_Vehicle.BoundID

                If dt_Date_Action_End.BindableValue Is DBNull.Value Then
                    o.Action_Date_End = Nothing
                Else
                    o.Action_Date_End = dt_Date_Action_End.BindableValue
                End If
                If dt_Time_Action_End.BindableValue Is DBNull.Value Then
                    o.Action_Time_End = Nothing
                Else
                    o.Action_Time_End = dt_Time_Action_End.BindableValue
                End If
                If dt_Date_Order_Start.BindableValue Is DBNull.Value Then
                    o.Action_Date_Start = Nothing
                Else
                    o.Action_Date_Start = dt_Date_Order_Start.BindableValue
                End If
                If dt_Time_Order_Start.BindableValue Is DBNull.Value Then
                    o.Action_Time_Start = Nothing
                Else
                    o.Action_Time_Start = dt_Time_Order_Start.BindableValue
                End If

                o.Work_Hours = txt_Work_Hours.Value
                ' With no item selected, the shift falls back to SelectedValue, which InitData
                ' sets when the stored shift matched no list item.
                If cmb_Vardies.SelectedItem Is Nothing Then
                    If cmb_Vardies.SelectedValue Is Nothing Then
                        o.Vardia = Nothing
                    Else
                        o.Vardia = cmb_Vardies.SelectedValue.ToString
                    End If
                Else
                    o.Vardia = cmb_Vardies.SelectedItem.Text
                End If


                ' Writes the changes and then logs the loaded record against the new values.
                DAL.Provide_Data.UpdateSqlF_Action(o)

                ' Ενημέρωσε τον ιχνηλάτη...
                DAL.Globals.Trace("UpDate", Me.OLD_o, o)
            End If

            Me.ChangesMade = True
            Return True
        Catch ex As System.Exception

            ' A duplicate order number is recognised by the text of the database error message and
            ' gets its own message.
            If InStr(ex.Message, "UNIQUE KEY constraint") <> 0 Then
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & _
                             "Υπάρχει εγγραφή με τον ίδιο 'Α/Α Εντολής'.")
                txt_Action_Order_No.Focus()
            Else
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & _
                                    ex.Message)
            End If

            Return False
        End Try
    End Function
    ''' <summary>
    ''' Handles toolbar buttons; the key shortcuts also end up here. A successful Save reloads the
    ''' record by ID, which makes the form read-only again and refreshes OLD_o. Search closes the
    ''' form and sends F8 to whichever window has focus next.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sTag As API.ButtonTag) Handles Toolbar1.ButtonClick
        Select Case sTag
            Case API.ButtonTag.tagNext
                Me.MoveNext()
                Me.ShowRec()
            Case API.ButtonTag.tagPrevious
                Me.MovePrevious()
                Me.ShowRec()
            Case API.ButtonTag.tagFirst
                Me.MoveFirst()
                Me.ShowRec()
            Case API.ButtonTag.tagLast
                Me.MoveLast()
                Me.ShowRec()

            Case API.ButtonTag.tagDelete
                DeleteRecord()
            Case API.ButtonTag.tagEdit
                ' Edit is checked against the button's enabled state, because the F2 shortcut
                ' calls this handler directly and would otherwise skip that check.
                If Me.Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                ' CheckForChanges from the base form must return True before the form is cleared.
                If Me.CheckForChanges() Then
                    Me.NewRecord()
                End If
            Case API.ButtonTag.tagSave
                ' Save is ignored unless editing is enabled, which also stops F10 from saving a
                ' read-only record.
                If Not Me.Toolbar1.SaveEnabled Then Exit Sub
                If Me.SaveRecord Then
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagExit
                Me.Close()
            Case API.ButtonTag.tagSearch
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagShowReports
                ' Reports need a saved record, because the dialog is given the action ID.
                If txt_ID.Text <> "" Then
                    ShowReports()
                End If
            Case API.ButtonTag.tagHelp
                API.ShowHelp("F_Action")
        End Select
    End Sub
    Private Sub ShowReports()
        Dim frepDialog As frm_SelectReportSmall = New frm_SelectReportSmall
        frepDialog.Init("F_Action", Me.txt_ID.Text)
        frepDialog.ShowDialog(Me)
    End Sub
    ''' <summary>
    ''' Returns early when the New button is disabled, because the F3 shortcut also calls this
    ''' method.
    ''' </summary>
    Private Sub NewRecord()
        If Not Me.Toolbar1.bt_New.Enabled Then
            Return
        End If

        ' In demo mode, a count above 4 blocks any new record.
        If DAL.Globals.Mode_Demo And DAL.Globals.Demo_Count("F_Action") > 4.0F Then
            MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 5 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Return
        End If


        Dim o As F_Action = Nothing

        Me.InitData(o)
        Me.Changed = False
        Me.EnableFields(True)
        ' CurrentIndex -1 means the form is at no position in the list. EnableNavigation then
        ' turns on Next and Last but not First and Previous. With two IDs, Next from here moves to
        ' index 0.
        Me.CurrentIndex = -1
        Me.EnableNavigation()
        Me.ShowRec()
        Me.GridEX1.DataSource = Nothing

    End Sub

    ''' <summary>
    ''' Works only on a saved record and asks for confirmation. It deletes the passenger links first
    ''' and then the action, logs the deletion, and closes the form. The tracer's "after" object
    ''' holds only the action ID.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim ans As DialogResult
        Dim oldo As F_Action
        If txt_ID.Text = "" Then
            MessageBox.Show("Αποθηκεύστε την Κίνηση πρώτα και μετά επιλέξτε τους Επιβαίνοντες.")
            Exit Sub
        Else
            ans = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If Not ans = DialogResult.Yes Then
                Exit Sub
            End If

            Try
                ' The passenger links are removed before the action row.
                Provide_Data.DeleteSqlEmployee_Action(CType(txt_ID.Text, Long))
                Provide_Data.DeleteSqlF_Action(CType(txt_ID.Text, Long))

                ' Καταχώρηση στον Ιχνηλάτη..
                oldo = New F_Action
                oldo.Action_ID = txt_ID.Text
                DAL.Globals.Trace("Delete", Me.OLD_o, oldo)


                Me.ChangesMade = True

                Me.Close()
                Exit Sub

            Catch ex As System.Exception
                ' A failure caused by an event constraint, recognised by the error text, is
                ' reported as an event still attached to this action.
                If InStr(ex.Message, "constraint 'Event") <> 0 Then
                    MessageBox.Show("Υπάρχει Συμβάν στην Κίνηση. Σβήστε πρώτα τις εγγραφές από τα συμβάντα." & vbCrLf & vbCrLf & _
                    "Λεπτομέρειες: " & vbCrLf & _
                    "[" & ex.Message & "]", "Παρουσιάστηκε πρόβλημα κατά την διαγραφή...")
                Else
                    MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & _
                                    ex.Message)
                End If

            End Try
        End If
    End Sub

    ''' <summary>
    ''' Each Move method checks its bound first. It then asks CheckForChanges, and a False answer
    ''' cancels the move. Finally it reloads the record at the new index through InitData.
    ''' </summary>
    Public Sub MoveFirst()
        If Me.CurrentIndex = 0 Then
            Exit Sub
        End If

        If Me.CheckForChanges Then
            If Me.CurrentIndex <> 0 Then
                Me.CurrentIndex = 0
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
        Else
            Exit Sub
        End If
        Me.EnableNavigation()

    End Sub
    ''' <summary>
    ''' Moves to the last ID. If already there, it does nothing.
    ''' </summary>
    Public Sub MoveLast()
        If Me.CurrentIndex = Me.IDs.Length - 1 Then
            Exit Sub
        End If

        If Me.CheckForChanges Then
            If Me.CurrentIndex <> (Me.IDs.Length - 1) Then
                Me.CurrentIndex = IDs.Length - 1
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
        Else
            Exit Sub
        End If
        Me.EnableNavigation()

    End Sub
    ''' <summary>
    ''' Moves forward one position. At the last index, or past it, it does nothing.
    ''' </summary>
    Public Sub MoveNext()
        If Me.CurrentIndex >= Me.IDs.Length - 1 Then
            Exit Sub
        End If

        If Me.CheckForChanges Then
            If Me.CurrentIndex < (Me.IDs.Length - 1) Then
                Me.CurrentIndex = Me.CurrentIndex + 1
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
        Else
            Exit Sub
        End If
        Me.EnableNavigation()

    End Sub

    ''' <summary>
    ''' Moves back one position. At index 0, or below it, it does nothing.
    ''' </summary>
    Public Sub MovePrevious()
        If Me.CurrentIndex <= 0 Then
            Exit Sub
        End If

        If Me.CheckForChanges Then
            If Me.CurrentIndex > 0 Then
                Me.CurrentIndex = Me.CurrentIndex - 1
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
        Else
            Exit Sub
        End If

        Me.EnableNavigation()
    End Sub

    ''' <summary>
    ''' Switches between view and edit mode. Toolbar1.SaveEnabled follows bEnable, and the Save
    ''' button, the date autofill handlers and the Leave checks all test that flag.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Me.Toolbar1.SaveEnabled = bEnable

        txt_Action_Order_No.ReadOnly = Not bEnable
        txt_Action_Text.ReadOnly = Not bEnable
        txt_Destination.ReadOnly = Not bEnable
        txt_E_Place.ReadOnly = Not bEnable
        txt_Num_End_Km.ReadOnly = Not bEnable
        txt_S_Place.ReadOnly = Not bEnable
        txt_Num_Start_Km.ReadOnly = Not bEnable
        txt_Work_Hours.Enabled = bEnable
        cmb_Action_Type.ReadOnly = Not bEnable
        cmb_Vehicle.ReadOnly = Not bEnable
        cmb_Driver.ReadOnly = Not bEnable
        cmb_Route.ReadOnly = Not bEnable
        cmb_Driver.ReadOnly = Not bEnable

        Me.cmb_Vardies.Enabled = bEnable

        dt_Date_Action_End.Enabled = bEnable
        dt_Date_Action_Start.Enabled = bEnable
        dt_Time_Order_Start.Enabled = bEnable
        dt_Date_Order_Start.Enabled = bEnable
        dt_Time_Action_End.Enabled = bEnable
        dt_Time_Action_Start.Enabled = bEnable

        ubt_Select.Enabled = bEnable
        ubt_NewEvent.Enabled = bEnable
        GridEX1.Enabled = bEnable
        GridEX2.Enabled = bEnable

    End Sub

    ''' <summary>
    ''' Navigation buttons follow CurrentIndex within IDs. For example, with three IDs at index 0,
    ''' First and Previous are off and Next and Last are on. With no list, all four are off.
    ''' </summary>
    Private Sub EnableNavigation()
        If Me.IDs Is Nothing Then
            Me.Toolbar1.FirstEnabled = False
            Me.Toolbar1.LastEnabled = False
            Me.Toolbar1.NextEnabled = False
            Me.Toolbar1.PreviousEnabled = False
            Return
        End If

        Me.Toolbar1.FirstEnabled = Me.CurrentIndex > 0
        Me.Toolbar1.LastEnabled = Me.CurrentIndex < (Me.IDs.Length - 1)
        Me.Toolbar1.NextEnabled = Me.CurrentIndex < (Me.IDs.Length - 1)
        Me.Toolbar1.PreviousEnabled = Me.CurrentIndex > 0
    End Sub

    ''' <summary>
    ''' Maps keys to toolbar actions: Esc closes, F2 edits, F3 starts a new record, F10 saves, F1
    ''' opens help and F8 searches. Only F10 and F1 are marked as handled.
    ''' </summary>
    Private Sub frm_EditF_Action_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub

    ''' <summary>
    ''' The toolbar gets the list length and the zero-based CurrentIndex. A new record passes -1
    ''' here.
    ''' </summary>
    Private Sub ShowRec()
        If Me.IDs Is Nothing Then
            Me.Toolbar1.TotalRec = 0
        Else
            Me.Toolbar1.TotalRec = Me.IDs.Length
        End If
        Me.Toolbar1.CurrentRecord = Me.CurrentIndex
    End Sub

#End Region

    ''' <summary>
    ''' Needs a saved record. After OK, it reloads the passengers grid from the IDs the dialog
    ''' returns; an empty result leaves the grid as it is.
    ''' </summary>
    Private Sub ubt_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Select.Click
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί.")
            Exit Sub
        End If

        Using fDial As New frm_SelectEmployees
            fDial.Init(CInt(txt_ID.Text))
            fDial.ShowDialog(Me.ParentForm)
            If fDial.DialogResult = DialogResult.OK Then
                If fDial.IDs = "" Then
                    Exit Sub
                End If

                Dim a_EMP As Employee() = _
                Load_Data.LoadInEmployeeFromDb(fDial.IDs).ToArray()
                GridEX1.DataSource = a_EMP
            End If
        End Using
    End Sub
    ''' <summary>
    ''' Collects every Event_ID in the grid's row order, so the event form can step through them,
    ''' starting at the double-clicked row's position.
    ''' </summary>
    Private Sub GridEX2_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX2.DoubleClick
        Dim row As Janus.Windows.GridEX.GridEXRow = GridEX2.GetRow()
        If row Is Nothing Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        '//Save the List of IDs needed for Moving.
        Dim eventIds(GridEX2.RowCount - 1) As Integer

        Dim i As Integer
        For i = 0 To GridEX2.RowCount - 1
            eventIds(i) = GridEX2.GetRow(i).Cells("Event_ID").Value
        Next

        Dim o As F_Event
        o = CType(row.DataRow, F_Event)

        ' Το "ubt_New" απενεργοποιεί τον CurrentIndex, οπότε πρέπει να φτιαχτεί 
        ' αυτό το shortcut.
        Dim a As New frm_EditF_Event
        a.CurrentIndex = GridEX2.Row
        a.IDs = eventIds
        a.InitData(CInt(o.Event_ID), txt_ID.Text)
        Me.Cursor = Cursors.Default
        Dim ans As DialogResult
        ans = a.ShowDialog(Me)
        ' The events grid is reloaded only if the event form saved or deleted something.
        If a.ChangesMade Then
            ShowData()
        End If

    End Sub

    ''' <summary>
    ''' Remembers the current row's Event_ID, reloads all events of this action with a large limit,
    ''' and then searches the grid for that ID to select it again.
    ''' </summary>
    Private Sub ShowData()
        Dim lastpos As Long = -1
        Dim currRow As Janus.Windows.GridEX.GridEXRow = GridEX2.GetRow()
        If Not currRow Is Nothing Then
            lastpos = currRow.Cells("Event_ID").Value
        End If

        Dim limit As Integer = 1000000

        Dim a_EVENTS As F_Event() = _
        Load_Data.LoadAllEventFromDb("", Me.txt_ID.Text, limit).ToArray()
        Me.GridEX2.DataSource = a_EVENTS

        If lastpos <> -1 Then
            GridEX2.Find(GridEX2.RootTable.Columns("Event_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, lastpos, -1, 1)
        End If
    End Sub

    ''' <summary>
    ''' Opens the event form for a new event: ID 0 and no navigation list, linked to this action's
    ''' ID.
    ''' </summary>
    Private Sub ubt_NewEvent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_NewEvent.Click
        Me.Cursor = Cursors.WaitCursor
        Dim a As New frm_EditF_Event
        a.CurrentIndex = 0
        a.IDs = Nothing
        a.InitData(0, txt_ID.Text)
        Me.Cursor = Cursors.Default
        Dim ans As DialogResult
        ans = a.ShowDialog(Me)
        If a.ChangesMade Then
            ShowData()
        End If
    End Sub

    ''' <summary>
    ''' Every change to the start place overwrites the end place. InitData sets the end place
    ''' after the start place, so a loaded record keeps its stored end place.
    ''' </summary>
    Private Sub txt_S_Place_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txt_S_Place.TextChanged
        txt_E_Place.Text = txt_S_Place.Text
    End Sub

    Private Sub frm_EditF_Action_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreloadData(v_ID, v_Descr)
        Me.Toolbar1.bt_Print.Visible = True
    End Sub

    Private Sub cmb_Driver_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Driver.Leave
        Dim vStartDate As String = ""
        Dim vEndDate As String = ""

        If Toolbar1.SaveEnabled And Not cmb_Driver.BoundID Is Nothing Then
            ' Έλεγχος ημερομηνιών...
            vStartDate = IIf(dt_Date_Action_Start.BindableValue Is DBNull.Value, "", dt_Date_Action_Start.BindableValue)
            vEndDate = IIf(dt_Date_Action_End.BindableValue Is DBNull.Value, "", dt_Date_Action_End.BindableValue)

            If DAL.Globals.Licence_Expired(cmb_Driver.BoundID, vStartDate, vEndDate) Then
                If MessageBox.Show("ΤΟ ΔΙΠΛΩΜΑ ΤΟΥ ΟΔΗΓΟΥ ΕΧΕΙ ΛΗΞΕΙ, ΘΕΛΕΤΕ ΝΑ ΣΥΝΕΧΙΣΕΤΕ;", "Προσοχή...", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    cmb_Driver.BoundText = ""
                    cmb_Driver.BoundID = Nothing
                    cmb_Driver.Focus()
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' In edit mode, leaving the vehicle box always replaces the driver with that vehicle's default
    ''' driver, even if another driver was chosen. It then checks the vehicle's insurance.
    ''' </summary>
    Private Sub cmb_Vehicle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Leave
        Dim vStartDate As String
        Dim vEndDate As String
        Dim d As Driver

        If Toolbar1.SaveEnabled And Not cmb_Vehicle.BoundID Is Nothing Then
            vStartDate = ""
            vEndDate = ""
            d = DAL.Globals.Default_Vehicle_Driver(cmb_Vehicle.BoundID)
            cmb_Driver.BoundText = d.Dr_LName & " " & d.Dr_FName
            cmb_Driver.BoundID = d.Driver_ID

            vStartDate = IIf(dt_Date_Action_Start.BindableValue Is DBNull.Value, "", dt_Date_Action_Start.BindableValue)
            vEndDate = IIf(dt_Date_Action_End.BindableValue Is DBNull.Value, "", dt_Date_Action_End.BindableValue)
            If DAL.Globals.Insurance_HasExpired(cmb_Vehicle.BoundID, vStartDate, vEndDate) Then
                If MessageBox.Show("H ΑΣΦΑΛΕΙΑ ΤΟΥ ΟΧΗΜΑΤΟΣ ΕΧΕΙ ΛΗΞΕΙ, ΘΕΛΕΤΕ ΝΑ ΣΥΝΕΧΙΣΕΤΕ;", "Προσοχή...", MessageBoxButtons.YesNo, MessageBoxIcon.Warning) = DialogResult.No Then
                    cmb_Vehicle.BoundText = ""
                    cmb_Vehicle.BoundID = Nothing
                    cmb_Vehicle.Focus()
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each vehicle change updates the start kilometres.
    ''' </summary>
    Private Sub cmb_Vehicle_SelectionChanged() Handles cmb_Vehicle.SelectionChanged
        Set_Start_Km()
    End Sub

    ''' <summary>
    ''' Overwrites the start kilometres with the vehicle's last recorded action kilometres. Nothing
    ''' happens when no vehicle is selected.
    ''' </summary>
    Private Sub Set_Start_Km()
        If Not cmb_Vehicle.BoundID Is Nothing Then
            Me.txt_Num_Start_Km.Num_Text = DAL.Globals.Get_Vehicles_LastAction_Km(cmb_Vehicle.BoundID)
        End If
    End Sub

    ''' <summary>
    ''' Only items from the list can be kept; SaveRecord reads SelectedItem.
    ''' </summary>
    Private Sub cmb_Vardies_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmb_Vardies.Validating
        ' Αν το κείμενο του πληκτρολογείται ελεύθερα, σβήσ' το...
        If cmb_Vardies.SelectedItem Is Nothing Then
            cmb_Vardies.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' In edit mode, only empty action dates are filled in. For example, with both empty, an order
    ''' date of the 5th sets the start and return dates to the 5th as well.
    ''' </summary>
    Private Sub dt_Date_Order_Start_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dt_Date_Order_Start.Validated
        If Me.Toolbar1.SaveEnabled Then
            ' Αυτόματη συμπλήρωση της ημέρας "αναχώρησης" και "επιστροφής"
            If dt_Date_Action_Start.BindableValue Is DBNull.Value Then
                dt_Date_Action_Start.BindableValue = dt_Date_Order_Start.BindableValue
            End If

            If dt_Date_Action_End.BindableValue Is DBNull.Value Then
                dt_Date_Action_End.BindableValue = dt_Date_Order_Start.BindableValue
            End If
        End If

    End Sub
    ''' <summary>
    ''' In edit mode, an empty action start time is filled from the order start time.
    ''' </summary>
    Private Sub dt_Time_Order_Start_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dt_Time_Order_Start.Validated
        If Me.Toolbar1.SaveEnabled Then
            If dt_Time_Action_Start.BindableValue Is DBNull.Value Then
                dt_Time_Action_Start.BindableValue = dt_Time_Order_Start.BindableValue
            End If
        End If
    End Sub
    ''' <summary>
    ''' In edit mode, an empty return date is filled from the action start date.
    ''' </summary>
    Private Sub dt_Date_Action_Start_Validated(ByVal sender As Object, ByVal e As System.EventArgs) Handles dt_Date_Action_Start.Validated
        If Me.Toolbar1.SaveEnabled Then
            ' Αυτόματη συμπλήρωση της ημέρας "επιστροφής"
            If dt_Date_Action_End.BindableValue Is DBNull.Value Then
                dt_Date_Action_End.BindableValue = dt_Date_Action_Start.BindableValue
            End If
        End If
    End Sub

End Class
