' Edits a single action type record, an ID plus a description, and lets the user step through a
' list of record IDs. InitData loads a record through Load_Data, fills the text boxes and keeps a
' copy of the loaded values in OLD_o, which later serves as the before image passed to
' Globals.Trace. SaveRecord inserts through Provide_Data when the ID box is blank and updates
' otherwise. Toolbar clicks and function keys both route through ToolBar1_ButtonClick. IDs and
' CurrentIndex are shared state that the caller sets before navigating, and EnableNavigation and
' ShowRec mirror them on the toolbar.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Imports System

Public Class frm_EditAction_Type

    Inherits frm_EditBase

#Region " Windows Form Designer generated code "
    ''' <summary>
    ''' Record IDs that the navigation buttons walk through; a successful insert appends to it, and
    ''' Nothing means no navigation and a record count of zero.
    ''' </summary>
    Public IDs As Int32()

    ''' <summary>
    ''' Zero-based position in IDs of the shown record; NewRecord sets it to -1, and from there both
    ''' MoveFirst and MoveNext land on index 0.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set after a successful save or delete and never cleared inside this form.
    ''' </summary>
    Public ChangesMade As Boolean = False
    Dim OLD_o As New Action_Type

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region
    ''' <summary>
    ''' Exactly one match is shown read-only; no match, or more than one, gives a blank editable
    ''' form.
    ''' </summary>
    Public Sub InitData(ByVal pID As Int32)
        Cursor = Cursors.WaitCursor

        Dim a() As Action_Type
        a = Load_Data.LoadAllAction_TypeFromDb(CStr(pID), "", -1).ToArray()
        If a.Length = 1 Then
            InitData(CType(a(0), Action_Type))
            Changed = False
            EnableFields(False)
        Else
            Dim o As Action_Type = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' A Nothing record clears both boxes but leaves OLD_o as it was; the toolbar state is
    ''' refreshed in either case.
    ''' </summary>
    Public Sub InitData(ByVal o As Action_Type)

        Read_Actions()

        If Not o Is Nothing Then
            txt_ID.Text = o.Action_Type_ID
            txt_Descr.Text = o.Action_Type_Descr

            OLD_o.Action_Type_ID = o.Action_Type_ID
            OLD_o.Action_Type_Descr = o.Action_Type_Descr

        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""

        End If

        EnableNavigation()
        ShowRec()
    End Sub
    ''' <summary>
    ''' An empty description is rejected before any database call; any exception is shown to the
    ''' user and turns into False, so the caller reloads nothing.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Action_Type
        Try
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_Descr.Focus()
                Return False
            End If
            ' A blank ID marks a record that has never been saved, so it is inserted and the ID
            ' the database returns is written back to the box.
            If txt_ID.Text = "" Then
                o.Action_Type_ID = txt_ID.Text
                o.Action_Type_Descr = txt_Descr.Text

                Dim _NewID As Int32 = Provide_Data.AddSqlAction_Type(o)
                txt_ID.Text = _NewID
                o.Action_Type_ID = txt_ID.Text
                Globals.Trace("Insert", OLD_o, o)
                ' VB upper bounds are inclusive, so ReDim Preserve IDs(IDs.Length) grows the array
                ' by one: three IDs become bounds 0 to 3, the new ID goes to index 3, and
                ' CurrentIndex 3 makes it the last record.
                If IDs Is Nothing Then ReDim IDs(0) Else ReDim Preserve IDs(IDs.Length)
                IDs(IDs.Length - 1) = _NewID
                CurrentIndex = IDs.Length - 1
            Else
                o.Action_Type_ID = txt_ID.Text
                o.Action_Type_Descr = txt_Descr.Text

                Provide_Data.UpdateSqlAction_Type(o)
                Globals.Trace("UpDate", OLD_o, o)

            End If
            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try


    End Function
    Private Sub ToolBar1_ButtonClick(ByVal sTag As ButtonTag) Handles Toolbar1.ButtonClick

        Select Case sTag
            Case ButtonTag.tagMoveNext
                MoveNext()
                ShowRec()

            Case ButtonTag.tagMovePrevious
                MovePrevious()
                ShowRec()

            Case ButtonTag.tagMoveFirst
                MoveFirst()
                ShowRec()

            Case ButtonTag.tagMoveLast
                MoveLast()
                ShowRec()

            Case ButtonTag.tagDelete
                DeleteRecord()

            Case ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled Then EnableFields(True)

            Case ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()

            Case ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                ' After an insert the ID box holds the new ID, so the reload finds the saved row
                ' and the form returns to read-only.
                If SaveRecord() Then InitData(CInt(txt_ID.Text))

            Case ButtonTag.tagClose
                Me.Close()

            Case ButtonTag.tagSearch
                Me.Close()
                ' The form closes first, so the F8 keystroke reaches whichever window receives
                ' focus next.
                SendKeys.Send("{F8}")

            Case ButtonTag.tagHelp
                ShowHelp("Gen_Form")
        End Select

    End Sub
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim o As Action_Type = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
            ' -1 means the form is not on any entry of IDs, which leaves only Next and Last
            ' enabled when IDs has entries.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub
    ''' <summary>
    ''' Needs a saved ID and a Yes answer; on success the form closes, so IDs is not shortened.
    ''' </summary>
    Private Sub DeleteRecord()

        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim answ As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", _
                    MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If answ <> DialogResult.Yes Then Exit Sub

        Try

            Provide_Data.DeleteSqlAction_Type(CLng(txt_ID.Text))
            Dim o As New Action_Type
            o.Action_Type_ID = txt_ID.Text
            Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            Me.Close()

        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each Move method acts only when the target index differs, calls CheckForChanges first, then
    ''' reloads the record stored at the new index.
    ''' </summary>
    Sub MoveFirst()
        If CurrentIndex <> 0 Then
            CheckForChanges()

            If CurrentIndex <> 0 Then
                CurrentIndex = 0
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()

        End If

    End Sub

    Sub MoveLast()
        If CurrentIndex <> IDs.Length - 1 Then
            CheckForChanges()

            If CurrentIndex <> IDs.Length - 1 Then
                CurrentIndex = IDs.Length - 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()

        End If

    End Sub

    Sub MoveNext()
        If CurrentIndex < (IDs.Length - 1) Then
            CheckForChanges()

            If CurrentIndex < IDs.Length - 1 Then
                CurrentIndex += 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub

    Sub MovePrevious()
        If CurrentIndex > 0 Then
            CheckForChanges()

            If CurrentIndex > 0 Then
                CurrentIndex -= 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub
    ''' <summary>
    ''' Only the description becomes editable; the ID box is filled only from the database.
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
            ' With three IDs and CurrentIndex 0, only Next and Last are enabled; at index 2, only
            ' First and Previous.
            Toolbar1.FirstEnabled = (CurrentIndex > 0)
            Toolbar1.LastEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.NextEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.PreviousEnabled = (CurrentIndex > 0)
        End If

    End Sub

    ''' <summary>
    ''' F10 and F1 are marked handled, so the key is not processed further; the other keys are not
    ''' marked.
    ''' </summary>
    Private Sub frm_EditAction_Type_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If

        If e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(ButtonTag.tagEdit)
            Exit Sub
        End If
        If e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(ButtonTag.tagNew)
            Exit Sub
        End If

        If e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(ButtonTag.tagSave)
            e.Handled = True
            Exit Sub
        End If

        If e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(ButtonTag.tagHelp)
            e.Handled = True
            Exit Sub
        End If
        If e.KeyCode = Keys.F8 Then
            ToolBar1_ButtonClick(ButtonTag.tagSearch)
            Exit Sub
        End If

    End Sub

    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        ' The index is passed unchanged, so it is zero-based and is -1 for an unsaved record.
        Toolbar1.CurrentRecord = CurrentIndex

    End Sub

End Class
