' Shows one employee record at a time in an edit form, lets the user browse through a list of
' employee IDs, and creates, updates or deletes records through the DAL. Each load goes through
' InitData, which fills the controls and copies the loaded values into OLD_o so that Trace can log
' the before and after values on update and delete. Navigation uses IDs and CurrentIndex, and then
' calls EnableNavigation and ShowRec so the toolbar matches the position. SaveRecord decides
' between insert and update by whether txt_ID is empty.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

Public Class frm_EditEmployee
    Inherits frm_EditBase

    ''' <summary>
    ''' Ordered employee IDs to browse. It may be Nothing. SaveRecord appends each newly inserted ID
    ''' to it.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Zero-based position in IDs. NewRecord sets it to -1 to mean an unsaved record that is not in
    ''' the list.
    ''' </summary>
    Public CurrentIndex As Integer
    ''' <summary>
    ''' Reset to False after every load and after starting a new record.
    ''' </summary>
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set to True after a successful save or delete and never reset in this form, so it stays True
    ''' once any change has been stored.
    ''' </summary>
    Public ChangesMade As Boolean = False

    Private OLD_o As New Objects.Employee

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Looks up a single employee by ID, passing the ID as text and empty or -1 values for the
    ''' other filters. Exactly one match is shown read-only. Any other count clears the form and
    ''' leaves it editable, as for a new record.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Dim TmpO() As Objects.Employee
        Me.Cursor = Cursors.WaitCursor
        TmpO = DAL.Load_Data.LoadAllEmployeeFromDb(pID.ToString, "", "", "", "", "", -1).ToArray
        If TmpO.Length = 1 Then
            InitData(TmpO(0))
            Changed = False
            EnableFields(False)
        Else
            Dim N As Objects.Employee = Nothing
            InitData(N)
            Changed = False
            EnableFields(True)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Public Sub InitData(ByVal o As Employee)
        ' Runs before the fields are filled, on every load.
        Read_Actions()

        If Not o Is Nothing Then
            With o
                txt_ID.Text = .Empl_ID
                txt_Name.Text = .Empl_FName
                txt_LName.Text = .Empl_LName
                txt_FatherName.Text = .Empl_FatherName
                txt_Expertise.Text = .Empl_Expertise
                cmb_EmplStat.BoundText = .Empl_Status_Descr
                cmb_EmplStat.BoundID = .Empl_Status_ID
                cmb_Addr.AddrRoad = .Empl_Addr_Road
                cmb_Addr.AddrNo = .Empl_Addr_No
                cmb_Addr.AddrCity = .Empl_Addr_City
                ' The country is set to a fixed value only when a road is present. Otherwise it is
                ' cleared, because the employee object carries no country of its own.
                If .Empl_Addr_Road <> "" Then
                    cmb_Addr.AddrCountry = "ΕΛΛΑΔΑ"

                Else
                    cmb_Addr.AddrCountry = ""

                End If
                cmb_Addr.AddrNomos = .Empl_Addr_Nomos
                cmb_Addr.AddrZip = .Empl_Addr_TK
                txt_Tel.Text = .Empl_Tel
                txt_TelMobile.Text = .Empl_TelMobile

                ' Snapshot of the stored values, used as the "before" side of the Trace calls in
                ' SaveRecord and DeleteRecord. It is only refreshed when a real employee is
                ' loaded.
                OLD_o.Empl_FName = .Empl_FName
                OLD_o.Empl_LName = .Empl_LName
                OLD_o.Empl_FatherName = .Empl_FatherName
                OLD_o.Empl_Status_ID = .Empl_Status_ID

                OLD_o.Empl_Addr_Road = .Empl_Addr_Road
                OLD_o.Empl_Addr_No = .Empl_Addr_No
                OLD_o.Empl_Addr_City = .Empl_Addr_City
                OLD_o.Empl_Addr_TK = .Empl_Addr_TK
                OLD_o.Empl_Addr_Nomos = .Empl_Addr_Nomos

                OLD_o.Empl_Tel = .Empl_Tel
                OLD_o.Empl_TelMobile = .Empl_TelMobile
                OLD_o.Empl_Expertise = .Empl_Expertise

            End With
        Else
            txt_ID.Text = ""
            txt_Name.Text = ""
            txt_LName.Text = ""
            txt_FatherName.Text = ""
            txt_Expertise.Text = ""
            cmb_EmplStat.BoundID = Nothing
            cmb_EmplStat.BoundText = Nothing

            cmb_Addr.AddrRoad = ""
            cmb_Addr.AddrNo = ""
            cmb_Addr.AddrCity = ""
            cmb_Addr.AddrCountry = ""
            cmb_Addr.AddrNomos = ""
            cmb_Addr.AddrZip = ""

            txt_Tel.Text = ""
            txt_TelMobile.Text = ""

        End If

        ' EnableNavigation and ShowRec run here so the toolbar reflects CurrentIndex after every
        ' load, including a cleared one.
        EnableNavigation()
        ShowRec()
    End Sub

    Public Overrides Function SaveRecord() As Boolean
        Dim pID As Integer
        Dim o As New Objects.Employee

        Try
            ' Last name is the only required field. The save stops and focus moves to that box.
            If txt_LName.Text = "" Then
                MessageBox.Show("Το πεδίο 'Επίθετο' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_LName.Focus()
                Return False
            End If

            ' An empty ID means the record has never been stored, so it is inserted. Otherwise the
            ' existing row is updated.
            If txt_ID.Text = "" Then
                With o
                    .Empl_ID = txt_ID.Text
                    .Empl_FName = txt_Name.Text
                    .Empl_LName = txt_LName.Text
                    .Empl_FatherName = txt_FatherName.Text
                    .Empl_Status_ID = cmb_EmplStat.BoundID

                    .Empl_Addr_Road = cmb_Addr.AddrRoad
                    .Empl_Addr_No = cmb_Addr.AddrNo
                    .Empl_Addr_City = cmb_Addr.AddrCity
                    .Empl_Addr_Nomos = cmb_Addr.AddrNomos
                    .Empl_Addr_TK = cmb_Addr.AddrZip

                    .Empl_Tel = txt_Tel.Text
                    .Empl_TelMobile = txt_TelMobile.Text
                    .Empl_Expertise = txt_Expertise.Text

                    ' The insert returns the new key. That key is written back into txt_ID so a
                    ' later save of the same form becomes an update.
                    pID = DAL.Provide_Data.AddSqlEmployee(o)
                    txt_ID.Text = pID
                    .Empl_ID = txt_ID.Text
                    DAL.Globals.Trace("Insert", OLD_o, o)
                    ' Grows IDs by one and puts the new ID last. For example, a length of 3 gives
                    ' ReDim Preserve IDs(3), so the length becomes 4 and the new ID lands at index
                    ' 3, which becomes CurrentIndex.
                    If IDs Is Nothing Then
                        ReDim IDs(0)
                    Else
                        ReDim Preserve IDs(IDs.Length)
                    End If

                    IDs(IDs.Length - 1) = pID
                    CurrentIndex = IDs.Length - 1
                End With
            Else
                With o
                    .Empl_ID = txt_ID.Text
                    .Empl_FName = txt_Name.Text
                    .Empl_LName = txt_LName.Text
                    .Empl_FatherName = txt_FatherName.Text
                    .Empl_Status_ID = cmb_EmplStat.BoundID
                    ' Only the update path sends the status description along with the status ID.
                    .Empl_Status_Descr = cmb_EmplStat.BoundText

                    .Empl_Addr_Road = cmb_Addr.AddrRoad
                    .Empl_Addr_No = cmb_Addr.AddrNo
                    .Empl_Addr_City = cmb_Addr.AddrCity
                    .Empl_Addr_Nomos = cmb_Addr.AddrNomos
                    .Empl_Addr_TK = cmb_Addr.AddrZip

                    .Empl_Tel = txt_Tel.Text
                    .Empl_TelMobile = txt_TelMobile.Text
                    .Empl_Expertise = txt_Expertise.Text
                    DAL.Provide_Data.UpdateSqlEmployee(o)
                    DAL.Globals.Trace("UpDate", OLD_o, o)
                End With
            End If
            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbNewLine & vbNewLine & ex.Message)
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
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)

                End If
            Case API.ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave
                ' The save runs only when Save is enabled, that is, when the fields are editable.
                ' After a successful save the record is reloaded by ID, which puts the form back
                ' into read-only mode.
                If Toolbar1.SaveEnabled AndAlso SaveRecord() Then
                    InitData(CInt(txt_ID.Text))

                End If
            Case API.ButtonTag.tagExit
                Me.Close()
            Case API.ButtonTag.tagSearch
                ' The form closes first and then sends F8, so the key goes to whichever window
                ' takes focus next.
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
        End Select
    End Sub



    Private Sub NewRecord()
        Dim N As Objects.Employee = Nothing
        If Toolbar1.bt_New.Enabled Then
            ' `And` does not short-circuit in VB, so Demo_Count is called even outside demo mode.
            ' In demo mode, a count of 10 or more blocks new records.
            If DAL.Globals.Mode_Demo And DAL.Globals.Demo_Count("Employee") > 9 Then
                MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 10 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                Exit Sub
            End If
            InitData(N)

            Changed = False
            EnableFields(True)

            ' -1 marks a record outside IDs. EnableNavigation then disables First and Previous,
            ' and it enables Next and Last only when IDs has at least one entry.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()

        End If

    End Sub

    Private Sub DeleteRecord()
        ' An unsaved record has no row to delete.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim dr As DialogResult

        dr = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If dr <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        Try
            ' After a successful delete, Trace receives an employee carrying only the ID as its
            ' "after" value, and the form closes instead of moving to another record.
            DAL.Provide_Data.DeleteSqlEmployee(CLng(txt_ID.Text))
            Dim n As New Objects.Employee
            n.Empl_ID = txt_ID.Text
            DAL.Globals.Trace("Delete", OLD_o, n)
            ChangesMade = True

            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbNewLine & vbNewLine & ex.Message)
            Exit Sub
        End Try

    End Sub

    Public Sub MoveFirst()

        ' The result of CheckForChanges is ignored here. The index is tested again afterwards
        ' because that check may have changed CurrentIndex, for example through a save that
        ' appended an ID. The same pattern is used in the other Move methods.
        If CurrentIndex <> 0 Then
            CheckForChanges()

            If CurrentIndex <> 0 Then
                CurrentIndex = 0
            End If

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()

        If CurrentIndex <> IDs.Length - 1 Then
            CheckForChanges()

            If CurrentIndex <> IDs.Length - 1 Then
                CurrentIndex = IDs.Length - 1
            End If

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveNext()

        ' From -1 (a new record), this moves to index 0.
        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then
                CurrentIndex = CurrentIndex + 1
            End If

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MovePrevious()
        If CurrentIndex > 0 Then
            CheckForChanges()
            If CurrentIndex > 0 Then
                CurrentIndex = CurrentIndex - 1
            End If

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' The Save button follows the editable state, so Save is only available while the fields can
    ''' be edited.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)

        Toolbar1.SaveEnabled = bEnable
        txt_Name.ReadOnly = Not bEnable
        txt_LName.ReadOnly = Not bEnable
        txt_Tel.ReadOnly = Not bEnable
        txt_FatherName.ReadOnly = Not bEnable
        txt_TelMobile.ReadOnly = Not bEnable
        txt_Expertise.ReadOnly = Not bEnable
        cmb_Addr.ReadOnly = Not bEnable
        cmb_EmplStat.ReadOnly = Not bEnable

    End Sub
    ''' <summary>
    ''' Each button is enabled only if moving in that direction would change CurrentIndex. With no
    ''' list, all four are disabled.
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
    ''' Keyboard shortcuts that go through the same handler as the toolbar buttons. Only F10 and F1
    ''' mark the key as handled.
    ''' </summary>
    Private Sub frm_EditEmployee_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub

    ''' <summary>
    ''' Sends the raw zero-based CurrentIndex to the toolbar, so a new record reports -1.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If

        Toolbar1.CurrentRecord = CurrentIndex

    End Sub

    Private Sub frm_EditEmployee_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreloadData()
    End Sub

    ''' <summary>
    ''' Fills the status combo from the "Empl_Status" source when the form loads.
    ''' </summary>
    Private Sub PreloadData()
        cmb_EmplStat.Init("Empl_Status", False, "", "", "")
    End Sub

End Class
