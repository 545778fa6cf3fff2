Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

''' <summary>
''' Edits one driver. The caller sets IDs and CurrentIndex to browse a list, calls InitData with a
''' Driver_ID (-1 for a new driver) and reads ChangesMade after ShowDialog.
''' </summary>
Public Class frm_EditDriver
    Inherits frm_EditBase

    ''' <summary>
    ''' Driver ids the form can browse. Nothing turns navigation off and shows a total of zero. An
    ''' insert appends the new id.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Index into IDs of the driver shown; it is -1 while a new, unsaved driver is on screen.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set after any successful insert, update or delete.
    ''' </summary>
    Public ChangesMade As Boolean = False

    ''' <summary>
    ''' The driver as loaded, or an empty Driver on a blank form. SaveRecord compares licence
    ''' numbers against it and passes it to Globals.Trace as the state before a change.
    ''' </summary>
    Private OLD_o As New Objects.Driver

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The two lookup combos are set up once here, before any InitData assigns their BoundID
        ' and BoundText.
        cmb_EmplStat.Init("Empl_Status", False, "", "", "")
        cmb_LCateg.Init("Dr_LicenceCateg", False, "", "", "")
    End Sub

    ''' <summary>
    ''' Fetches by id through the DAL filter with every other filter empty. Only a single match
    ''' shows the driver, locked until Edit; zero or several matches open a blank form ready for
    ''' entry.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim TmpO() As Objects.Driver = _
            Load_Data.LoadAllDriverFromDb(pID.ToString, "", "", "", "", "", "", "", -1).ToArray
        ' Exactly one match shows the record read-only; otherwise a blank form opens for entry.
        If TmpO.Length = 1 Then
            InitData(TmpO(0))
            Changed = False
            EnableFields(False)
        Else
            ' The cast makes the call resolve to the object overload rather than the Integer one.
            InitData(CType(Nothing, Objects.Driver))
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub InitData(ByVal o As Objects.Driver)
        ' Refreshes New, Edit and Delete from the user's actions on every load.
        Read_Actions()

        If Not o Is Nothing Then
            With o
                txt_ID.Text = .Driver_ID
                txt_LName.Text = .Dr_LName
                txt_FName.Text = .Dr_FName
                txt_FatherName.Text = .Dr_FatherName
                txt_LicenceNo.Text = .Dr_LicenceNo
                SetDate(dt_IssDate, .Dr_Lic_IssDate)
                SetDate(dt_ExpDate, .Dr_Lic_ExpDate)
                ' Text and id are both set from the record. The stored description shows without a
                ' lookup, and BoundID is what FillObject writes back.
                cmb_LCateg.BoundText = .Dr_LCateg_Descr
                cmb_LCateg.BoundID = .Dr_LCateg_ID
                cmb_EmplStat.BoundText = .Empl_Status_Descr
                cmb_EmplStat.BoundID = .Empl_Status_ID
                ' The address control carries the five address parts, and FillObject reads them
                ' back from the same properties.
                cmb_Addr.AddrRoad = .Dr_Addr_Road
                cmb_Addr.AddrNo = .Dr_Addr_No
                cmb_Addr.AddrCity = .Dr_Addr_City
                cmb_Addr.AddrZip = .Dr_Addr_TK
                cmb_Addr.AddrNomos = .Dr_Addr_Nomos
                txt_Tel.Text = .Dr_Tel
                txt_TelMobile.Text = .Dr_TelMobile
            End With
            OLD_o = o
        Else
            txt_ID.Text = ""
            txt_LName.Text = ""
            txt_FName.Text = ""
            txt_FatherName.Text = ""
            txt_LicenceNo.Text = ""
            ' A blank form leaves both licence dates unchecked, which GetDate turns into Nothing
            ' on save.
            SetDate(dt_IssDate, Nothing)
            SetDate(dt_ExpDate, Nothing)
            cmb_LCateg.BoundText = ""
            cmb_LCateg.BoundID = Nothing
            cmb_EmplStat.BoundText = ""
            cmb_EmplStat.BoundID = Nothing
            cmb_Addr.AddrRoad = ""
            cmb_Addr.AddrNo = ""
            cmb_Addr.AddrCity = ""
            cmb_Addr.AddrZip = ""
            cmb_Addr.AddrNomos = ""
            txt_Tel.Text = ""
            txt_TelMobile.Text = ""
            OLD_o = New Objects.Driver
        End If

        EnableNavigation()
        ShowRec()
    End Sub

    ' An unchecked picker stands for an empty date.
    Private Sub SetDate(ByVal dt As DateTimePicker, ByVal value As Object)
        ' Treats both Nothing and DBNull as empty, so a missing date shows unchecked with today as
        ' filler rather than reaching CDate.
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
        ' Returns Object so one function covers both a Date and Nothing.
        If dt.Checked Then Return dt.Value.Date
        Return Nothing
    End Function

    ''' <summary>
    ''' Copies every editable field into o but leaves Driver_ID to SaveRecord, which sets it once it
    ''' knows whether this is an insert or an update.
    ''' </summary>
    Private Sub FillObject(ByVal o As Objects.Driver)
        o.Dr_LName = txt_LName.Text
        o.Dr_FName = txt_FName.Text
        o.Dr_FatherName = txt_FatherName.Text
        o.Dr_LicenceNo = txt_LicenceNo.Text
        o.Dr_Lic_IssDate = GetDate(dt_IssDate)
        o.Dr_Lic_ExpDate = GetDate(dt_ExpDate)
        ' BoundID may be Nothing when no entry is chosen; SaveRecord requires neither combo.
        o.Dr_LCateg_ID = cmb_LCateg.BoundID
        o.Empl_Status_ID = cmb_EmplStat.BoundID
        o.Dr_Addr_Road = cmb_Addr.AddrRoad
        o.Dr_Addr_No = cmb_Addr.AddrNo
        o.Dr_Addr_City = cmb_Addr.AddrCity
        o.Dr_Addr_TK = cmb_Addr.AddrZip
        o.Dr_Addr_Nomos = cmb_Addr.AddrNomos
        o.Dr_Tel = txt_Tel.Text
        o.Dr_TelMobile = txt_TelMobile.Text
    End Sub

    ''' <summary>
    ''' Runs its checks in order: last name, date order, licence number, then the demo limit for
    ''' inserts. Each failure warns, focuses the field and returns False; an exception from the DAL
    ''' is shown and also gives False.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Driver
        Dim lID As Long
        Try
            If txt_LName.Text.Trim = "" Then
                MessageBox.Show("Το πεδίο 'Επώνυμο' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_LName.Focus()
                Return False
            End If
            ' Checked only when both dates are set. Equal dates pass, while an expiry one day
            ' before the issue date is refused.
            If dt_IssDate.Checked AndAlso dt_ExpDate.Checked AndAlso dt_ExpDate.Value.Date < dt_IssDate.Value.Date Then
                MessageBox.Show("Η 'Ημ/νία Λήξης' δεν γίνεται να είναι μικρότερη της 'Ημ/νίας Έκδοσης'.", "Προσοχή...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                dt_ExpDate.Focus()
                Return False
            End If
            ' A licence number may belong to one driver only.
            If txt_LicenceNo.Text <> "" AndAlso txt_LicenceNo.Text <> "" & OLD_o.Dr_LicenceNo Then
                ' The expression "" & OLD_o.Dr_LicenceNo turns a missing number into "" before the
                ' comparison. A stored driver keeps its own number without a lookup; on a new
                ' driver OLD_o is empty, so every non-empty number is looked up.
                If Globals.LicenceNo_Exists(txt_LicenceNo.Text) Then
                    MessageBox.Show("Ο 'Αρ. Διπλώματος' υπάρχει ήδη σε άλλον οδηγό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txt_LicenceNo.Focus()
                    Return False
                End If
            End If

            FillObject(o)
            ' An empty txt_ID means the driver was never stored, so it is inserted.
            If txt_ID.Text = "" Then
                ' Demo mode holds at most 10 drivers, whichever way the new record was opened.
                If Globals.Mode_Demo And Globals.Demo_Count("Driver") > 9 Then
                    ' A count of 10 refuses the insert and a count of 9 lets it through, which
                    ' gives the limit of ten.
                    MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 10 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    Return False
                End If
                ' The DAL returns the new Driver_ID. It fills txt_ID, so a second Save updates,
                ' and it is appended to IDs.
                lID = Provide_Data.AddSqlDriver(o)
                txt_ID.Text = CStr(lID)
                o.Driver_ID = lID
                ' Logs the insert with the empty OLD_o as the before-state and the new driver, id
                ' included, as the after-state.
                Globals.Trace("Insert", OLD_o, o)
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ' Grows IDs by one slot: length 4 becomes 5, and the new id lands at index 4.
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = CInt(lID)
                CurrentIndex = IDs.Length - 1
            Else
                ' An update keys on the id shown, and Trace gets the driver as loaded next to the
                ' edited one.
                o.Driver_ID = txt_ID.Text
                Provide_Data.UpdateSqlDriver(o)
                Globals.Trace("UpDate", OLD_o, o)
            End If

            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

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
                ' Leaving the current driver goes through the save prompt; Cancel or a failed save
                ' keeps it on screen.
                If CheckForChanges() = False Then Exit Sub
                NewRecord()
            Case API.ButtonTag.tagSave
                ' Save does nothing while the fields are locked. After a successful save, the
                ' reload by id locks them again.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagClose
                Me.Close()
            Case API.ButtonTag.tagSearch
                CheckForChanges()
                ' The form closes first, so F8 reaches the window that gets focus next.
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select
    End Sub

    ''' <summary>
    ''' Runs only while New is enabled. CurrentIndex -1 keeps First and Previous off, and Next leads
    ''' to index 0 when IDs has entries.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            InitData(CType(Nothing, Objects.Driver))
            Changed = False
            EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        ' A driver that was never stored has nothing to delete.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If
        If MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then Exit Sub
        Try
            Provide_Data.DeleteSqlDriver(CLng(txt_ID.Text))
            ' The trace's after-state holds only the id, marking which driver was removed.
            Dim o As New Objects.Driver
            o.Driver_ID = txt_ID.Text
            Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each move checks its bound and passes the save prompt, and only then changes CurrentIndex
    ''' and reloads; a refused prompt leaves the index as it was.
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
        ' Relies on IDs being set; EnableNavigation turns Last off when it is Nothing.
        If CurrentIndex <> IDs.Length - 1 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex = IDs.Length - 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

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
    ''' txt_ID is not switched here; its value comes from the loaded record or the insert.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_LName.ReadOnly = Not bEnable
        txt_FName.ReadOnly = Not bEnable
        txt_FatherName.ReadOnly = Not bEnable
        txt_LicenceNo.ReadOnly = Not bEnable
        dt_IssDate.Enabled = bEnable
        dt_ExpDate.Enabled = bEnable
        cmb_LCateg.ReadOnly = Not bEnable
        cmb_EmplStat.ReadOnly = Not bEnable
        cmb_Addr.ReadOnly = Not bEnable
        txt_Tel.ReadOnly = Not bEnable
        txt_TelMobile.ReadOnly = Not bEnable
    End Sub

    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
        Else
            ' Example: with five ids at index 4, First and Previous are on and Next and Last are
            ' off.
            Toolbar1.FirstEnabled = CurrentIndex > 0
            Toolbar1.LastEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.NextEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.PreviousEnabled = CurrentIndex > 0
        End If
    End Sub

    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        ' The raw index goes to the toolbar, including -1 for a new driver.
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

    Private Sub frm_EditDriver_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Esc closes at once, without the save prompt. F10 and F1 are marked handled so they go no
        ' further.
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
