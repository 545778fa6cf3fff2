' Provides an edit form for a single department, paging through an ordered list of department IDs
' that the caller places in IDs. InitData loads or clears the record, snapshots it into OLD_o and
' refreshes the toolbar. SaveRecord and DeleteRecord write through DAL.Provide_Data and log each
' change with DAL.Globals.Trace, passing the snapshot and the new values. The Move methods change
' CurrentIndex, reload the record by ID and recompute which navigation buttons are enabled.
Imports Fleet_Manage.Objects

Public Class frm_EditDepartment
    Inherits Fleet_Manage.Client.frm_EditBase

    ''' <summary>
    ''' Department IDs to navigate, indexed by CurrentIndex; SaveRecord appends newly inserted IDs
    ''' to the end.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Zero-based position in IDs; NewRecord sets it to -1 while an unsaved record is shown.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set after any successful save or delete; public so the opener can tell whether its data
    ''' changed.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Snapshot of the loaded record, passed to Trace as the "before" values.
    ''' </summary>
    Private OLD_o As New Department

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Shows an existing record read-only when the ID matches exactly one department; with zero or
    ''' several matches it clears the fields and opens them for entry.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim newArr() As Department
        newArr = DAL.Load_Data.LoadAllDepartmentFromDb(CStr(pID), "", -1).ToArray
        If newArr.Length = 1 Then
            InitData(newArr(0))
            Changed = False
            EnableFields(False)
        Else
            Dim d As Department = Nothing
            InitData(d)
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Clearing the fields when o is Nothing also empties txt_ID, which SaveRecord reads as
    ''' "insert".
    ''' </summary>
    Public Sub InitData(ByVal o As Department)
        ' Read All the Actions/Roles/Screens the current user can perfom.
        Read_Actions()

        ' Show Record's Data...

        If Not o Is Nothing Then
            txt_ID.Text = o.Dep_ID
            txt_Descr.Text = o.Dep_Descr

            ' Copied field by field so later edits to o do not change the snapshot.
            OLD_o.Dep_ID = o.Dep_ID
            OLD_o.Dep_Descr = o.Dep_Descr

        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If

        EnableNavigation()
        ShowRec()
    End Sub

    ''' <summary>
    ''' An empty txt_ID means an insert and anything else an update. On any exception it shows the
    ''' message and returns False, so the caller leaves the form as it is.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Department

        Try


            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", _
                "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_Descr.Focus()
                Return False
            End If

            If txt_ID.Text = "" Then
                o.Dep_ID = txt_ID.Text
                o.Dep_Descr = txt_Descr.Text

                Dim newID As Integer
                newID = DAL.Provide_Data.AddSqlDepartment(o)
                txt_ID.Text = newID
                o.Dep_ID = txt_ID.Text
                DAL.Globals.Trace("Insert", OLD_o, o)

                ' The new ID goes at the end of IDs. Example: with 3 IDs, ReDim Preserve IDs(3)
                ' gives 4 slots, the ID lands at index 3 and CurrentIndex becomes 3.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = newID
                CurrentIndex = IDs.Length - 1
            Else
                o.Dep_ID = txt_ID.Text
                o.Dep_Descr = txt_Descr.Text
                ' txt_ID holds the key of the row being updated; EnableFields never unlocks it.
                DAL.Provide_Data.UpdateSqlDepartment(o)
                DAL.Globals.Trace("UpDate", OLD_o, o)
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
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave
                ' The F10 key also routes here, so the save state guards the keyboard path too.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                Dim res As Boolean
                res = SaveRecord()
                If res Then
                    ' Reloads the saved row from the database, which also locks the fields again
                    ' through InitData.
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagExit
                Me.Close()
            Case API.ButtonTag.tagBack
                Me.Close()
                ' The F8 keystroke goes to whatever has focus once this form has closed.
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select

    End Sub

    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim d As Department = Nothing
            InitData(d)
            Changed = False
            EnableFields(True)
            ' An index of -1 turns off First and Previous and leaves Next and Last on whenever IDs
            ' has entries, so MoveNext goes to index 0.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim result As DialogResult
        result = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", _
            MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

        If result <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        Dim o As Department

        Try
            DAL.Provide_Data.DeleteSqlDepartment(CLng(txt_ID.Text))

            o = New Department
            ' Only the ID is set on the record passed to Trace for a delete.
            o.Dep_ID = txt_ID.Text
            DAL.Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            ' IDs is not shortened, because the form closes straight after the delete.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Every Move method returns early when already at the target. Otherwise it runs
    ''' CheckForChanges, ignores its result, then reloads by ID. EnableNavigation turns the buttons
    ''' off when IDs is Nothing.
    ''' </summary>
    Public Sub MoveFirst()
        ' From -1 (a new record), this moves to index 0.
        If Not CurrentIndex = 0 Then
            CheckForChanges()
            If Not CurrentIndex = 0 Then
                CurrentIndex = 0
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()
        If Not CurrentIndex = IDs.Length - 1 Then
            CheckForChanges()
            If Not CurrentIndex = IDs.Length - 1 Then
                CurrentIndex = IDs.Length - 1
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveNext()
        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then
                CurrentIndex += 1
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

    Public Sub MovePrevious()
        If CurrentIndex > 0 Then
            CheckForChanges()
            If CurrentIndex > 0 Then
                CurrentIndex -= 1
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' Only the description becomes editable, and the Save button follows the same state.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_Descr.ReadOnly = Not bEnable
    End Sub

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

    Private Sub frm_EditDepartment_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then       'Close
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then       'Edit
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then       'New
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then      'Save
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then      'Help
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then       'Back
            ' tagSearch has no Case in ToolBar1_ButtonClick, so F8 does nothing there.
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub

    ''' <summary>
    ''' CurrentRecord receives the raw zero-based index, which is -1 for a new record.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If

        Toolbar1.CurrentRecord = CurrentIndex
    End Sub
End Class
