' Shows one insurance record for viewing or editing and lets the user step through a list of
' record IDs. InitData(Integer) loads a record through the data layer, and InitData(Insurance)
' fills the controls and copies the loaded values into OLD_o. OLD_o is later passed as the old
' value to DAL.Globals.Trace when a record is saved or deleted. Toolbar clicks and function keys
' all go through ToolBar1_ButtonClick, and each move calls CheckForChanges and reloads only when
' it returns True. IDs and CurrentIndex hold the navigation state that the Move methods,
' EnableNavigation and ShowRec share.
Imports Janus.Windows.CalendarCombo

Public Class frm_EditInsurance

    Inherits frm_EditBase

    ''' <summary>
    ''' Record IDs that the navigation buttons walk through. Nothing disables all navigation, and
    ''' saving a new record appends its ID.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Position in IDs; NewRecord sets it to -1 while an unsaved record is shown.
    ''' </summary>
    Public CurrentIndex As Integer
    ''' <summary>
    ''' Reset to False after every load by InitData or NewRecord.
    ''' </summary>
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set True after any successful save or delete and never reset within this form.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Vehicle used to prefill a new record, applied only when the ID is above zero and the
    ''' description is not empty.
    ''' </summary>
    Public v_ID As Integer = 0
    Public v_Descr As String = ""
    ''' <summary>
    ''' Snapshot of the last loaded record. Insurance_ID is not copied, and the new-record path
    ''' leaves the snapshot unchanged.
    ''' </summary>
    Dim OLD_o As New Objects.Insurance()

    ''' <summary>
    ''' Exactly one match fills the form read-only. Zero or several matches clear the form and open
    ''' it for editing as a new record.
    ''' </summary>
    Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim oCnt As Objects.Insurance() = DAL.Load_Data.LoadAllInsuranceFromDb(pID, "", "", "", "", "", "", -1).ToArray
        If oCnt.Length = 1 Then
                InitData(oCnt(0))
                Changed = False
                EnableFields(False)
        Else
            InitData(CType(Nothing, Objects.Insurance))
            Changed = False
        EnableFields(True)
        End If

        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Initializes both combos and stores the vehicle prefill; the Load handler calls it.
    ''' </summary>
    Sub PreloadData(ByVal p_ID As Integer, ByVal pDescr As String)
        cmb_Insur_Co.Init("Insur_Co", False, "", "", "")
        cmb_Vehicle.Init("Vehicle", True)
        v_ID = p_ID
        v_Descr = pDescr
    End Sub
    ''' <summary>
    ''' A Nothing argument clears every field, giving a blank new record.
    ''' </summary>
    Sub InitData(ByVal o As Objects.Insurance)
        Read_Actions()
        If Not o Is Nothing Then
            txt_ID.Text = o.Insurance_ID
            txt_Type.Text = o.Ins_Type
            txt_Price.Text = o.Ins_Price
            txt_ContractNo.Text = o.Ins_ContractNo
            txt_BonusMal.Text = o.Ins_BonusMalus
            cmb_Insur_Co.BoundText = o.Insur_Co_Descr

            cmb_Insur_Co.BoundID = o.Insur_Co_ID
            ' The vehicle combo shows the plate and description joined by " - ".
            cmb_Vehicle.BoundText = o.Vehicle_PlateNo & " - " & o.Vehicle_Descr
            cmb_Vehicle.BoundID = o.Vehicle_ID
            dt_FromDate.BindableValue = o.Ins_FromDate
            dt_ToDate.BindableValue = o.Ins_ToDate

            ' These values are kept so the trace can compare them with the saved object.
            OLD_o.Insur_Co_ID = o.Insur_Co_ID
            OLD_o.Vehicle_ID = o.Vehicle_ID
            OLD_o.Ins_ContractNo = o.Ins_ContractNo
            OLD_o.Ins_FromDate = o.Ins_FromDate
            OLD_o.Ins_ToDate = o.Ins_ToDate
            OLD_o.Ins_Type = o.Ins_Type
            OLD_o.Ins_Price = o.Ins_Price
            OLD_o.Ins_BonusMalus = o.Ins_BonusMalus


        Else ' auti einai kai i periptosi neou
            txt_ID.Text = ""
            txt_ContractNo.Text = ""
            txt_Price.Text = ""
            txt_Type.Text = ""
            txt_BonusMal.Text = ""
            ' Both the bound value and the displayed text are cleared so the date pickers look
            ' empty.
            dt_FromDate.BindableValue = Nothing
            dt_FromDate.Text = ""
            dt_ToDate.BindableValue = Nothing
            dt_ToDate.Text = ""
            ' Prefills the vehicle from PreloadData; otherwise the combo is left without a
            ' selection.
            If v_ID > 0 AndAlso v_Descr <> "" Then
                cmb_Vehicle.BoundText = v_Descr
                cmb_Vehicle.BoundID = v_ID
            Else
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
            End If
            cmb_Insur_Co.BoundText = ""
            cmb_Insur_Co.BoundID = Nothing

        End If
        ' Toolbar navigation state and the record counter are refreshed after every load.
        EnableNavigation()
        ShowRec()
    End Sub

    ''' <summary>
    ''' Checks the four required fields in order, focuses the first empty one and returns False. An
    ''' empty txt_ID means insert, otherwise update. Any exception is shown to the user and gives
    ''' False.
    ''' </summary>
    Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Insurance()

        Try
            If cmb_Insur_Co.BoundID Is Nothing Then
                MessageBox.Show("Το πεδίο 'Ασφαλιστική Εταιρεία' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmb_Insur_Co.Focus()
                Return False
            End If
            If cmb_Vehicle.BoundID Is Nothing Then
                MessageBox.Show("Το πεδίο 'Όχημα' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmb_Vehicle.Focus()
                Return False
            End If
            ' A date counts as empty when its bound value is either Nothing or DBNull.
            If dt_FromDate.BindableValue Is Nothing Or dt_FromDate.BindableValue Is System.DBNull.Value Then
                MessageBox.Show("Το πεδίο 'Ισχύς Συμβολαίου  Από' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dt_FromDate.Focus()
                Return False
            End If
            If dt_ToDate.BindableValue Is Nothing Or dt_ToDate.BindableValue Is System.DBNull.Value Then
                MessageBox.Show("Το πεδίο 'Ισχύς Συμβολαίου  Έως' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dt_ToDate.Focus()
                Return False
            End If

            ' An empty ID box marks a record that has never been saved.
            If txt_ID.Text = "" Then
                o.Insurance_ID = txt_ID.Text
                o.Insur_Co_ID = cmb_Insur_Co.BoundID
                o.Vehicle_ID = cmb_Vehicle.BoundID
                o.Ins_Type = txt_Type.Text
                ' DBNull from the picker is stored as Nothing on the object.
                o.Ins_ToDate = IIf(dt_ToDate.BindableValue Is DBNull.Value, Nothing, dt_ToDate.BindableValue)
                o.Ins_FromDate = IIf(dt_FromDate.BindableValue Is DBNull.Value, Nothing, dt_FromDate.BindableValue)
                o.Ins_Price = txt_Price.Text
                o.Ins_ContractNo = txt_ContractNo.Text
                o.Ins_BonusMalus = txt_BonusMal.Text


                ' The new ID is written back to txt_ID so a later save becomes an update and the
                ' tagSave handler can reload it.
                Dim iNewID As Integer = DAL.Provide_Data.AddSqlInsurance(o)
                txt_ID.Text = iNewID
                o.Insurance_ID = txt_ID.Text

                DAL.Globals.Trace("Insert", OLD_o, o)

                ' Appends the new ID and moves to it. For example, with three IDs, ReDim Preserve
                ' IDs(3) makes four slots, the ID goes into index 3 and CurrentIndex becomes 3.
                ' With IDs Nothing, a one-slot array is created.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = iNewID
                CurrentIndex = IDs.Length - 1
            Else
                o.Insurance_ID = txt_ID.Text
                o.Insur_Co_ID = cmb_Insur_Co.BoundID
                o.Vehicle_ID = cmb_Vehicle.BoundID
                o.Ins_Type = txt_Type.Text
                o.Ins_ToDate = IIf(dt_ToDate.BindableValue Is DBNull.Value, Nothing, dt_ToDate.BindableValue)
                o.Ins_FromDate = IIf(dt_FromDate.BindableValue Is DBNull.Value, Nothing, dt_FromDate.BindableValue)
                o.Ins_Price = txt_Price.Text
                o.Ins_ContractNo = txt_ContractNo.Text
                o.Ins_BonusMalus = txt_BonusMal.Text


                DAL.Provide_Data.UpdateSqlInsurance(o)
                DAL.Globals.Trace("UpDate", OLD_o, o)
            End If
            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Routes each toolbar tag. Navigation tags move and then refresh the counter.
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
                ' Editing is unlocked only while the Edit button itself is enabled.
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If

            Case API.ButtonTag.tagNew
                If CheckForChanges() Then
                    NewRecord()
                End If

            Case API.ButtonTag.tagSave
                ' On success the record is reloaded by the ID now in txt_ID, which returns the
                ' form to read-only.
                Dim bResult As Boolean = SaveRecord()
                If bResult Then
                    InitData(CInt(txt_ID.Text))
                End If


            Case API.ButtonTag.tagClose
                Me.Close()
            ' Closes the form first, then sends an F8 keystroke to whichever window receives it.
            Case API.ButtonTag.tagSearch
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp

        End Select
    End Sub

    ''' <summary>
    ''' Does nothing unless the New button is enabled. CurrentIndex -1 leaves First and Previous
    ''' disabled, while Next still leads to index 0 when IDs has entries.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim o As Objects.Insurance = Nothing

            InitData(o)
            Changed = False
            EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    ''' <summary>
    ''' A saved record must be showing and the user must confirm. The delete is traced with OLD_o
    ''' and an object holding only the ID, and then the form closes.
    ''' </summary>
    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If
        Dim dlgRes As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If dlgRes <> DialogResult.Yes Then Exit Sub

        Try
            DAL.Provide_Data.DeleteSqlInsurance(txt_ID.Text)
            Dim o As New Objects.Insurance()
            o.Insurance_ID = txt_ID.Text

            DAL.Globals.Trace("Delete", OLD_o, o)

            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The outer check skips CheckForChanges when the form is already on the first record.
    ''' </summary>
    Sub MoveFirst()
        If (CurrentIndex <> 0) Then
            If CheckForChanges() Then
                If CurrentIndex <> 0 Then
                    CurrentIndex = 0
                End If
                InitData(IDs(CurrentIndex))
                EnableNavigation()
            End If
        End If
    End Sub
    Sub MoveLast()

        ' IDs must be set here, because its Length is read before any check.
        If (CurrentIndex <> IDs.Length - 1) Then
            If CheckForChanges() Then
                If CurrentIndex <> IDs.Length - 1 Then
                    CurrentIndex = IDs.Length - 1
                End If
                InitData(IDs(CurrentIndex))
                EnableNavigation()
            End If
        End If

    End Sub
    Sub MoveNext()

        ' From the new-record index -1 with three IDs, this moves to index 0 and loads IDs(0).
        If (CurrentIndex < IDs.Length - 1) Then
            If CheckForChanges() Then
                If CurrentIndex < IDs.Length - 1 Then
                    CurrentIndex += 1
                End If
                InitData(IDs(CurrentIndex))
                EnableNavigation()
            End If
        End If

    End Sub
    Sub MovePrevious()

        ' Stops at index 0, so index -1 from NewRecord never moves back.
        If (CurrentIndex > 0) Then
            If CheckForChanges() Then
                If CurrentIndex > 0 Then
                    CurrentIndex -= 1
                End If
                InitData(IDs(CurrentIndex))
                EnableNavigation()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Save availability follows edit mode. Price is disabled rather than made read-only, unlike
    ''' the other text boxes.
    ''' </summary>
    Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_BonusMal.ReadOnly = Not bEnable
        txt_ContractNo.ReadOnly = Not bEnable
        txt_Price.Enabled = bEnable
        txt_Type.ReadOnly = Not bEnable

        cmb_Insur_Co.ReadOnly = Not bEnable
        cmb_Vehicle.ReadOnly = Not bEnable
        dt_FromDate.Enabled = bEnable
        dt_ToDate.Enabled = bEnable

    End Sub

    ''' <summary>
    ''' First and Previous share one condition, and Last and Next share the other. At index -1 with
    ''' three IDs, First and Previous are off and Last and Next are on.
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

    ''' <summary>
    ''' F10 saves only while Save is enabled, and only F10 and F1 are marked handled.
    ''' </summary>
    Private Sub frm_EditInsurance_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            If Toolbar1.SaveEnabled Then
                ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            End If
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub

    ''' <summary>
    ''' Passes the count and CurrentIndex as is, so an unsaved record reports -1.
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
    ''' Uses v_ID and v_Descr as assigned by the caller before the form is shown.
    ''' </summary>
    Private Sub frm_EditInsurance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreloadData(v_ID, v_Descr)
    End Sub

End Class
