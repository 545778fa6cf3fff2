' Edits one fuel purchase record: InitData loads a record by ID, or a blank new one, into the
' fields and copies the loaded values into OLD_o so that SaveRecord can pass before and after
' images to Globals.Trace. SaveRecord checks the input, then inserts when txt_ID is empty and
' updates otherwise; an insert appends the new ID to IDs, the array the toolbar navigation walks
' with CurrentIndex. The focus and value handlers call Calc, which derives price per litre,
' volume, fuel cost, suggested tax and total from one another, but only while Save is enabled,
' that is, in edit mode.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Public Class frm_EditFuel_Purchase

    Inherits frm_EditBase

    ''' <summary>
    ''' IDs holds the record IDs the navigation buttons walk through. When it is Nothing, navigation
    ''' is disabled and the total shows zero; each successful insert appends its new ID here.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Zero-based position in IDs. NewRecord sets it to -1 for an unsaved record.
    ''' </summary>
    Public CurrentIndex As Integer
    ''' <summary>
    ''' Set by edits to txt_volume and reset to False after every load and every NewRecord.
    ''' </summary>
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set to True after any successful save or delete, and never reset in this class.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Lt, Vol, F_P, Other and sSum hold the last values each Calc branch computed.
    ''' </summary>
    Public Lt As Single = 0
    Public Vol As Single = 0
    Public F_P As Single = 0
    Public Other As Single = 0
    Public sSum As Single = 0
    Public v_ID As Integer = 0
    Public v_Descr As String = ""
    ''' <summary>
    ''' True while the form shows a blank record that has not yet been saved. Calc("Other") uses it
    ''' to always overwrite the miscellaneous price with the suggested tax.
    ''' </summary>
    Dim Proti As Boolean = False
    ''' <summary>
    ''' Holds the values of the last loaded record and is reused, not recreated, for each load.
    ''' Globals.Trace receives it as the old image.
    ''' </summary>
    Private OLD_o As New Fuel_Purchase
    ''' <summary>
    ''' Tax percentage used by Calc("Other"). It starts from FPA, and InitData and the date handler
    ''' replace it with a fixed rate for dates before two cutoffs.
    ''' </summary>
    Private pFPA As Decimal

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Loads a record by ID. Exactly one match is shown read-only; zero or several matches fall
    ''' back to an editable blank record.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        txt_FuelPrice.Text = 0
        txt_lt.Text = 0
        txt_PriceMisc.Text = 0
        txt_Sum.Text = 0
        txt_volume.Text = 0
        ' Only the ID filter is set here; the remaining arguments are passed as empty strings and
        ' -1.
        Dim oo() As Fuel_Purchase = LoadAllFuel_PurchaseFromDb(pID, "", "", "", "", "", "", "", "", -1).ToArray
        If oo.Length = 1 Then
            InitData(oo(0))
            Changed = False
            EnableFields(False)
        Else
            ' DirectCast makes Nothing select the Fuel_Purchase overload rather than the Integer
            ' one.
            InitData(DirectCast(Nothing, Fuel_Purchase))
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills the lookup lists of the station, fuel and driver combos and stores the preset vehicle
    ''' that the new-record branch of InitData uses.
    ''' </summary>
    Public Sub PreloadData(ByVal p_ID As Integer, ByVal pDescr As String)
        cmb_Gaz_Station.Init("Gaz_Station", False, "", "", "")
        cmb_Fuel.Init("Fuel_Type", False, "", "", "")
        cmb_Driver.Init("Driver", True, "", "", "")

        v_ID = p_ID
        v_Descr = pDescr
    End Sub
    ''' <summary>
    ''' Shows a record, or a blank one when o is Nothing. Both branches end by refreshing the
    ''' navigation buttons and the record counter.
    ''' </summary>
    Public Sub InitData(ByVal o As Fuel_Purchase)
        Dim OP As New Ota_Params
        OP = LoadAll_OTA_Params()
        ' The label and pFPA start at the default FPA rate. OP is used only for the default gas
        ' station of a new record.
        Label7.Text = "Προτ. Φ.Π.Α. (" & FPA & "%)"
        pFPA = FPA
        Read_Actions()

        If Not o Is Nothing Then
            Proti = False
            txt_ID.Text = o.F_Purchase_ID
            txt_F_AA.Num_Text = o.F_AA
            txt_InvoiceNo.Text = o.F_Purchase_InvoiceNo
            ' IIf evaluates both of its branches; a null value is shown as "0".
            txt_lt.Text = IIf(o.F_Purchase_price_lt Is Nothing, "0", o.F_Purchase_price_lt)
            txt_Text.Text = o.F_Purchase_Text

            txt_volume.Text = IIf(o.F_Purchase_volume Is Nothing, "0", o.F_Purchase_volume)
            txt_PriceMisc.Text = IIf(o.F_Purchase_Price_misc Is Nothing, "0", o.F_Purchase_Price_misc)
            txt_FPA.Text = 0
            ' Fuel cost and total are computed here, not loaded. For example, 1.5 per litre times
            ' 40 litres gives 60, and adding 12 of miscellaneous cost gives a sum of 72. The tax
            ' box is reset to 0.
            txt_FuelPrice.Text = o.F_Purchase_price_lt * o.F_Purchase_volume
            txt_Sum.Text = (o.F_Purchase_price_lt * o.F_Purchase_volume) + o.F_Purchase_Price_misc
            txt_Num_Km.Num_Text = o.F_Purchase_Km
            txt_Approv_Price.Text = IIf(o.F_Approv_Price Is Nothing, "0", o.F_Approv_Price)
            txt_F_KA.Text = o.F_KA

            cmb_Gaz_Station.BoundText = o.GazSt_Descr
            cmb_Gaz_Station.BoundID = o.GazSt_ID
            cmb_Vehicle.BoundText = o.Vehicle_PlateNo & " - " & o.Vehicle_Descr
            cmb_Vehicle.BoundID = o.Vehicle_ID
            cmb_Fuel.BoundText = o.Fuel_Type_Descr
            cmb_Fuel.BoundID = o.Fuel_Type_ID
            cmb_Driver.BoundText = o.Dr_FName & " " & o.Dr_LName
            cmb_Driver.BoundID = o.Driver_ID


            dt_Date.BindableValue = o.F_Purchase_Date


            ' A dated record gets one fixed rate before the first cutoff and another between the
            ' two cutoffs; later dates keep the default rate set above.
            If Not o.F_Purchase_Date Is Nothing Then
                If o.F_Purchase_Date < Convert.ToDateTime("15/03/2010") Then
                    Label7.Text = "Προτ. Φ.Π.Α. (19%)"
                    pFPA = 19
                ElseIf o.F_Purchase_Date >= Convert.ToDateTime("15/03/2010") And o.F_Purchase_Date < Convert.ToDateTime("01/07/2010") Then
                    Label7.Text = "Προτ. Φ.Π.Α. (21%)"
                    pFPA = 21
                End If

            End If


            'loading data for trace...
            OLD_o.Vehicle_ID = o.Vehicle_ID
            ' Snapshot for Trace. F_Purchase_ID is not copied, and the new-record branch leaves
            ' OLD_o untouched, so it keeps the last loaded record's values.
            OLD_o.Fuel_Type_ID = o.Fuel_Type_ID
            OLD_o.GazSt_ID = o.GazSt_ID
            OLD_o.F_Purchase_Date = o.F_Purchase_Date
            OLD_o.F_Purchase_InvoiceNo = o.F_Purchase_InvoiceNo
            OLD_o.F_Purchase_price_lt = o.F_Purchase_price_lt
            OLD_o.F_Purchase_volume = o.F_Purchase_volume
            OLD_o.F_Purchase_Price_misc = o.F_Purchase_Price_misc
            OLD_o.F_Purchase_Text = o.F_Purchase_Text
            OLD_o.F_Purchase_TorlafenOik_ID = o.F_Purchase_TorlafenOik_ID
            OLD_o.F_Purchase_Km = o.F_Purchase_Km
            OLD_o.F_AA = o.F_AA
            OLD_o.Driver_ID = o.Driver_ID
            OLD_o.F_Approv_Price = o.F_Approv_Price
            OLD_o.F_KA = o.F_KA
        Else
            ' For a new record the next A/A comes from Globals.Get_F_AA and the gas station comes
            ' from the configured default.
            Proti = True
            txt_ID.Text = ""
            txt_F_AA.Num_Text = Globals.Get_F_AA()
            txt_InvoiceNo.Text = ""
            txt_lt.Text = 0
            txt_Text.Text = ""

            txt_volume.Text = 0
            txt_PriceMisc.Text = 0
            txt_FuelPrice.Text = 0
            txt_FPA.Text = 0
            txt_Sum.Text = 0
            txt_Num_Km.Num_Text = ""
            txt_Approv_Price.Text = ""
            txt_F_KA.Text = ""
            cmb_Gaz_Station.BoundText = OP.Def_GazSt_Descr
            cmb_Gaz_Station.BoundID = OP.Def_GazSt_ID
            cmb_Driver.BoundText = ""
            cmb_Driver.BoundID = Nothing


            ' Uses the vehicle preset by the caller through PreloadData and fills in that
            ' vehicle's default fuel type when one exists.
            If v_ID > 0 And v_Descr <> "" Then
                cmb_Vehicle.BoundText = v_Descr
                cmb_Vehicle.BoundID = v_ID

                Dim FT As New Fuel_Type
                FT = Default_Vehicle_Fuel(v_ID)
                If Not FT Is Nothing Then
                    cmb_Fuel.BoundText = FT.Fuel_Type_Descr
                    cmb_Fuel.BoundID = FT.Fuel_Type_ID
                Else
                    cmb_Fuel.BoundText = ""
                    cmb_Fuel.BoundID = Nothing
                End If

            Else
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
                cmb_Fuel.BoundText = ""
                cmb_Fuel.BoundID = Nothing
            End If



            ' Clearing the date leaves pFPA at the default rate set at the top of this method.
            dt_Date.BindableValue = Nothing
            dt_Date.Text = ""

        End If
        EnableNavigation()
        ShowRec()
    End Sub
    ''' <summary>
    ''' Returns True only when the database call succeeded. On False the fields keep what the user
    ''' typed.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Fuel_Purchase
        ' Passes when fuel cost is non-zero, or when both price per litre and volume are numeric
        ' and not "0". For example, cost 0 with price 1.5 and volume 0 is rejected, while cost 60
        ' passes even with an empty price per litre.
        If (txt_FuelPrice.Text = "0" OrElse txt_FuelPrice.Text = "") AndAlso (Not IsNumeric(txt_lt.Text) Or txt_lt.Text = "0" Or _
                (Not IsNumeric(txt_volume.Text) Or txt_volume.Text = "0")) Then

            MessageBox.Show("Τα πεδία 'Τιμή Λίτρου' ή 'Ποσότητα(Lt)' πρέπει να έχουν τιμή.")
            Return False
        End If
        If txt_F_AA.Num_Text = "" Then
            MessageBox.Show("Αδύνατη καταχώρηση κενού πεδίου 'Α/Α'.")
            txt_F_AA.Focus()
            Return False
        End If

        ' A vehicle is required; the focus moves to the combo and no message is shown.
        If cmb_Vehicle.BoundID Is Nothing Then
            cmb_Vehicle.Focus()
            Return False
        End If

        Try
            ' An empty ID means the record has never been saved, so it is inserted.
            If txt_ID.Text = "" Then
                ' The A/A must be unused before an insert.
                If Globals.Check_F_AA_Exist(txt_F_AA.Num_Text) Then
                    MessageBox.Show("Η τιμή του πεδίου 'Α/Α', χρησιμοποιείται από άλλη εγγραφή.")
                    txt_F_AA.Focus()
                    Return False
                End If

                o.F_AA = txt_F_AA.Num_Text
                o.F_Purchase_InvoiceNo = txt_InvoiceNo.Text
                o.F_Purchase_Km = txt_Num_Km.Num_Text
                o.F_Purchase_Text = txt_Text.Text
                o.F_Purchase_volume = txt_volume.Text
                o.F_Purchase_Price_misc = txt_PriceMisc.Text
                o.F_Purchase_price_lt = txt_lt.Text
                o.Vehicle_ID = cmb_Vehicle.BoundID
                o.GazSt_ID = cmb_Gaz_Station.BoundID
                o.Fuel_Type_ID = cmb_Fuel.BoundID
                o.F_Purchase_Date = IIf(dt_Date.BindableValue Is DBNull.Value, Nothing, dt_Date.BindableValue)
                o.Driver_ID = cmb_Driver.BoundID
                o.F_Approv_Price = txt_Approv_Price.Text
                o.F_KA = txt_F_KA.Text

                ' AddSqlFuel_Purchase returns the new key, which is written back so that later
                ' saves take the update path.
                Dim new_id As Integer = CInt(AddSqlFuel_Purchase(o))
                txt_ID.Text = new_id
                o.F_Purchase_ID = txt_ID.Text
                'Saving for Trace
                Globals.Trace("Insert", OLD_o, o)

                'Save IDs for Navigation Property
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ' Grows IDs by one. For example, a length of 3 becomes 4, the new ID goes to
                    ' index 3 and CurrentIndex becomes 3.
                    ReDim Preserve IDs(IDs.Length)
                End If
                Proti = False
                IDs(IDs.Length - 1) = new_id
                CurrentIndex = IDs.Length - 1
            Else
                ' On update the A/A may only be set when it was empty before, and the new value
                ' must be unused; changing an existing A/A is refused.
                If OLD_o.F_AA <> txt_F_AA.Num_Text Then
                    If OLD_o.F_AA Is Nothing Then
                        If Globals.Check_F_AA_Exist(txt_F_AA.Num_Text) Then
                            MessageBox.Show("Η τιμή του πεδίου 'Α/Α', χρησιμοποιείται από άλλη εγγραφή.")
                            txt_F_AA.Focus()
                            Return False
                        End If
                    Else
                        MessageBox.Show("Αδύνατη μεταβολή της τιμής του πεδίου 'Α/Α'", "Αποθήκευση...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txt_F_AA.Focus()
                        Return False
                    End If

                End If

                o.F_Purchase_ID = txt_ID.Text
                o.F_AA = txt_F_AA.Num_Text
                o.F_Purchase_InvoiceNo = txt_InvoiceNo.Text
                o.F_Purchase_Km = txt_Num_Km.Num_Text
                o.F_Purchase_Text = txt_Text.Text
                o.F_Purchase_volume = txt_volume.Text
                o.F_Purchase_Price_misc = txt_PriceMisc.Text
                o.F_Purchase_price_lt = txt_lt.Text
                o.Vehicle_ID = cmb_Vehicle.BoundID
                o.GazSt_ID = cmb_Gaz_Station.BoundID
                o.Fuel_Type_ID = cmb_Fuel.BoundID
                o.F_Purchase_Date = IIf(dt_Date.BindableValue Is DBNull.Value, Nothing, dt_Date.BindableValue)
                o.Driver_ID = cmb_Driver.BoundID
                o.F_Approv_Price = txt_Approv_Price.Text
                o.F_KA = txt_F_KA.Text


                UpdateSqlFuel_Purchase(o)
                'Saving for Trace
                Globals.Trace("UpDate", OLD_o, o)

            End If
            ChangesMade = True
            Return True
        Catch ex As Exception
            ' The database reports a duplicate A/A through an error message that contains this
            ' index name, which is matched as text.
            If InStr(ex.Message, "IX_F_AA_Fuel_Purchase") <> 0 Then
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & _
                                "Υπάρχει εγγραφή με τον ίδιο 'Α/Α'.")
                txt_F_AA.Focus()
            Else
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & _
                                ex.Message)
            End If

            Return False
        End Try

    End Function
    ''' <summary>
    ''' Dispatches toolbar commands. Each move is followed by ShowRec so that the counter matches
    ''' CurrentIndex.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sTag As API.ButtonTag) Handles Toolbar1.ButtonClick
        Select Case sTag
            Case API.ButtonTag.tagNext
                MoveNext()
                ShowRec()
            Case API.ButtonTag.tagPrevious
                MovePrevious()
                ShowRec()
            Case API.ButtonTag.tagFirst
                MoveFirst()
                ShowRec()
            Case API.ButtonTag.tagLast
                MoveLast()
                ShowRec()
            Case API.ButtonTag.tagDelete
                DeleteRecord()
            Case API.ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled = True Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                If CheckForChanges() = False Then Exit Sub
                NewRecord()
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                ' After a successful save the record is reloaded by its ID. This turns the fields
                ' read-only again and refreshes OLD_o.
                If SaveRecord() Then
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagExit
                Me.Close()
            Case API.ButtonTag.tagSearch
                ' Closes the form and sends an F8 keystroke to whichever window takes focus next.
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagSelect
            Case API.ButtonTag.tagPrint
                If txt_ID.Text <> "" Then
                    ShowReports()
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Sets up the report chooser for this table and ID and runs its select action directly,
    ''' without showing the form.
    ''' </summary>
    Private Sub ShowReports()
        Dim frm As New frm_SelectReportSmall
        frm.Init("Fuel_Purchase", txt_ID.Text)
        frm.bt_Select_Click(Nothing, Nothing)
    End Sub
    ''' <summary>
    ''' Does nothing when the New button is disabled. A CurrentIndex of -1 disables First and
    ''' Previous, while Next and Last stay on if IDs has entries.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled = False Then Exit Sub
        Dim o As Fuel_Purchase = Nothing
        InitData(DirectCast(o, Fuel_Purchase))
        Changed = False
        EnableFields(True)
        CurrentIndex = -1
        EnableNavigation()
        ShowRec()
    End Sub
    ''' <summary>
    ''' Only saved records can be deleted. The trace receives the old snapshot and a record holding
    ''' only the ID, and the form closes on success.
    ''' </summary>
    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If
        Dim result As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If result <> System.Windows.Forms.DialogResult.Yes Then Exit Sub
        Try
            Provide_Data.DeleteSqlFuel_Purchase(CLng(txt_ID.Text))
            Dim o As New Fuel_Purchase
            o.F_Purchase_ID = txt_ID.Text
            Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)

        End Try
    End Sub
    ''' <summary>
    ''' The Move methods exit early when already at the target and let CheckForChanges cancel the
    ''' move. They index IDs, so they rely on the navigation buttons staying disabled while IDs is
    ''' Nothing.
    ''' </summary>
    Public Sub MoveFirst()
        If CurrentIndex = 0 Then Exit Sub
        If CheckForChanges() = False Then Exit Sub
        If CurrentIndex <> 0 Then
            CurrentIndex = 0
        End If
        InitData(IDs(CurrentIndex))
        EnableNavigation()
    End Sub
    Public Sub MoveLast()
        If CurrentIndex = IDs.Length - 1 Then Exit Sub
        If CheckForChanges() = False Then Exit Sub
        If CurrentIndex <> IDs.Length - 1 Then
            CurrentIndex = IDs.Length - 1
        End If
        InitData(IDs(CurrentIndex))
        EnableNavigation()
    End Sub
    ''' <summary>
    ''' For example, with 3 IDs and CurrentIndex 1, MoveNext loads IDs(2); at index 2 it does
    ''' nothing.
    ''' </summary>
    Public Sub MoveNext()
        If CurrentIndex >= IDs.Length - 1 Then Exit Sub
        If CheckForChanges() = False Then Exit Sub
        If CurrentIndex < IDs.Length - 1 Then
            CurrentIndex += 1
        End If
        InitData(IDs(CurrentIndex))
        EnableNavigation()
    End Sub
    Public Sub MovePrevious()
        If CurrentIndex <= 0 Then Exit Sub
        If CheckForChanges() = False Then Exit Sub
        If CurrentIndex > 0 Then
            CurrentIndex -= 1
        End If
        InitData(IDs(CurrentIndex))
        EnableNavigation()
    End Sub
    ''' <summary>
    ''' Toggling Save also gates Calc and Button1, which both check whether Save is enabled. Some
    ''' controls are locked through Enabled and others through ReadOnly.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Button1.Enabled = bEnable
        Toolbar1.SaveEnabled = bEnable
        txt_FuelPrice.Enabled = bEnable
        txt_InvoiceNo.ReadOnly = Not bEnable
        txt_Num_Km.ReadOnly = Not bEnable
        txt_lt.Enabled = bEnable
        txt_PriceMisc.Enabled = bEnable
        txt_Text.ReadOnly = Not bEnable
        txt_volume.Enabled = bEnable
        txt_F_AA.ReadOnly = Not bEnable
        txt_Approv_Price.Enabled = bEnable
        txt_F_KA.ReadOnly = Not bEnable
        cmb_Driver.ReadOnly = Not bEnable
        cmb_Gaz_Station.ReadOnly = Not bEnable
        cmb_Vehicle.ReadOnly = Not bEnable
        cmb_Fuel.ReadOnly = Not bEnable
        dt_Date.Enabled = bEnable
    End Sub
    ''' <summary>
    ''' For example, at CurrentIndex 0 of 3 IDs, First and Previous are off and Next and Last are
    ''' on.
    ''' </summary>
    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
        Else
            Toolbar1.FirstEnabled = (CurrentIndex > 0)
            Toolbar1.LastEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.NextEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.PreviousEnabled = (CurrentIndex > 0)
        End If
    End Sub
    Private Sub frm_EditFuel_Purchase_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            ' Handled stops F10 and F1 from being processed further after the toolbar command
            ' runs.
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub
    ''' <summary>
    ''' CurrentRecord receives the zero-based index, which is -1 for an unsaved new record.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If

        Toolbar1.CurrentRecord = CurrentIndex
    End Sub
    ''' <summary>
    ''' Calc runs on both entering and leaving the field, so a zero field is filled from the other
    ''' two as soon as it is visited.
    ''' </summary>
    Private Sub txt_lt_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_lt.Enter
        Calc("Lt")
    End Sub
    Private Sub txt_lt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_lt.Leave
        Calc("Lt")
    End Sub
    Private Sub txt_volume_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_volume.Enter
        Calc("Vol")
    End Sub
    Private Sub txt_volume_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_volume.Leave
        Calc("Vol")
    End Sub
    Private Sub txt_FuelPrice_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_FuelPrice.Enter
        Calc("F_P")
    End Sub
    Private Sub txt_FuelPrice_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_FuelPrice.Leave
        ' After fuel cost changes, price per litre or volume is derived if either one is zero.
        Calc("F_P")
        Calc("Lt")
        Calc("Vol")
    End Sub
    ''' <summary>
    ''' Entering the miscellaneous field suggests the tax on the current fuel cost; leaving it
    ''' recomputes the total.
    ''' </summary>
    Private Sub txt_PriceMisc_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PriceMisc.Enter
        Calc("Other")
    End Sub
    Private Sub txt_PriceMisc_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PriceMisc.Leave
        Calc("Sum")
    End Sub
    ''' <summary>
    ''' Only volume edits set Changed.
    ''' </summary>
    Private Sub txt_volume_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_volume.TextChanged
        Changed = True
    End Sub
    ''' <summary>
    ''' Derives one field from the others. "Lt" fills price per litre as cost divided by volume (60
    ''' / 40 = 1.5), "Vol" fills volume as cost divided by price (60 / 1.5 = 40), and "F_P" fills
    ''' cost as price times volume, each only when its own value is 0. Non-numeric text is reset to
    ''' 0 first.
    ''' </summary>
    Private Sub Calc(ByVal sName As String)
        ' Read-only records are never recomputed.
        If Toolbar1.bt_Save.Enabled = False Then Exit Sub

        Select Case sName
            Case "Lt"
                If IsNumeric(txt_lt.Text) = False Then
                    txt_lt.Text = 0
                    Lt = 0
                Else
                    If IsNumeric(txt_volume.Text) AndAlso CDbl(txt_volume.Text) > 0 AndAlso IsNumeric(txt_FuelPrice.Text) AndAlso CDbl(txt_FuelPrice.Text) > 0 AndAlso _
                        CDbl(txt_lt.Text) = 0 Then
                        Lt = (Convert.ToSingle(txt_FuelPrice.Text) / Convert.ToSingle(txt_volume.Text))
                        txt_lt.Text = Lt
                    End If
                    Lt = Convert.ToSingle(txt_lt.Text)
                End If
            Case "Vol"
                If IsNumeric(txt_volume.Text) = False Then
                    txt_volume.Text = 0
                    Vol = 0
                    If IsNumeric(txt_lt.Text) AndAlso CDbl(txt_lt.Text) > 0 AndAlso IsNumeric(txt_FuelPrice.Text) AndAlso CDbl(txt_FuelPrice.Text) > 0 Then
                        Vol = (Convert.ToSingle(txt_FuelPrice.Text) / Convert.ToSingle(txt_lt.Text))
                        txt_volume.Text = Vol
                        Vol = Convert.ToSingle(txt_volume.Text)
                    End If
                Else
                    If IsNumeric(txt_lt.Text) AndAlso CDbl(txt_lt.Text) > 0 AndAlso IsNumeric(txt_FuelPrice.Text) AndAlso CDbl(txt_FuelPrice.Text) > 0 AndAlso CDbl(txt_volume.Text) = 0 Then
                        Vol = (Convert.ToSingle(txt_FuelPrice.Text) / Convert.ToSingle(txt_lt.Text))
                        txt_volume.Text = Vol
                    End If
                    Vol = Convert.ToSingle(txt_volume.Text)
                End If
            Case "F_P"
                If IsNumeric(txt_FuelPrice.Text) = False Then
                    txt_FuelPrice.Text = 0
                    F_P = 0
                    If IsNumeric(txt_volume.Text) AndAlso CDbl(txt_volume.Text) > 0 AndAlso IsNumeric(txt_lt.Text) AndAlso CDbl(txt_lt.Text) > 0 Then
                        F_P = (Convert.ToSingle(txt_lt.Text) * Convert.ToSingle(txt_volume.Text))
                        txt_FuelPrice.Text = F_P
                        F_P = Convert.ToSingle(txt_FuelPrice.Text)

                    End If
                Else
                    If IsNumeric(txt_volume.Text) AndAlso CDbl(txt_volume.Text) > 0 AndAlso IsNumeric(txt_lt.Text) AndAlso CDbl(txt_lt.Text) > 0 AndAlso CDbl(txt_FuelPrice.Text) = 0 Then
                        F_P = (Convert.ToSingle(txt_lt.Text) * Convert.ToSingle(txt_volume.Text))
                        txt_FuelPrice.Text = F_P
                    End If
                    F_P = Convert.ToSingle(txt_FuelPrice.Text)
                End If
            Case "Other"
                If txt_FuelPrice.Text <> "" Then
                    ' For example, a cost of 60 with pFPA 21 gives 12.6. The result overwrites the
                    ' miscellaneous price on an unsaved new record, and otherwise only when that
                    ' field is empty or zero.
                    Other = Convert.ToSingle(txt_FuelPrice.Text) * Convert.ToSingle(pFPA / 100)
                    txt_FPA.Text = Math.Round(Other, 2)
                    If txt_ID.Text = "" And Proti = True Then
                        txt_PriceMisc.Text = Math.Round(Other, 2)
                    Else
                        If txt_PriceMisc.Text = "" Or txt_PriceMisc.Text = "0,00" Or txt_PriceMisc.Text = "0" Then
                            txt_PriceMisc.Text = Math.Round(Other, 2)
                        End If
                    End If

                End If
            Case "Sum"
                Calc("Lt")
                Calc("Vol")
                Calc("F_P")
                ' The three values are refreshed first, so the total uses the current cost. For
                ' example, 60 + 12.6 = 72.6. The text in txt_PriceMisc is converted implicitly.
                sSum = F_P + IIf(txt_PriceMisc.Text = "", 0, txt_PriceMisc.Text)
                txt_Sum.Text = sSum
        End Select


    End Sub
    Private Sub frm_EditFuel_Purchase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' v_ID and v_Descr must be set by the caller before the form loads.
        Me.PreloadData(v_ID, v_Descr)
    End Sub
    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Clears the amounts, but only in edit mode.
        If Toolbar1.bt_Save.Enabled = False Then Exit Sub
        txt_FuelPrice.Text = 0
        txt_lt.Text = 0
        txt_PriceMisc.Text = 0
        txt_Sum.Text = 0
        txt_volume.Text = 0
        txt_FPA.Text = 0
    End Sub
    Private Sub cmb_Vehicle_SelectionChanged() Handles cmb_Vehicle.SelectionChanged
        ' Only unsaved records take the vehicle's default fuel; when the vehicle has no default,
        ' the current fuel stays.
        If txt_ID.Text = "" Then
            Dim FT As New Fuel_Type
            FT = Default_Vehicle_Fuel(cmb_Vehicle.BoundID)
            If Not FT Is Nothing Then
                cmb_Fuel.BoundText = FT.Fuel_Type_Descr
                cmb_Fuel.BoundID = FT.Fuel_Type_ID
            End If
        End If
    End Sub
    Private Sub txt_PriceMisc_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_PriceMisc.ValueChanged
        ' Any change to the miscellaneous value recomputes the total.
        Calc("Sum")
    End Sub
    Private Sub dt_Date_BindableValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles dt_Date.BindableValueChanged

        ' A cleared date keeps the rate that was already chosen. Otherwise the rate follows the
        ' same cutoffs that InitData uses, and dates after the cutoffs fall back to FPA.
        If Not dt_Date.BindableValue Is DBNull.Value Then
            If dt_Date.BindableValue >= Convert.ToDateTime("15/03/2010") And dt_Date.BindableValue < Convert.ToDateTime("01/07/2010") Then
                Label7.Text = "Προτ. Φ.Π.Α. (21%)"
                pFPA = 21
            ElseIf dt_Date.BindableValue < Convert.ToDateTime("15/03/2010") Then
                Label7.Text = "Προτ. Φ.Π.Α. (19%)"
                pFPA = 19
            Else
                Label7.Text = "Προτ. Φ.Π.Α. (" & FPA & "%)"
                pFPA = FPA

            End If
        End If
    End Sub
End Class
