' Edits one record of a lookup table that has only an ID and a description, and lets the user step
' through a list of record keys kept in IDs. InitData by key fetches the row and fills the text
' boxes, then keeps a copy of the loaded values for the audit trace. It then refreshes the
' navigation buttons and the record counter. Toolbar clicks and function keys both go through
' ToolBar1_ButtonClick, which dispatches to the move, new, save and delete routines. The Move
' methods index IDs directly, so IDs must be filled before any navigation. ChangesMade is set
' after any save or delete.
Partial Public Class frm_EditTorlafen_Doy

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' IDs holds the keys the form can navigate, and CurrentIndex points into it. NewRecord sets
    ''' CurrentIndex to -1 while an unsaved record is shown.
    ''' </summary>
    Public IDs() As Integer
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Snapshot of the last loaded values, passed as the "before" side of every Trace call. Loading
    ''' Nothing leaves it unchanged, so after New it still holds the previous record's values.
    ''' </summary>
    Private OLD_o As New Fleet_Manage.Objects.TORLAFEN_DOY


    ''' <summary>
    ''' Loads by key, passing the key as the first filter, an empty second filter and -1. Exactly
    ''' one match is shown read-only. Any other count clears the fields and leaves them editable.
    ''' </summary>
    Public Overloads Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor

        'Load the specified record from the database
        Dim o() As Fleet_Manage.Objects.TORLAFEN_DOY = _
            Fleet_Manage.DAL.Load_Data.LoadAllTORLAFEN_DOYFromDb(CStr(pID), "", -1).ToArray


        If o.Length = 1 Then
            InitData(o(0))
            Changed = False
            EnableFields(False)
        Else
            ' Something went wrong. Probably called by the search form. Be safe.
            Dim oEmpty As Fleet_Manage.Objects.TORLAFEN_DOY = Nothing
            InitData(oEmpty)
            Changed = False
            EnableFields(True)
        End If

        Me.Cursor = Cursors.Default
    End Sub

    Public Overloads Sub InitData(ByVal o As Fleet_Manage.Objects.TORLAFEN_DOY)

        ' Read_Actions runs before the fields are filled on every load, including an empty load.
        Read_Actions()
        If Not (o Is Nothing) Then
            txt_ID.Text = o.DOY_ID
            txt_Descr.Text = o.DOY_Descr

            'Save the old contents in case of changes
            OLD_o.DOY_ID = o.DOY_ID
            OLD_o.DOY_Descr = o.DOY_Descr

        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If

        ' Navigation is refreshed before the counter so both reflect the same CurrentIndex.
        EnableNavigation()
        ShowRec()
    End Sub

    Public Overrides Function SaveRecord() As Boolean

        Dim o As New Fleet_Manage.Objects.TORLAFEN_DOY
        Try
            ' The description is the only required field, so a blank one stops the save with focus
            ' on that box.
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", _
                    "Σφάλμα Αποθήκευσης...", _
                    MessageBoxButtons.OK, _
                    MessageBoxIcon.Warning)
                txt_Descr.Focus()
                Return (False)
            End If

            ' An empty ID box means the record was never saved, so the record is inserted;
            ' otherwise it is updated by the shown ID.
            If txt_ID.Text = "" Then
                'Insert here
                o.DOY_ID = txt_ID.Text
                o.DOY_Descr = txt_Descr.Text
                ' The add call's result is taken as the new key and written back to the ID box, so
                ' the save handler can reload the record by it.
                Dim ID As Integer = CInt(Fleet_Manage.DAL.Provide_Data.AddSqlTORLAFEN_DOY(o))
                txt_ID.Text = CStr(ID)
                Fleet_Manage.DAL.Globals.Trace("Insert", OLD_o, o)
                ' The new key is appended so navigation includes it. For example, three IDs grow
                ' to four, the key lands at index 3, and CurrentIndex becomes 3.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = ID
                CurrentIndex = IDs.Length - 1
            Else
                'Update here
                o.DOY_ID = txt_ID.Text
                o.DOY_Descr = txt_Descr.Text
                Fleet_Manage.DAL.Provide_Data.UpdateSqlTORLAFEN_DOY(o)
                Fleet_Manage.DAL.Globals.Trace("UpDate", OLD_o, o)
            End If

            'Return value to indicate successfull save
            ChangesMade = True
            Return (True)
        Catch ex As Exception
            ' Any data-layer exception is reported and returns False, so the save handler skips
            ' the reload.
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbNewLine + vbNewLine + ex.Message)
            Return (False)
        End Try
    End Function

    Private Sub ToolBar1_ButtonClick(ByVal sTag As Fleet_Manage.Client.API.ButtonTag) Handles Toolbar1.ButtonClick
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
                ' Edit unlocks fields only while the toolbar's edit button is enabled.
                If Toolbar1.bt_Edit.Enabled = True Then _
                    EnableFields(True)
            Case API.ButtonTag.tagNew
                ' New proceeds only when CheckForChanges returns True.
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    ' After a successful save the record is reloaded by its key. This restores
                    ' read-only mode and refreshes OLD_o for the next trace.
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagClose
                Close()
            Case API.ButtonTag.tagSearch
                ' Search closes this form, then sends an F8 keystroke to whichever window receives
                ' it.
                Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                Fleet_Manage.Client.API.ShowHelp("Gen_Form")
        End Select
    End Sub

    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled = True Then
            Dim o As Fleet_Manage.Objects.TORLAFEN_DOY = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
            ' With CurrentIndex at -1, First and Previous turn off, while Next and Last stay on
            ' whenever IDs is not Nothing.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        ' An unsaved record has no key to delete.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εφαρμογή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim res As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", _
            "Επιβεβαίωση", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button1)
        If res <> DialogResult.Yes Then Exit Sub
        Try
            ' Deletes by the key converted to Long, traces an object holding only that ID, then
            ' closes the form. On failure the form stays open.
            Fleet_Manage.DAL.Provide_Data.DeleteSqlTORLAFEN_DOY(CLng(txt_ID.Text))
            Dim o As New Fleet_Manage.Objects.TORLAFEN_DOY
            o.DOY_ID = txt_ID.Text

            'Trace
            Fleet_Manage.DAL.Globals.Trace("Delete", OLD_o, o)

            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" + vbNewLine + vbNewLine + ex.Message)
        End Try
    End Sub

    Public Overloads Sub MoveFirst()

        ' Each Move method calls CheckForChanges before changing the index and tests the index
        ' again afterwards. It then loads by key and refreshes navigation. For example, MoveNext
        ' with five IDs at index 2 loads IDs(3).
        If CurrentIndex <> 0 Then
            CheckForChanges()
            If CurrentIndex <> 0 Then _
                CurrentIndex = 0

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub

    Public Overloads Sub MoveLast()

        ' Reads IDs.Length directly, so IDs must not be Nothing here.
        If CurrentIndex <> IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex <> IDs.Length - 1 Then _
                CurrentIndex = IDs.Length - 1

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub

    Public Overloads Sub MoveNext()

        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then _
                CurrentIndex += 1

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub

    Public Overloads Sub MovePrevious()

        If CurrentIndex > 0 Then
            CheckForChanges()
            If CurrentIndex > 0 Then _
                CurrentIndex -= 1

            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub

    ''' <summary>
    ''' Only the description becomes editable, and the save button follows the same flag.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_Descr.ReadOnly = Not bEnable

    End Sub

    ''' <summary>
    ''' Next and Last share one condition, and First and Previous share the other. For example,
    ''' index 0 of three IDs enables only Next and Last.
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

    Private Sub frm_EditTORLAFEN_DOY_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form without calling CheckForChanges. F10 and F1 are marked handled.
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

    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        ' The counter receives the zero-based index as it stands, so it gets -1 while a new record
        ' is shown.
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

End Class
