Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

''' <summary>
''' Edits one KTEO (roadworthiness test) record of a vehicle. The caller sets IDs and CurrentIndex
''' to browse a list, may call PreloadData with the vehicle a new record gets, calls InitData with a
''' Kteo_ID (-1 for a new record) and reads ChangesMade after ShowDialog.
''' </summary>
Public Class frm_EditKteo
    Inherits frm_EditBase

    Public IDs() As Integer
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set after any successful insert, update or delete.
    ''' </summary>
    Public ChangesMade As Boolean = False
    Public v_ID As Integer = 0
    Public v_Descr As String = ""

    Private OLD_o As New Objects.Kteo

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' The vehicle (id and "plate - description") a new record starts with; (0, "") for none.
    ''' Call it before InitData.
    ''' </summary>
    Public Sub PreloadData(ByVal p_ID As Integer, ByVal pDescr As String)
        v_ID = p_ID
        v_Descr = pDescr
    End Sub

    ''' <summary>
    ''' Looks the record up by passing the id as the only non-empty filter to LoadAllKteoFromDb.
    ''' Zero matches, or more than one, open a blank editable form, which is how -1 leads to a new
    ''' record.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim TmpO() As Objects.Kteo = _
            Load_Data.LoadAllKteoFromDb(pID.ToString, "", "", "", "", "", "", "", "", -1).ToArray
        ' Exactly one match shows the record read-only; otherwise a blank form opens for entry.
        If TmpO.Length = 1 Then
            InitData(TmpO(0))
            Changed = False
            EnableFields(False)
        Else
            ' The cast sends the call to the Kteo overload, so its blank-form branch runs instead
            ' of another database lookup.
            InitData(CType(Nothing, Objects.Kteo))
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the controls from o, or clears them for a new record, then refreshes the toolbar from
    ''' IDs and CurrentIndex. It leaves Changed and field enabling alone, so every caller sets both
    ''' right after this call.
    ''' </summary>
    Public Sub InitData(ByVal o As Objects.Kteo)
        Read_Actions()

        If Not o Is Nothing Then
            txt_ID.Text = o.Kteo_ID
            ' Plate and description are joined with " - ", the same text format PreloadData
            ' expects for v_Descr.
            cmb_Vehicle.BoundText = o.Vehicle_PlateNo & " - " & o.Vehicle_Descr
            cmb_Vehicle.BoundID = o.Kteo_Vehicle_ID
            SetDate(dt_CDate, o.Kteo_CheckDate)
            SetDate(dt_EDate, o.Kteo_ExpireDate)
            SetDate(dt_ADate, o.Kteo_AppointmentDate)
            txt_Comment.Text = o.Kteo_Comment
            OLD_o = o
        Else
            txt_ID.Text = ""
            ' The vehicle from PreloadData is used only when both the id and the text are given.
            If v_ID > 0 AndAlso v_Descr <> "" Then
                cmb_Vehicle.BoundText = v_Descr
                cmb_Vehicle.BoundID = v_ID
            Else
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
            End If
            SetDate(dt_CDate, Nothing)
            SetDate(dt_EDate, Nothing)
            SetDate(dt_ADate, Nothing)
            txt_Comment.Text = ""
            OLD_o = New Objects.Kteo
        End If

        EnableNavigation()
        ShowRec()
    End Sub

    ' An unchecked picker stands for an empty date.
    Private Sub SetDate(ByVal dt As DateTimePicker, ByVal value As Object)
        If value Is Nothing OrElse value Is DBNull.Value Then
            dt.Value = Now.Date
            dt.Checked = False
        Else
            dt.Value = CDate(value)
            dt.Checked = True
        End If
    End Sub

    ' The date alone (midnight), which the DAL writes as text with its own time part.
    Private Function GetDate(ByVal dt As DateTimePicker) As Object
        ' A picker value of 14:30 on some day becomes 00:00 of that day.
        If dt.Checked Then Return dt.Value.Date
        Return Nothing
    End Function

    ''' <summary>
    ''' Returns False, leaving the form as it is, when validation fails or the DAL throws. Otherwise
    ''' it inserts when txt_ID is empty and updates that id when it is not.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Kteo
        Dim lID As Long
        Try
            If cmb_Vehicle.BoundID Is Nothing Then
                MessageBox.Show("Το πεδίο 'Όχημα' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cmb_Vehicle.Focus()
                Return False
            End If
            ' The order check runs only when both dates are checked. Check 10 March with expiry 9
            ' March is rejected, and equal dates pass.
            If dt_CDate.Checked AndAlso dt_EDate.Checked AndAlso dt_EDate.Value.Date < dt_CDate.Value.Date Then
                MessageBox.Show("H 'Ημ/νία Επόμενου Ελέγχου' δεν γίνεται να είναι μικρότερη της 'Ημ/νίας Ελέγχου'", "Προσοχή...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dt_EDate.Focus()
                Return False
            End If

            o.Kteo_Vehicle_ID = cmb_Vehicle.BoundID
            o.Kteo_CheckDate = GetDate(dt_CDate)
            o.Kteo_ExpireDate = GetDate(dt_EDate)
            o.Kteo_AppointmentDate = GetDate(dt_ADate)
            o.Kteo_Comment = txt_Comment.Text
            ' A new id is shown in txt_ID and appended to IDs so the browse list includes it. With
            ' three IDs, ReDim Preserve grows the array to four, the new id lands at index 3 and
            ' CurrentIndex becomes 3. With no list, ReDim IDs(0) makes a one-element array.
            If txt_ID.Text = "" Then
                lID = Provide_Data.AddSqlKteo(o)
                txt_ID.Text = CStr(lID)
                o.Kteo_ID = lID
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = CInt(lID)
                CurrentIndex = IDs.Length - 1
            Else
                o.Kteo_ID = txt_ID.Text
                Provide_Data.UpdateSqlKteo(o)
            End If

            ' Reached only when Add or Update returned without throwing.
            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Also reached from the form's KeyDown handler with the matching tag. Each move is followed by
    ''' ShowRec so the record counter matches CurrentIndex.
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
                If Toolbar1.bt_Edit.Enabled Then EnableFields(True)
            Case API.ButtonTag.tagNew
                ' When CheckForChanges returns False the current record stays on screen.
                If CheckForChanges() = False Then Exit Sub
                NewRecord()
            Case API.ButtonTag.tagSave
                ' SaveEnabled follows EnableFields, so save is ignored while the fields are
                ' read-only.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    ' Reloading by id shows the saved row read-only, with values as the DAL
                    ' returns them.
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagClose
                Me.Close()
            Case API.ButtonTag.tagSearch
                ' Its result is not checked; the form closes either way.
                CheckForChanges()
                ' The form closes first, so F8 reaches the window that gets focus next.
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select
    End Sub

    ''' <summary>
    ''' CurrentIndex -1 places the blank record outside IDs. With three IDs, Next and Last stay
    ''' enabled, and MoveNext then loads index 0.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            InitData(CType(Nothing, Objects.Kteo))
            Changed = False
            EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    ''' <summary>
    ''' Only a saved record can be deleted. After a confirmed delete the form closes instead of
    ''' moving to another record, and a failed delete leaves it open.
    ''' </summary>
    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If
        If MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then Exit Sub
        Try
            Provide_Data.DeleteSqlKteo(CLng(txt_ID.Text))
            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every Move method follows the same order: stop if CheckForChanges refuses, set the index,
    ''' load that id, refresh the buttons. From -1, MoveFirst loads index 0.
    ''' </summary>
    Public Sub MoveFirst()
        If CurrentIndex <> 0 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex = 0
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()
        ' Needs IDs to be set. EnableNavigation keeps this button disabled while IDs is Nothing.
        If CurrentIndex <> IDs.Length - 1 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex = IDs.Length - 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' With three IDs and CurrentIndex 2 the guard fails, so nothing is reloaded.
    ''' </summary>
    Public Sub MoveNext()
        If CurrentIndex < IDs.Length - 1 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex += 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MovePrevious()
        If CurrentIndex > 0 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex -= 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' One flag switches between read-only viewing and editing. The vehicle combo and comment are
    ''' set ReadOnly, while the date pickers are disabled.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        cmb_Vehicle.ReadOnly = Not bEnable
        dt_CDate.Enabled = bEnable
        dt_EDate.Enabled = bEnable
        dt_ADate.Enabled = bEnable
        txt_Comment.ReadOnly = Not bEnable
    End Sub

    ''' <summary>
    ''' With IDs length 3 and CurrentIndex 0, First and Previous are off and Next and Last are on.
    ''' At index 2 it is the reverse.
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

    ''' <summary>
    ''' CurrentRecord receives the zero-based index as it stands, -1 for an unsaved new record.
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
    ''' Function keys map to toolbar tags: F2 edit, F3 new, F10 save, F1 help, F8 search. Escape
    ''' closes the form. e.Handled is set only for F10 and F1.
    ''' </summary>
    Private Sub frm_EditKteo_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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

End Class
