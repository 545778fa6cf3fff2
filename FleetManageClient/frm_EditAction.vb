' Provides an edit form for single Action records that can step through a list of record IDs. Each
' record is loaded by ID into the controls and copied into OLD_o, and the toolbar or function keys
' drive navigation, edit, new, save and delete. SaveRecord decides between insert and update from
' whether txt_ActionID is read-only. An insert also appends the new ID to IDs. LoadApps (through
' PreloadData) must bind the application combo before InitData sets its SelectedValue.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Public Class frm_EditAction

    Inherits frm_EditBase

    ''' <summary>
    ''' Record IDs the form can step through, with CurrentIndex as the position in it. CurrentIndex
    ''' is -1 while a new, unsaved record is shown.
    ''' </summary>
    Public IDs() As Integer
    Public CurrentIndex As Integer
    ''' <summary>
    ''' Public flag the caller can read after the form closes; it is set after a successful save or
    ''' delete.
    ''' </summary>
    Public Changed As Boolean = False
    '
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Snapshot of the last loaded record, passed to Globals.Trace as the prior state for insert,
    ''' update and delete.
    ''' </summary>
    Dim OLD_o As New Action

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The ID is passed as a text filter. Exactly one match shows that record read-only; any other
    ''' count clears the form and opens it for entry as a new record.
    ''' </summary>
    Public Sub InitData(ByVal ActionID As Integer)
        Me.Cursor = Cursors.WaitCursor
        '
        Dim o() As Action = Load_Data.LoadAllActionFromDb(CStr(ActionID), "", "", "", -1).ToArray
        If o.Length = 1 Then
            ' Actions with IDs 0, 5, 6 and 7 cannot be edited or deleted from this form.
            If o(0).ActionID = 0 Or o(0).ActionID = 5 Or o(0).ActionID = 6 Or o(0).ActionID = 7 Then
                Toolbar1.DeleteEnabled = False
                Toolbar1.EditEnabled = False
            Else
                Toolbar1.DeleteEnabled = True
                Toolbar1.EditEnabled = True
            End If
            Call InitData(o(0))
            Changed = False
            EnableFields(False)
        Else
            Call InitData(CType(Nothing, Action))
            Changed = False
            EnableFields(True)
        End If


        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A Nothing argument clears every field; otherwise the record is shown and copied into OLD_o
    ''' so the next Trace call gets the values as loaded.
    ''' </summary>
    Public Sub InitData(ByVal o As Action)
        Call Read_Actions()
        If Not o Is Nothing Then
            Dim b As Boolean
            '
            If o.ActionID = 0 Or o.ActionID = 5 Or o.ActionID = 6 Or o.ActionID = 7 Then
                Toolbar1.DeleteEnabled = False
                Toolbar1.EditEnabled = False
            Else
                Toolbar1.DeleteEnabled = True
                Toolbar1.EditEnabled = True
            End If

            '
            txt_ActionID.Text = o.ActionID
            txt_ActionDescr.Text = o.ActionDescr
            cmb_Application.SelectedValue = o.AppID
            ' An empty date is held in the control as DBNull.Value; SaveRecord turns that back
            ' into Nothing.
            b = o.ActionDateIn_IsNull
            If b Then
                txt_ActionDateIn.BindableValue = DBNull.Value
            Else
                txt_ActionDateIn.Value = CDate(o.ActionDateIn)
            End If
            '
            OLD_o.ActionID = o.ActionID
            OLD_o.ActionDescr = o.ActionDescr
            OLD_o.AppID = o.AppID
            OLD_o.ActionDateIn = o.ActionDateIn
        Else
            Toolbar1.bt_Delete.Enabled = False
            Toolbar1.bt_Edit.Enabled = False
            txt_ActionID.Text = ""
            txt_ActionDescr.Text = ""
            '
            cmb_Application.SelectedValue = Nothing
            cmb_Application.Text = ""
            txt_ActionDateIn.BindableValue = DBNull.Value
        End If
        '
        Call EnableNavigation()
        Call ShowRec()

    End Sub

    ''' <summary>
    ''' Binds the combo so SelectedValue is an AppID and the list shows AppName. This must run
    ''' before InitData, or setting SelectedValue finds no item.
    ''' </summary>
    Public Sub LoadApps()
        Dim A_array() As Application = Load_Data.LoadAllApplicationFromDb("", "ΓΡΑΦΕΙΟ ΚΙΝΗΣΗΣ ΟΧΗΜΑΤΩΝ", "", "", "", "", -1).ToArray
        '
        cmb_Application.ValueMember = "AppID"
        cmb_Application.DisplayMember = "AppName"
        cmb_Application.DataSource = A_array
        '
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sTag As API.ButtonTag) Handles Toolbar1.ButtonClick
        Select Case sTag
            Case API.ButtonTag.tagNext
                Call MoveNext()
                Call ShowRec()
            Case API.ButtonTag.tagPrevious
                Call MovePrevious()
                Call ShowRec()
            Case API.ButtonTag.tagFirst
                Call MoveFirst()
                Call ShowRec()
            Case API.ButtonTag.tagLast
                Call MoveLast()
                Call ShowRec()
            Case API.ButtonTag.tagDelete
                Call DeleteAction()
            Case API.ButtonTag.tagEdit
                ' EnableFields(True) makes the ID box editable, so it is locked again at once.
                ' That keeps the key fixed and makes SaveRecord take the update path.
                If Not Toolbar1.EditEnabled Then Exit Sub
                Call EnableFields(True)
                txt_ActionID.ReadOnly = True
            Case API.ButtonTag.tagNew
                If CheckForChanges() Then Call NewAction()
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                ' A successful save reloads the record by its ID, which resets Changed and puts
                ' the fields back to read-only.
                If SaveRecord() Then
                    InitData(CInt(txt_ActionID.Text))
                End If
            Case API.ButtonTag.tagPrint
            Case API.ButtonTag.tagExit
                Me.Close()
            Case API.ButtonTag.tagTreeview
                Me.Close()
                ' The form closes first, so the F8 keystroke goes to whatever window has focus
                ' afterwards.
                SendKeys.Send("{F8}")
        End Select
    End Sub
    Private Sub NewAction()
        Call InitData(CType(Nothing, Action))
        Changed = False
        Call EnableFields(True)
        ' -1 marks the record as not in IDs. EnableNavigation then turns First and Previous off,
        ' and turns Next and Last on when IDs has entries.
        CurrentIndex = -1
        Call EnableNavigation()
        Call ShowRec()
        txt_ActionDateIn.Value = Date.Today
        '
    End Sub
    Private Sub DeleteAction()
        Dim ret As DialogResult
        Dim oObj As Action
        ' Deletion is refused when there is no ID or when the ID box is editable, which means a
        ' new, unsaved record.
        If (txt_ActionID.Text = "") Or (txt_ActionID.ReadOnly = False) Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If
        ret = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If ret <> DialogResult.Yes Then
            Exit Sub
        End If
        Try
            DAL.Provide_Data.DeleteSqlAction(CLng(txt_ActionID.Text), Nothing, Nothing)
            '
            oObj = New Action
            oObj.ActionID = txt_ActionID.Text
            DAL.Globals.Trace("Delete", OLD_o, oObj)
            '
            ChangesMade = True
            Me.Close() '
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Each Move method assumes IDs is set. The bounds are checked again after CheckForChanges
    ''' before the index changes; its result is not used here.
    ''' </summary>
    Public Sub MoveFirst()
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
            If CurrentIndex <> (IDs.Length - 1) Then
                CurrentIndex = IDs.Length - 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub
    ''' <summary>
    ''' Example: IDs has 3 entries and CurrentIndex is 1, so the index becomes 2 and IDs(2) is
    ''' loaded.
    ''' </summary>
    Public Sub MoveNext()

        If CurrentIndex < (IDs.Length - 1) Then
            CheckForChanges()
            If CurrentIndex < (IDs.Length - 1) Then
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
    ''' <summary>
    ''' Save is on only while editing and Help only while viewing. The ID box becomes editable too,
    ''' so a caller editing an existing record must lock it again.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        Toolbar1.HelpEnabled = Not bEnable
        '
        txt_ActionID.ReadOnly = Not bEnable
        txt_ActionDescr.ReadOnly = Not bEnable
        '
        txt_ActionDateIn.Enabled = bEnable
        '
        cmb_Application.Enabled = bEnable
    End Sub
    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
            Exit Sub
        End If
        ' Example: with 4 IDs and CurrentIndex 3, Next and Last turn off and First and Previous
        ' stay on.
        Toolbar1.FirstEnabled = CurrentIndex > 0
        Toolbar1.LastEnabled = CurrentIndex < (IDs.Length - 1)
        Toolbar1.NextEnabled = CurrentIndex < (IDs.Length - 1)
        Toolbar1.PreviousEnabled = CurrentIndex > 0

    End Sub
    Public Sub PreloadData()
        Call LoadApps()
    End Sub

    Private Sub frm_EditAction_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            ' Only F10 and F1 are marked handled, so the key is not processed further.
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        End If
    End Sub
    ''' <summary>
    ''' Pushes the record count and position to the toolbar, with 0 as the count when IDs is
    ''' Nothing.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

    Private Sub cmb_Application_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_Application.KeyPress
        ' Typed characters are discarded, so the value can only be chosen from the list.
        e.Handled = True
    End Sub
    Public Overrides Function SaveRecord() As Boolean
        Dim oObj As New Action
        '
        Try
            If txt_ActionDescr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Ονομασία' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_ActionDescr.Focus()
                Return False
            End If
            '
            If Not txt_ActionID.ReadOnly Then 'insert
                oObj.ActionID = txt_ActionID.Text
                oObj.ActionDescr = txt_ActionDescr.Text
                oObj.AppID = cmb_Application.SelectedValue
                If txt_ActionDateIn.BindableValue Is DBNull.Value Then
                    oObj.ActionDateIn = Nothing
                Else
                    oObj.ActionDateIn = txt_ActionDateIn.Value
                End If
                Provide_Data.AddSqlAction(oObj)
                Globals.Trace("Insert", OLD_o, oObj)
                '
                If IDs Is Nothing Then ReDim IDs(0) Else ReDim Preserve IDs(IDs.Length)
                IDs(IDs.Length - 1) = CInt(txt_ActionID.Text)
                CurrentIndex = IDs.Length - 1
            Else
                oObj.ActionID = txt_ActionID.Text
                oObj.ActionDescr = txt_ActionDescr.Text
                oObj.AppID = cmb_Application.SelectedValue
                If txt_ActionDateIn.BindableValue Is DBNull.Value Then
                    oObj.ActionDateIn = Nothing
                Else
                    oObj.ActionDateIn = txt_ActionDateIn.Value
                End If
                Provide_Data.UpdateSqlAction(oObj)
                Globals.Trace("UpDate", OLD_o, oObj)
            End If
            ' Reached only when the data call and Trace did not throw; any exception shows a
            ' message and returns False, with ChangesMade left unchanged.
            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function
End Class
