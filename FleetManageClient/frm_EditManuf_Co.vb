' Windows form that shows, creates, edits and deletes one manufacturer-company record (an ID and a
' description), and steps through a list of record IDs held in IDs. InitData loads a record by ID
' through DAL.Load_Data, or clears the fields for a new one. It keeps the loaded values in OLD_o
' and then refreshes the navigation buttons and the record counter. Toolbar clicks and function
' keys all go through ToolBar1_ButtonClick, which calls the move, new, save and delete routines.
' Saves and deletes go through DAL.Provide_Data, are logged with DAL.Globals.Trace using OLD_o as
' the before-image, and set ChangesMade.
Option Explicit On 
Imports System.Data.SqlClient

Public Class frm_EditManuf_Co
    ''' <summary>
    ''' Ordered record IDs that the Move methods walk through; Nothing disables all navigation, and
    ''' saving a new record appends its ID.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Zero-based position in IDs of the shown record; NewRecord sets it to -1.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set to True after any successful save or delete and never reset in this form.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Before-image for Trace. It is overwritten only when a non-Nothing record is loaded, so after
    ''' NewRecord it still holds the previously loaded record.
    ''' </summary>
    Private OLD_o As New Objects.Manuf_Co

    Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        ' If exactly one record comes back, it is shown read-only; with none or several, the
        ' fields are cleared and left editable as for a new record.
        Dim o() As Objects.Manuf_Co = DAL.Load_Data.LoadAllManuf_CoFromDb(pID, "", -1).ToArray
        If o.Length = 1 Then
            InitData(o(0))
            Changed = False
            Me.EnableFields(False)
        Else
            Dim Obj As Objects.Manuf_Co = Nothing
            InitData(Obj)
            Changed = False
            Me.EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Passing Nothing clears both text boxes and leaves OLD_o unchanged.
    ''' </summary>
    Public Sub InitData(ByVal o As Objects.Manuf_Co)
        Read_Actions()

        If Not o Is Nothing Then
            Me.txt_ID.Text = o.Manuf_Co_ID
            Me.txt_Descr.Text = o.Manuf_Co_Descr
            OLD_o.Manuf_Co_ID = o.Manuf_Co_ID
            OLD_o.Manuf_Co_Descr = o.Manuf_Co_Descr
        Else
            Me.txt_ID.Text = ""
            Me.txt_Descr.Text = ""
        End If

        Me.EnableNavigation()
        Me.ShowRec()
    End Sub

    ''' <summary>
    ''' Rejects an empty description. An empty ID text means the record is inserted; otherwise the
    ''' existing record is updated.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Manuf_Co
        Dim ID As Integer
        Try
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_Descr.Focus()
                Return False
            End If

            If Me.txt_ID.Text = "" Then
                o.Manuf_Co_ID = txt_ID.Text
                o.Manuf_Co_Descr = txt_Descr.Text

                ' The ID returned by the insert is written back to the form and the object before
                ' tracing, so the trace shows the new ID.
                ID = DAL.Provide_Data.AddSqlManuf_Co(o)
                Me.txt_ID.Text = ID
                o.Manuf_Co_ID = txt_ID.Text
                'Trace
                DAL.Globals.Trace("Insert", OLD_o, o)

                ' Grows IDs by one slot and puts the new ID last. With 3 entries, ReDim Preserve
                ' IDs(3) gives 4 slots, the ID goes into index 3 and CurrentIndex becomes 3, so
                ' Next and Last end up disabled.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = ID

                CurrentIndex = IDs.Length - 1
            Else
                o.Manuf_Co_ID = txt_ID.Text
                o.Manuf_Co_Descr = txt_Descr.Text

                DAL.Provide_Data.UpdateSqlManuf_Co(o)
                'Trace
                DAL.Globals.Trace("UpDate", OLD_o, o)
            End If
            ' Reached only when the insert or update did not throw.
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
                Me.ShowRec()

            Case API.ButtonTag.tagPrevious
                MovePrevious()
                Me.ShowRec()

            Case API.ButtonTag.tagFirst
                MoveFirst()
                Me.ShowRec()

            Case API.ButtonTag.tagLast
                MoveLast()
                Me.ShowRec()

            Case API.ButtonTag.tagDelete
                DeleteRecord()

            Case API.ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If

            Case API.ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()

            Case API.ButtonTag.tagSave
                ' Keeps F10 from saving while the fields are read-only.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                Dim bSaved As Boolean = SaveRecord()
                If bSaved Then
                    ' Reloads the saved record from the database, which resets Changed and returns
                    ' the fields to read-only.
                    InitData(txt_ID.Text)
                End If

            Case API.ButtonTag.tagExit
                Me.Close()

            Case API.ButtonTag.tagCloseandSearch
                Me.Close()
                ' Sent after Close, so the F8 key press goes to whichever window is then active.
                System.Windows.Forms.SendKeys.Send("{F8}")

            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")


        End Select

    End Sub

    Private Sub NewRecord()

        'If the user clicks New Record button
        If Toolbar1.bt_New.Enabled Then
            'Create a new empty record
            Dim Obj As Objects.Manuf_Co = Nothing
            InitData(Obj)
            'No changes have been made yet
            Changed = False
            'The user can enters info and then save by clicking the Save Changes button
            Me.EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            Me.ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        Dim nResponse As DialogResult
        Dim o As Objects.Manuf_Co
        ' A record with no ID has never been saved, so there is nothing to delete.
        If Me.txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        nResponse = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If nResponse <> DialogResult.Yes Then
            Exit Sub
        End If

        Try
            DAL.Provide_Data.DeleteSqlManuf_Co(txt_ID.Text)
            o = New Objects.Manuf_Co
            o.Manuf_Co_ID = txt_ID.Text
            DAL.Globals.Trace("Delete", OLD_o, o)

            ChangesMade = True
            ' The form closes after a delete instead of moving on, and the deleted ID stays in
            ' IDs.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    Public Sub MoveFirst()
        ' Each Move method checks its bound, calls CheckForChanges (ignoring its result), checks
        ' again, then loads IDs(CurrentIndex). For example, MoveNext with 4 IDs and CurrentIndex 2
        ' loads index 3.
        If Not CurrentIndex = 0 Then
            CheckForChanges()
            If Not CurrentIndex = 0 Then CurrentIndex = 0
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()
        If Not CurrentIndex = IDs.Length - 1 Then
            CheckForChanges()
            If Not CurrentIndex = IDs.Length - 1 Then CurrentIndex = IDs.Length - 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub
    Public Sub MoveNext()
        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then CurrentIndex += 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MovePrevious()
        If CurrentIndex > 0 Then
            CheckForChanges()
            If CurrentIndex > 0 Then CurrentIndex -= 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' Only the description and the Save button toggle, and the ID box is never made editable.
    ''' </summary>
    Public Overloads Overrides Sub EnableFields(ByVal bEnable As Boolean)
        'We disable all controls according to the parameter bEnabled
        Toolbar1.SaveEnabled = bEnable

        txt_Descr.ReadOnly = Not bEnable
    End Sub

    ''' <summary>
    ''' For a new record (CurrentIndex -1) with 4 IDs, First and Previous are disabled while Next
    ''' and Last stay enabled.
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
    ''' Function keys are mapped onto the same toolbar tags, so keyboard and toolbar share one code
    ''' path.
    ''' </summary>
    Private Sub frm_EditManuf_Co_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()

        ElseIf e.KeyCode = System.Windows.Forms.Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)

        ElseIf e.KeyCode = System.Windows.Forms.Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)

        ElseIf e.KeyCode = System.Windows.Forms.Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            ' Only F10 and F1 are marked handled.
            e.Handled = True

        ElseIf e.KeyCode = System.Windows.Forms.Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True

        ElseIf e.KeyCode = System.Windows.Forms.Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub

    ''' <summary>
    ''' Sends the zero-based index straight to the toolbar, so a new record shows as -1.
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
