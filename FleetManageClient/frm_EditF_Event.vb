Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

''' <summary>
''' Edits one event (incident) of a vehicle movement. The caller sets IDs and CurrentIndex to browse
''' the movement's events, calls InitData with an Event_ID (0 for a new event) and the movement's
''' Action_ID, and reads ChangesMade after ShowDialog.
''' </summary>
Public Class frm_EditF_Event
    Inherits frm_EditBase

    ''' <summary>
    ''' Ids of the movement's events in browse order; Nothing turns navigation off and shows a total
    ''' of zero.
    ''' </summary>
    Public IDs() As Integer
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set after any successful insert, update or delete.
    ''' </summary>
    Public ChangesMade As Boolean = False

    ' The movement the events belong to.
    Private sAction_ID As String = ""
    ''' <summary>
    ''' The event as loaded, or an empty F_Event on a blank form; each InitData call replaces it.
    ''' </summary>
    Private OLD_o As New F_Event

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' The event-type lookup is set up once, before any InitData assigns it.
        cmb_Event_Type.Init("Event_Type", False, "", "", "")
    End Sub

    ''' <summary>
    ''' Stores the movement id first, so every save and reload that follows uses it. An id of 0 or
    ''' below skips the query and leaves TmpO Nothing, which opens a blank form; a single match is
    ''' shown locked.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer, ByVal pAction_ID As String)
        Me.Cursor = Cursors.WaitCursor
        sAction_ID = pAction_ID
        Dim TmpO() As F_Event = Nothing
        If pID > 0 Then TmpO = Load_Data.LoadAllEventFromDb(pID.ToString, "", -1).ToArray
        ' Exactly one match shows the record read-only; otherwise a blank form opens for entry.
        If TmpO IsNot Nothing AndAlso TmpO.Length = 1 Then
            InitData(TmpO(0))
            Changed = False
            EnableFields(False)
        Else
            InitData(CType(Nothing, F_Event))
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub InitData(ByVal o As F_Event)
        Read_Actions()

        If Not o Is Nothing Then
            txt_ID.Text = o.Event_ID
            cmb_Event_Type.BoundText = o.Event_Type_Descr
            cmb_Event_Type.BoundID = o.Event_Type_ID
            ' Date and time are held in separate pickers, each unchecked when its value is
            ' missing.
            SetDate(dt_Date, o.Event_Date)
            SetDate(dt_Time, o.Event_Time)
            txt_Text.Text = o.Event_Text
            OLD_o = o
        Else
            txt_ID.Text = ""
            cmb_Event_Type.BoundText = ""
            cmb_Event_Type.BoundID = Nothing
            ' A blank form starts with today's date checked and the time unchecked, since SetDate
            ' unchecks only Nothing or DBNull.
            SetDate(dt_Date, Now.Date)
            SetDate(dt_Time, Nothing)
            txt_Text.Text = ""
            OLD_o = New F_Event
        End If

        EnableNavigation()
        ShowRec()
    End Sub

    ' An unchecked picker stands for an empty date or time.
    Private Sub SetDate(ByVal dt As DateTimePicker, ByVal value As Object)
        ' The filler is Now with its time, so an unchecked time picker shows the current time.
        If value Is Nothing OrElse value Is DBNull.Value Then
            dt.Value = Now
            dt.Checked = False
        Else
            dt.Value = CDate(value)
            dt.Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Only the event type is required. The event is tied to the movement given to InitData, then
    ''' inserted or updated depending on whether txt_ID is empty; False comes back after a warning
    ''' or a caught exception.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New F_Event
        Dim lID As Long
        Try
            If cmb_Event_Type.BoundID Is Nothing Then
                MessageBox.Show("Το πεδίο 'Τύπος Συμβάντος' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                cmb_Event_Type.Focus()
                Return False
            End If

            o.Event_Type_ID = cmb_Event_Type.BoundID
            o.Action_ID = sAction_ID
            ' The date keeps only its date part, while the time picker's full value, date part
            ' included, is stored as the time.
            If dt_Date.Checked Then o.Event_Date = dt_Date.Value.Date Else o.Event_Date = Nothing
            If dt_Time.Checked Then o.Event_Time = dt_Time.Value Else o.Event_Time = Nothing
            o.Event_Text = txt_Text.Text
            If txt_ID.Text = "" Then
                ' The DAL returns the new Event_ID. It goes into txt_ID, so a second Save updates,
                ' and is appended to IDs.
                lID = Provide_Data.AddSqlEvent(o)
                txt_ID.Text = CStr(lID)
                o.Event_ID = lID
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ' Grows IDs by one slot for the new id: length 2 becomes 3, and the new id
                    ' goes to index 2.
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = CInt(lID)
                CurrentIndex = IDs.Length - 1
            Else
                ' An update keys on the id on screen.
                o.Event_ID = txt_ID.Text
                Provide_Data.UpdateSqlEvent(o)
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
                ' The save prompt runs before the blank form replaces the current event.
                If CheckForChanges() = False Then Exit Sub
                NewRecord()
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    ' Reloads by id under the same movement; a single match locks the fields
                    ' again.
                    InitData(CInt(txt_ID.Text), sAction_ID)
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
    ''' CurrentIndex -1 marks an unsaved event: First and Previous go off, and Next leads to index 0
    ''' when IDs has entries.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            InitData(CType(Nothing, F_Event))
            Changed = False
            EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        ' An event that was never stored cannot be deleted.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If
        If MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then Exit Sub
        Try
            Provide_Data.DeleteSqlEvent(CLng(txt_ID.Text))
            ' Set before closing so the caller can refresh the movement's events.
            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Every move passes sAction_ID on, so browsing stays within the same movement. CheckForChanges
    ''' runs before the index changes, and a refused prompt leaves it unchanged.
    ''' </summary>
    Public Sub MoveFirst()
        If CurrentIndex <> 0 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex = 0
            InitData(IDs(CurrentIndex), sAction_ID)
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()
        ' Needs IDs to be set; EnableNavigation turns Last off when it is Nothing.
        If CurrentIndex <> IDs.Length - 1 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex = IDs.Length - 1
            InitData(IDs(CurrentIndex), sAction_ID)
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveNext()
        If CurrentIndex < IDs.Length - 1 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex += 1
            InitData(IDs(CurrentIndex), sAction_ID)
            EnableNavigation()
        End If
    End Sub

    Public Sub MovePrevious()
        If CurrentIndex > 0 Then
            If CheckForChanges() = False Then Exit Sub
            CurrentIndex -= 1
            InitData(IDs(CurrentIndex), sAction_ID)
            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' The id box is not switched here; its value comes from the loaded event or the insert.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        cmb_Event_Type.ReadOnly = Not bEnable
        dt_Date.Enabled = bEnable
        dt_Time.Enabled = bEnable
        txt_Text.ReadOnly = Not bEnable
    End Sub

    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
        Else
            ' Example: with two ids at index 0, Next and Last are on and First and Previous are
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
        ' The index is passed as is, including -1 while a new event is on screen.
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

    Private Sub frm_EditF_Event_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Esc closes without the save prompt; F10 and F1 are marked handled.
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
