''' <summary>
''' Shows and edits one insurance company record (an ID and a description) at a time, and steps
''' through an array of record IDs held by the form. Loading by ID goes through the DAL loader into
''' the object overload of InitData, which fills the text boxes, copies the values into OLD_o and
''' refreshes the toolbar's navigation buttons and record counter. Saving inserts when the ID box is
''' empty and updates otherwise, logs the old and new values through Trace, and the toolbar handler
''' then reloads the saved ID. IDs and CurrentIndex are shared by every navigation method,
''' EnableNavigation and ShowRec, and ChangesMade is set after any successful save or delete.
''' </summary>
Public Class frm_EditInsur_Co
    Inherits frm_EditBase

    ''' <summary>
    ''' IDs are the record IDs the toolbar steps through; Nothing means there is no list, and saving
    ''' a new record appends its ID here.
    ''' </summary>
    Public IDs As Integer()
    ''' <summary>
    ''' CurrentIndex is the zero-based position in IDs of the shown record, or -1 while a new record
    ''' is being entered.
    ''' </summary>
    Public CurrentIndex As Integer


    Public Changed As Boolean = False
    Public ChangesMade As Boolean = False

    ''' <summary>
    ''' OLD_o is the "old" side of every Trace call; it is only overwritten when a record is loaded,
    ''' so after NewRecord it still holds the values of the record shown before.
    ''' </summary>
    Dim OLD_o As New Objects.Insur_Co


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    ''' <summary>
    ''' Exactly one match is shown read-only; no match, or more than one, leaves a blank form that
    ''' is open for editing.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim o() As Objects.Insur_Co = Fleet_Manage.DAL.Load_Data.LoadAllInsur_CoFromDb(pID, "", -1).ToArray()
        '
        If o.Length = 1 Then
            InitData(o(0))
            Changed = False
            EnableFields(False)
        Else
            Dim oTmp As Objects.Insur_Co = Nothing
            InitData(oTmp)
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub


    Public Sub InitData(ByVal o As Objects.Insur_Co)

        Read_Actions()

        If Not o Is Nothing Then
            txt_ID.Text = o.Insur_Co_ID
            txt_Descr.Text = o.Insur_Co_Descr
            OLD_o.Insur_Co_ID = o.Insur_Co_ID
            OLD_o.Insur_Co_Descr = o.Insur_Co_Descr

        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If

        EnableNavigation()
        ShowRec()
    End Sub

    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Insur_Co
        Dim id As Integer
        Try
            ' The description is the only required field.
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Επωνυμία' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_Descr.Focus()
                Return False
            End If

            ' An empty ID box marks a new record; EnableFields never unlocks the ID box, so only a
            ' blank load or NewRecord leaves it empty.
            If txt_ID.Text = "" Then
                'new record
                o.Insur_Co_ID = txt_ID.Text
                o.Insur_Co_Descr = txt_Descr.Text
                id = Fleet_Manage.DAL.Provide_Data.AddSqlInsur_Co(o)
                ' The ID returned by the insert is written back, so the later reload by
                ' CInt(txt_ID.Text) finds the new row.
                txt_ID.Text = id
                '
                o.Insur_Co_ID = txt_ID.Text
                DAL.Globals.Trace("Insert", OLD_o, o)
                ''add id to IDs
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ' This grows the array by one: with 3 IDs, ReDim Preserve IDs(3) gives 4
                    ' slots, the new ID goes to index 3 and CurrentIndex becomes 3.
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = id
                CurrentIndex = IDs.Length - 1
                '
            Else
                'ypdate
                o.Insur_Co_ID = txt_ID.Text
                o.Insur_Co_Descr = txt_Descr.Text
                Fleet_Manage.DAL.Provide_Data.UpdateSqlInsur_Co(o)
                DAL.Globals.Trace("UpDate", OLD_o, o)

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
                ' Edit only unlocks the fields when the toolbar's edit button is enabled, which
                ' also covers the F2 key.
                If Me.Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    ' Reloading from the database puts the form back to read-only with the stored
                    ' values.
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagCancel
                Me.Close()
            Case API.ButtonTag.tagClose
                Me.Close()
                ' The F8 keystroke is sent after the form closes, so it goes to whichever window
                ' then has focus.
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")

        End Select
    End Sub

#Region "Record Actions"

    Private Sub NewRecord()

        ' Does nothing when the toolbar's new button is disabled, which also covers the F3 key.
        If Me.Toolbar1.bt_New.Enabled Then
            Dim o As Objects.Insur_Co = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
            ' With index -1, First and Previous turn off, while Next and Last stay on whenever IDs
            ' has entries (with 2 IDs, -1 < 1), so Next moves to index 0.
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

        Dim result As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If result <> DialogResult.Yes Then
            Exit Sub
        End If

        Try
            Fleet_Manage.DAL.Provide_Data.DeleteSqlInsur_Co(CLng(txt_ID.Text))
            Dim o As New Objects.Insur_Co
            o.Insur_Co_ID = txt_ID.Text
            DAL.Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            ' The form closes straight after a delete, so IDs is never cleaned of the removed ID.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbNewLine & vbNewLine & ex.Message)

        End Try

    End Sub

#End Region

#Region "Navigation Buttons"

    Public Sub MoveFirst()
        If CurrentIndex <> 0 Then
            ' The result of CheckForChanges is ignored here, so the move goes ahead either way;
            ' the same holds in the other three Move methods.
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
        ' With 3 IDs and CurrentIndex 1, the index becomes 2 and that record is loaded; at index 2
        ' nothing happens.
        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then
                CurrentIndex += 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MovePrevious()
        If CurrentIndex > 0 Then
            CheckForChanges()
            If CurrentIndex > 0 Then
                CurrentIndex -= 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

#End Region

#Region "Enable Fields"

    ''' <summary>
    ''' Only the description and the save button follow bEnable; the ID box stays as it is.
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
            ' With 3 IDs at index 0, First and Previous are off while Next and Last are on.
            Toolbar1.FirstEnabled = CurrentIndex > 0
            Toolbar1.LastEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.NextEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.PreviousEnabled = CurrentIndex > 0
        End If
    End Sub

    Private Sub frm_EditInsur_Co_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
            ' The toolbar handler has no case for tagSearch, so F8 does nothing here.
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub
#End Region

    Private Sub ShowRec()
        If IDs Is Nothing Then
            Me.Toolbar1.TotalRec = 0
        Else
            Me.Toolbar1.TotalRec = IDs.Length
        End If

        ' CurrentRecord gets the zero-based index, which is -1 for a new record.
        Me.Toolbar1.CurrentRecord = CurrentIndex
    End Sub

End Class
