Imports Fleet_Manage.DAL

''' <summary>
''' Edits one application of the register (Torlafen_App). The caller sets IDs and CurrentIndex to
''' browse a list, calls InitData with an AppID (-1 for a new application) and reads ChangesMade
''' after ShowDialog. A new application's AppID is typed in; a stored one's cannot change.
''' </summary>
Public Class frm_EditApplication
    Inherits frm_EditBase

    ''' <summary>
    ''' Ids the form can browse, in toolbar order. Nothing means there is no list: all four
    ''' navigation buttons go off and the total shows zero. A successful insert appends the new id
    ''' here.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Index into IDs of the record shown. NewRecord sets it to -1 for an unsaved record, and an
    ''' insert moves it to the appended id.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set after any successful insert, update or delete.
    ''' </summary>
    Public ChangesMade As Boolean = False

    ''' <summary>
    ''' The application last loaded, or an empty one when the form is blank; each InitData call
    ''' replaces it.
    ''' </summary>
    Private OLD_o As New Fleet_Manage.Objects.Application

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Loads by id through the DAL filter, with the id as text and the other filters empty, and
    ''' picks the mode from the result count. Zero or several matches give a blank, editable form. A
    ''' single match is shown locked until Edit.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim TmpO() As Fleet_Manage.Objects.Application = _
            Load_Data.LoadAllApplicationFromDb(pID.ToString, "", "", "", "", "", -1).ToArray
        ' Exactly one match shows the record read-only; otherwise a blank form opens for entry.
        If TmpO.Length = 1 Then
            InitData(TmpO(0))
            Changed = False
            ' Runs after the fields are filled, because EnableFields reads txt_ID to decide
            ' whether the AppID box may be typed in.
            EnableFields(False)
        Else
            ' The cast makes the call resolve to the object overload rather than the Integer one.
            InitData(CType(Nothing, Fleet_Manage.Objects.Application))
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub InitData(ByVal o As Fleet_Manage.Objects.Application)
        Read_Actions()

        ' txt_ID holds the stored id and stays empty for an unsaved record. SaveRecord,
        ' DeleteRecord and EnableFields all branch on whether it is empty.
        If Not o Is Nothing Then
            txt_ID.Text = o.AppID
            txt_AppID.Text = o.AppID
            txt_AppName.Text = o.AppName
            txt_AppVer.Text = o.AppVer
            ' A missing date shows as an unchecked picker with today as filler; SaveRecord turns
            ' an unchecked picker back into Nothing.
            If o.AppDate Is Nothing Then
                dt_AppDate.Value = Now.Date
                dt_AppDate.Checked = False
            Else
                dt_AppDate.Value = CDate(o.AppDate)
                dt_AppDate.Checked = True
            End If
            ' A missing IsActive shows unchecked: Nothing gives False, and any other value passes
            ' through CBool.
            chk_IsActive.Checked = CBool(IIf(o.IsActive Is Nothing, False, o.IsActive))
            txt_AppText.Text = o.AppText
            OLD_o = o
        Else
            txt_ID.Text = ""
            txt_AppID.Text = ""
            txt_AppName.Text = ""
            txt_AppVer.Text = ""
            dt_AppDate.Value = Now.Date
            dt_AppDate.Checked = False
            ' A blank form starts with the application marked active.
            chk_IsActive.Checked = True
            txt_AppText.Text = ""
            OLD_o = New Fleet_Manage.Objects.Application
        End If

        EnableNavigation()
        ShowRec()
    End Sub

    ''' <summary>
    ''' Checks the typed fields, then inserts when txt_ID is empty and updates otherwise. It returns
    ''' False after a warning or a caught exception, leaving the form as it was; True lets the Save
    ''' handler reload the record.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Fleet_Manage.Objects.Application
        Try
            ' IsNumeric passes text that CInt below cannot hold as an Integer, such as
            ' "99999999999". That overflow reaches the Catch and is shown as a save error.
            If Not IsNumeric(txt_AppID.Text) Then
                MessageBox.Show("Το πεδίο 'Κωδικός' πρέπει να είναι αριθμός.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_AppID.Focus()
                Return False
            End If
            ' A name of only spaces is refused, but the name is stored untrimmed.
            If txt_AppName.Text.Trim = "" Then
                MessageBox.Show("Το πεδίο 'Όνομα' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_AppName.Focus()
                Return False
            End If

            o.AppID = CInt(txt_AppID.Text)
            o.AppName = txt_AppName.Text
            o.AppText = txt_AppText.Text
            o.AppVer = txt_AppVer.Text
            If dt_AppDate.Checked Then o.AppDate = dt_AppDate.Value.Date Else o.AppDate = Nothing
            o.IsActive = chk_IsActive.Checked
            ' Only an unsaved record is checked for a taken id, and any row found by a load with
            ' the typed id counts as taken. A stored record's AppID box is read-only, so its AppID
            ' still equals txt_ID and the update targets the same row.
            If txt_ID.Text = "" Then
                ' The table takes the AppID given, so it is the new record's id.
                If Load_Data.LoadAllApplicationFromDb(txt_AppID.Text, "", "", "", "", "", -1).Count > 0 Then
                    MessageBox.Show("Ο 'Κωδικός' υπάρχει ήδη.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txt_AppID.Focus()
                    Return False
                End If
                Provide_Data.AddSqlApplication(o)
                ' From here the form treats the record as stored, so a second Save updates instead
                ' of inserting again.
                txt_ID.Text = txt_AppID.Text
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ' Grows the array by one slot: a length of 3 (indexes 0 to 2) becomes 4, and
                    ' the new id goes into index 3.
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = CInt(txt_ID.Text)
                CurrentIndex = IDs.Length - 1
            Else
                Provide_Data.UpdateSqlApplication(o)
            End If

            ' Tells the caller after ShowDialog that the list it opened the form from needs
            ' refreshing.
            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' KeyDown also drives this handler. Each move is followed by ShowRec so the counter matches
    ''' CurrentIndex, even when the move was refused.
    ''' </summary>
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
                ' Checks bt_Edit's state, so F2 unlocks the fields only while that button is
                ' enabled.
                If Toolbar1.bt_Edit.Enabled Then EnableFields(True)
            Case API.ButtonTag.tagNew
                If CheckForChanges() = False Then Exit Sub
                NewRecord()
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    ' Reloads the saved record from the database; with one match this locks the
                    ' fields again and shows the stored values.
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
    ''' The blank form is reached only while New is enabled. CurrentIndex -1 means no list entry, so
    ''' with a non-empty list Next and Last stay on and Next leads to index 0.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            InitData(CType(Nothing, Fleet_Manage.Objects.Application))
            Changed = False
            EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        ' An unsaved record has nothing to delete.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If
        If MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, _
                           MessageBoxIcon.Question, MessageBoxDefaultButton.Button1) <> DialogResult.Yes Then Exit Sub
        Try
            ' The application's roles and user roles go with it.
            Provide_Data.DeleteSqlApplicationTrans(CLng(txt_ID.Text))
            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The four moves share one pattern: test the bound, let CheckForChanges run the save prompt,
    ''' then change CurrentIndex and reload. A Cancel or a failed save returns before the index
    ''' changes, so the form stays on its record.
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
        ' Reads IDs.Length, so IDs must be set; EnableNavigation turns Last off when it is
        ' Nothing.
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

    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        ' Example: a blank form opened for entry has txt_ID empty, so AppID is editable. After an
        ' insert sets txt_ID to "42", the reload locks AppID, and later Edit presses keep it
        ' locked.
        Toolbar1.SaveEnabled = bEnable
        ' The id of a stored application stays as it is.
        txt_AppID.ReadOnly = Not (bEnable AndAlso txt_ID.Text = "")
        txt_AppName.ReadOnly = Not bEnable
        txt_AppVer.ReadOnly = Not bEnable
        dt_AppDate.Enabled = bEnable
        chk_IsActive.Enabled = bEnable
        txt_AppText.ReadOnly = Not bEnable
    End Sub

    ''' <summary>
    ''' With three ids at index 0, First and Previous are off and Next and Last on. At index 2 it is
    ''' the reverse, and at index 1 all four are on.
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
    ''' CurrentRecord gets the raw index, so an unsaved record passes -1.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

    ''' <summary>
    ''' Esc closes without the save prompt. F10 and F1 mark the key handled so it goes no further.
    ''' </summary>
    Private Sub frm_EditApplication_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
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
