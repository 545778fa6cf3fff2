' A form for viewing and editing one driver licence category, which holds an ID and a description.
' It loads a record by ID through Load_Data, inserts or updates it through AddSqlDr_LicenceCateg
' or UpdateSqlDr_LicenceCateg, and deletes it through DeleteSqlDr_LicenceCateg. Each write is
' logged with Globals.Trace, which gets the last loaded values and the new values. The caller
' supplies IDs and CurrentIndex, and the Move methods step through them. Toolbar clicks and
' function keys both go through ToolBar1_ButtonClick, and a successful save reloads the record by
' its ID.
Imports Fleet_Manage.DAL.Provide_Data
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Public Class frm_EditDr_LicenceCateg
    Inherits frm_EditBase

    ''' <summary>
    ''' Record IDs the toolbar can step through; when Nothing, every navigation button is disabled
    ''' and the record total shows 0.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Position in IDs of the shown record; NewRecord sets it to -1 while an unsaved record is
    ''' open.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set to True after each successful save or delete, so code that opened the form can tell
    ''' whether data changed.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Copy of the last loaded record, used as the before-state in Globals.Trace; it is only
    ''' overwritten when a non-Nothing record is loaded, so after New it still holds the previously
    ''' shown values.
    ''' </summary>
    Private OLD_o As New Objects.Dr_LicenceCateg

    ''' <summary>
    ''' Exactly one match shows the record read-only; zero or several matches clear the form and
    ''' open it for editing as a new entry.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim DrivLicenCatList() As Objects.Dr_LicenceCateg = _
           Load_Data.LoadAllDr_LicenceCategFromDb(pID, "", -1).ToArray
        If DrivLicenCatList.Length = 1 Then
            InitData(DrivLicenCatList(0))
            Me.Changed = False
            EnableFields(False)
        Else
            ' The CType picks the object overload instead of recursing into the Integer one.
            InitData(CType(Nothing, Objects.Dr_LicenceCateg))
            Me.Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub
    Public Sub InitData(ByVal o As Objects.Dr_LicenceCateg)

        Read_Actions()

        If Not o Is Nothing Then
            txt_ID.Text = o.Dr_LCateg_ID
            txt_Descr.Text = o.Dr_LCateg_Descr
            OLD_o.Dr_LCateg_ID = o.Dr_LCateg_ID
            OLD_o.Dr_LCateg_Descr = o.Dr_LCateg_Descr
        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If

        EnableNavigation()
        ShowRec()
    End Sub
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Dr_LicenceCateg
        Dim Id As Integer

        Try
            ' An empty description is refused before any database call, and False tells the
            ' toolbar handler not to reload.
            If txt_Descr.Text = "" Then

                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", _
                        "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_Descr.Focus()
                Return False
            End If

            ' An empty ID means the record was never stored, so it is inserted; otherwise the
            ' shown ID is updated.
            If txt_ID.Text = "" Then
                'Εισαγωγή 
                o.Dr_LCateg_ID = txt_ID.Text
                o.Dr_LCateg_Descr = txt_Descr.Text

                Id = AddSqlDr_LicenceCateg(o)

                ' Writing the new ID back means a later save on this form takes the update path.
                txt_ID.Text = Id
                o.Dr_LCateg_ID = txt_ID.Text
                Globals.Trace("Insert", OLD_o, o)

                ' The new ID is appended and made current, e.g. three IDs grow to four with the
                ' new one at index 3 and CurrentIndex 3; ReDim Preserve to IDs.Length adds exactly
                ' one slot.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = Id
                CurrentIndex = IDs.Length - 1
            Else
                'Ενημέρωση
                o.Dr_LCateg_ID = txt_ID.Text
                o.Dr_LCateg_Descr = txt_Descr.Text
                UpdateSqlDr_LicenceCateg(o)
                Globals.Trace("UpDate", OLD_o, o)
            End If
            ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & _
            vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

#Region " Appearance "
    Private Sub ToolBar1_ButtonClick(ByVal sTag As ButtonTag) Handles Toolbar1.ButtonClick
        Select Case sTag
            Case ButtonTag.tagNext
                MoveNext()
                ShowRec()
            Case ButtonTag.tagPrevious
                MovePrevious()
                ShowRec()
            Case ButtonTag.tagFirst
                MoveFirst()
                ShowRec()
            Case ButtonTag.tagLast
                MoveLast()
                ShowRec()
            Case ButtonTag.tagDelete
                DeleteRecord()
            Case ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case ButtonTag.tagNew
                ' A new record is only started when CheckForChanges returns True.
                If CheckForChanges() Then NewRecord()
            Case ButtonTag.tagSave
                ' Save is ignored while fields are read-only.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    ' Reloading by the saved ID finds one record, so the fields return to
                    ' read-only.
                    InitData(CInt(txt_ID.Text))
                End If
            Case ButtonTag.tagExit
                Me.Close()
            Case ButtonTag.tagAdd_ADT
                Me.Close()
                ' The form closes first, then an F8 keystroke goes to whichever window gets focus.
                SendKeys.Send("{F8}")
            Case ButtonTag.tagHelp
                ShowHelp("Gen_Form")
        End Select
    End Sub
   
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim o As Objects.Dr_LicenceCateg = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
            ' With index -1, First and Previous are disabled, while Next and Last stay enabled
            ' whenever IDs has entries, since -1 is less than Length - 1.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub
    Private Sub DeleteRecord()
        Dim res As DialogResult
        ' A record with no ID was never saved, so there is nothing to delete.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        Else
            res = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", _
                                   MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            If res <> Windows.Forms.DialogResult.Yes Then Exit Sub
            Try
                DeleteSqlDr_LicenceCateg(CLng(txt_ID.Text))
                Dim o As New Objects.Dr_LicenceCateg
                o.Dr_LCateg_ID = txt_ID.Text
                Globals.Trace("Delete", OLD_o, o)
                ChangesMade = True
                ' The form closes after deleting, so IDs is left as it was.
                Me.Close()
            Catch ex As Exception
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & _
                vbCrLf & vbCrLf & ex.Message)
            End Try
        End If
    End Sub
   
    Public Sub MoveFirst()
        ' The target record is loaded by ID, which also resets the fields to read-only.
        If CurrentIndex <> 0 Then
            CheckForChanges()
            If CurrentIndex <> 0 Then CurrentIndex = 0
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()
        ' IDs must be set before this is called, since its Length is read directly.
        If CurrentIndex <> IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex <> IDs.Length - 1 Then CurrentIndex = IDs.Length - 1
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
    ''' Only the description can be edited; the ID always comes from the database.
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
            ' With three IDs at index 1, all four buttons are enabled; at index 2 only First and
            ' Previous are.
            Toolbar1.FirstEnabled = CurrentIndex > 0
            Toolbar1.LastEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.NextEnabled = CurrentIndex < IDs.Length - 1

            Toolbar1.PreviousEnabled = CurrentIndex > 0
        End If
    End Sub

    ''' <summary>
    ''' Escape closes; F2, F3, F10, F1 and F8 act like the matching toolbar buttons.
    ''' </summary>
    Private Sub frm_EditDr_LicenceCateg_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(ButtonTag.tagSave)
            ' Marking F10 and F1 as handled stops the key from being processed further after the
            ' action runs.
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then
            ToolBar1_ButtonClick(ButtonTag.tagSearch)
        End If
    End Sub

    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        ' CurrentRecord gets the zero-based index, which is -1 for an unsaved record.
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub
    
#End Region

End Class
