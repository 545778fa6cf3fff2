''' <summary>
''' Edits one vehicle-type record (an ID and a description) and steps through a list of record IDs
''' that the caller puts in IDs, with CurrentIndex marking the record on screen. InitData(Integer)
''' loads a record by ID from the data layer and passes it to InitData(object), which fills the text
''' boxes, keeps a copy in OLD_o for the audit trace, and refreshes the navigation buttons and
''' record counter. Toolbar buttons and function keys all go through ToolBar1_ButtonClick. Saving
''' inserts when the ID box is empty and updates otherwise, then reloads the record read-only by its
''' ID. ChangesMade is set after each successful save or delete so the caller can tell that data
''' changed.
''' </summary>
Public Class frm_EditVehicle_Type
    ''' <summary>
    ''' Zero-based list of record IDs for navigation; Nothing means no list, and navigation stays
    ''' disabled.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Index into IDs of the record on screen; NewRecord sets it to -1 while an unsaved record is
    ''' edited.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False           'Indicates record modifications
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Values as loaded, passed as the "before" side of each Trace call; it is only overwritten
    ''' when a record is loaded.
    ''' </summary>
    Dim OLD_o As New Fleet_Manage.Objects.Vehicle_Type

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()


    End Sub

#Region "Init Data & Fields"
    Public Overloads Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        ' Filters on pID alone; the empty string and -1 are passed as the other filter values.
        Dim aO() As Fleet_Manage.Objects.Vehicle_Type = Fleet_Manage.DAL.Load_Data.LoadAllVehicle_TypeFromDb(pID, "", -1).ToArray()
        ' Exactly one match shows that record read-only; zero or several matches clear the fields
        ' and open them for entry.
        If aO.Length = 1 Then
            Me.InitData(aO(0))
            Changed = False
            Me.EnableFields(False)
        Else
            Me.InitData(CType(Nothing, Fleet_Manage.Objects.Vehicle_Type))
            Changed = False
            Me.EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Overloads Sub InitData(ByVal o As Fleet_Manage.Objects.Vehicle_Type)
        Read_Actions()
        If Not o Is Nothing Then
            txt_ID.Text = o.Vehicle_Type_ID
            txt_Descr.Text = o.Vehicle_Type_Descr
            OLD_o.Vehicle_Type_ID = o.Vehicle_Type_ID
            OLD_o.Vehicle_Type_Descr = o.Vehicle_Type_Descr

        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If
        ' Navigation and the counter are refreshed on every load, so they follow CurrentIndex as
        ' it stands when this is called.
        Me.EnableNavigation()
        Me.ShowRec()
    End Sub

    Public Overrides Function SaveRecord() As Boolean
        Dim O_NEW As New Fleet_Manage.Objects.Vehicle_Type
        Dim lNewID As Integer

        Try
            ' An empty description blocks both insert and update, and focus goes to the box to be
            ' filled.
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_Descr.Focus()
                Return False
            End If
            ' An empty ID box means the record was never saved, so it is inserted and the ID from
            ' AddSqlVehicle_Type is written back into the box.
            If txt_ID.Text = "" Then
                O_NEW.Vehicle_Type_ID = txt_ID.Text
                O_NEW.Vehicle_Type_Descr = txt_Descr.Text
                lNewID = Fleet_Manage.DAL.Provide_Data.AddSqlVehicle_Type(O_NEW)
                txt_ID.Text = lNewID

                O_NEW.Vehicle_Type_ID = txt_ID.Text
                ' Traced after the new ID is set, so the "after" object carries the real key.
                Fleet_Manage.DAL.Globals.Trace("Insert", OLD_o, O_NEW)

                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ' Grows the array by one while keeping its contents, e.g. length 3 gives upper
                    ' bound 3 and so length 4, and the new ID lands at index 3 and becomes
                    ' current.
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = lNewID
                CurrentIndex = IDs.Length - 1
            Else
                O_NEW.Vehicle_Type_ID = txt_ID.Text
                O_NEW.Vehicle_Type_Descr = txt_Descr.Text
                Fleet_Manage.DAL.Provide_Data.UpdateSqlVehicle_Type(O_NEW)

                Fleet_Manage.DAL.Globals.Trace("UpDate", OLD_o, O_NEW)
            End If
            Me.ChangesMade = True
            Return True
        Catch e As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & ControlChars.NewLine & ControlChars.NewLine & e.Message)
            Return False
        End Try


    End Function

#End Region

#Region "Navigation"
    Private Sub ToolBar1_ButtonClick(ByVal sTag As API.ButtonTag) Handles Toolbar1.ButtonClick
        Select Case sTag

            Case API.ButtonTag.tagNext
                Me.MoveNext()
                Me.ShowRec()
            Case API.ButtonTag.tagPrevious
                Me.MovePrevious()
                Me.ShowRec()
            Case API.ButtonTag.tagFirst
                Me.MoveFirst()
                Me.ShowRec()
            Case API.ButtonTag.tagLast
                Me.MoveLast()
                Me.ShowRec()
            Case API.ButtonTag.tagDelete
                Me.DeleteRecord()
            Case API.ButtonTag.tagEdit
                ' F2 also comes here, so the Edit button's state is checked before fields are
                ' unlocked.
                If Me.Toolbar1.bt_Edit.Enabled = True Then
                    Me.EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                ' A new record is started only when CheckForChanges returns True.
                If Me.CheckForChanges() Then Me.NewRecord()
            Case API.ButtonTag.tagSave
                ' F10 also comes here, so Save does nothing while fields are read-only.
                If Not Me.Toolbar1.SaveEnabled Then Exit Sub
                Dim vRes As Boolean
                vRes = Me.SaveRecord()
                If vRes = True Then
                    ' Reloading by ID shows the saved record and locks the fields again; this
                    ' relies on the ID box holding a number after SaveRecord.
                    Me.InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagClose
                Me.Close()
            Case API.ButtonTag.tagHire
                Me.Close()
                ' The F8 keystroke is sent after the form closes, so it goes to whichever window
                ' gets focus next.
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select
    End Sub
    Private Sub NewRecord()
        If Me.Toolbar1.bt_New.Enabled = True Then
            Me.InitData(CType(Nothing, Fleet_Manage.Objects.Vehicle_Type))
            Changed = False
            Me.EnableFields(True)
            ' With -1 and IDs of length 3, EnableNavigation turns First and Previous off and Last
            ' and Next on, since -1 < 2.
            CurrentIndex = -1
            EnableNavigation()
            Me.ShowRec()

        End If


    End Sub
    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim iRes As DialogResult
        iRes = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If iRes <> DialogResult.Yes Then
            Exit Sub
        End If
        Try
            ' The ID is taken from the text box, so the record removed is the one on screen, not
            ' IDs(CurrentIndex).
            Fleet_Manage.DAL.Provide_Data.DeleteSqlVehicle_Type(CType(txt_ID.Text, Long))
            Dim O_NEW As New Fleet_Manage.Objects.Vehicle_Type
            O_NEW.Vehicle_Type_ID = txt_ID.Text
            Fleet_Manage.DAL.Globals.Trace("Delete", OLD_o, O_NEW)
            Me.ChangesMade = True
            ' The form closes after a delete, so the deleted ID is never shown again from IDs.
            Me.Close()
        Catch e As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & ControlChars.NewLine & ControlChars.NewLine & e.Message)
        End Try
    End Sub
    Public Sub MoveFirst()
        If Not Me.CurrentIndex = 0 Then
            ' The result of CheckForChanges is not checked here, and the move goes ahead whatever
            ' it returns.
            Me.CheckForChanges()
            If Not Me.CurrentIndex = 0 Then
                Me.CurrentIndex = 0
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
            Me.EnableNavigation()
        End If
    End Sub
    Public Sub MoveLast()
        If Not Me.CurrentIndex = Me.IDs.Length - 1 Then
            Me.CheckForChanges()
            If Not Me.CurrentIndex = Me.IDs.Length - 1 Then
                Me.CurrentIndex = Me.IDs.Length - 1
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
            Me.EnableNavigation()
        End If
    End Sub
    Public Sub MoveNext()
        ' E.g. with IDs of length 3 and CurrentIndex 1, this moves to index 2; after that Next and
        ' Last turn off.
        If Me.CurrentIndex < Me.IDs.Length - 1 Then
            Me.CheckForChanges()
            If Me.CurrentIndex < Me.IDs.Length - 1 Then
                Me.CurrentIndex += 1
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
            Me.EnableNavigation()
        End If
    End Sub
    Public Sub MovePrevious()
        If Me.CurrentIndex > 0 Then
            Me.CheckForChanges()
            If Me.CurrentIndex > 0 Then
                Me.CurrentIndex = Me.CurrentIndex - 1
            End If
            Me.InitData(Me.IDs(Me.CurrentIndex))
            Me.EnableNavigation()
        End If
    End Sub
    Overrides Public Sub EnableFields(ByVal bEnable As Boolean)
        Me.Toolbar1.SaveEnabled = bEnable

        ' Only the description can be edited; the ID comes from the database.
        txt_Descr.ReadOnly = Not bEnable

    End Sub
    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
        Else
            ' First and Previous follow the same test, as do Last and Next, so each pair is always
            ' on or off together.
            Toolbar1.FirstEnabled = (CurrentIndex > 0)
            Toolbar1.LastEnabled = (CurrentIndex < (IDs.Length - 1))
            Toolbar1.NextEnabled = (CurrentIndex < (IDs.Length - 1))
            Toolbar1.PreviousEnabled = (CurrentIndex > 0)
        End If
    End Sub
#End Region
    Private Sub frm_EditVehicle_Type_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            Me.ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            Me.ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            Me.ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then
            Me.ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            ' tagSearch has no Case in ToolBar1_ButtonClick, so F8 does nothing there.
            Me.ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub
    Private Sub ShowRec()
        If (Me.IDs Is Nothing) Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = Me.IDs.Length
        End If

        ' The index is zero-based and is -1 while a new record is edited.
        Toolbar1.CurrentRecord = Me.CurrentIndex
    End Sub
End Class
