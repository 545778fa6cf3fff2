' Provides an edit form for one employee status record (an ID and a description), browsed through
' the IDs array with CurrentIndex as the cursor. InitData(pID) fetches a record by ID and hands it
' to InitData(o), which fills the text boxes, snapshots the loaded values into OLD_o, and
' refreshes the navigation buttons and record counter. Toolbar clicks and function keys both go
' through ToolBar1_ButtonClick, which drives moving, creating, saving and deleting. Saves and
' deletes go to Provide_Data and are logged through Globals.Trace, with OLD_o as the before-state.
' They also set the public ChangesMade flag.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL


Public Class frm_EditEmpl_Status
    Inherits frm_EditBase


#Region " New form code "

    ''' <summary>
    ''' IDs holds the record IDs the form can browse and may be Nothing, which turns off every
    ''' navigation button. CurrentIndex is the position in IDs of the shown record, or -1 while a
    ''' new unsaved record is shown.
    ''' </summary>
    Public IDs() As Integer
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Snapshot of the last loaded record, used as the before-state in every trace call. It is
    ''' overwritten only when a non-null record is loaded.
    ''' </summary>
    Private OLD_o As New Fleet_Manage.Objects.Empl_Status

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region


#Region " InitData "

    Public Overloads Sub InitData(ByVal pID As Integer)

        Me.Cursor = Cursors.WaitCursor
        ' Exactly one match shows the record read-only. Zero or several matches fall through to a
        ' blank, editable new record.
        Dim objs() As Fleet_Manage.Objects.Empl_Status = _
               Load_Data.LoadAllEmpl_StatusFromDb(CStr(pID), "", -1).ToArray()

        If objs.Length = 1 Then
            InitData(objs(0))
            Changed = False
            EnableFields(False)
        Else
            ' New Record
            Dim o As Fleet_Manage.Objects.Empl_Status = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default

    End Sub

#End Region


#Region " InitData " 

    Public Overloads Sub InitData(ByVal o As Fleet_Manage.Objects.Empl_Status)

        Read_Actions()

        ' A null record clears both boxes but leaves OLD_o holding whatever was loaded before.
        If Not o Is Nothing Then
            With o
                txt_ID.Text = CStr(.Empl_Status_ID)
                txt_Descr.Text = CStr(.Empl_Status_Descr)
                OLD_o.Empl_Status_ID = .Empl_Status_ID
                OLD_o.Empl_Status_Descr = .Empl_Status_Descr
            End With
        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If

        ' These use CurrentIndex as it stands, so NewRecord calls them again after setting the
        ' index to -1.
        EnableNavigation()
        ShowRec()


    End Sub

#End Region


#Region " Save / Delete Record "

    Public Overrides Function SaveRecord() As Boolean

        Dim o As New Fleet_Manage.Objects.Empl_Status
        Dim lID As Integer
        Try
            ' Only the description is validated. An empty one shows a warning, returns focus to
            ' the box and reports failure without touching the database.
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", _
                            "Σφάλμα Αποθήκευσης...", _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Warning)
                txt_Descr.Focus()
                Return False
            End If


            ' An empty ID box means the record has never been saved, so it is inserted; otherwise
            ' the existing row is updated.
            If txt_ID.Text = "" Then
                '-------------------------------------
                ' Insert Statement
                '-------------------------------------
                o.Empl_Status_ID = txt_ID.Text
                o.Empl_Status_Descr = txt_Descr.Text
                lID = Provide_Data.AddSqlEmpl_Status(o)
                ' The ID returned by the insert is written back to the ID box, so the save
                ' handler's InitData(CInt(txt_ID.Text)) reloads the new row.
                txt_ID.Text = CStr(lID)
                o.Empl_Status_ID = txt_ID.Text
                Globals.Trace("Insert", OLD_o, o)
                ' Appends the new ID to the browse list and points CurrentIndex at it. For
                ' example, with IDs = {4, 7}, ReDim Preserve IDs(2) adds a third slot, the new ID
                ' goes into IDs(2) and CurrentIndex becomes 2.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = lID
                CurrentIndex = IDs.Length - 1

            Else
                '-------------------------------------
                ' Update Statement
                '-------------------------------------
                o.Empl_Status_ID = txt_ID.Text
                o.Empl_Status_Descr = txt_Descr.Text
                Provide_Data.UpdateSqlEmpl_Status(o)
                Globals.Trace("UpDate", OLD_o, o)
               
            End If

            ChangesMade = True
            Return True

        Catch ex As Exception
            ' Any error from the data layer or a conversion is shown to the user and reported as
            ' False, and ChangesMade is left unchanged.
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & _
                        ex.Message)
            Return False
        End Try

    End Function

#End Region


#Region " ToolBar1_ButtonClick "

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
                ' F2 also reaches this path, so the edit button's enabled state is checked here.
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                ' A new blank record is started only when CheckForChanges returns True.
                If CheckForChanges() Then NewRecord()

            Case API.ButtonTag.tagSave
                ' The save button's state also gates F10. After a successful save the record is
                ' reloaded by its ID, which shows it read-only again.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    InitData(CInt(Me.txt_ID.Text))
                End If

            Case API.ButtonTag.tagCancel
                Me.Close()

            Case API.ButtonTag.tagQuit
                Me.Close()
                ' Closes the form, then sends F8 as a keystroke to whichever window receives it
                ' next.
                SendKeys.Send("{F8}")

            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select

    End Sub

#End Region


#Region "New Record"

    Private Sub NewRecord()

        ' Checked here because the F3 key reaches this method through the same tag as the button.
        If Toolbar1.bt_New.Enabled Then
            Dim o As Fleet_Manage.Objects.Empl_Status = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)

            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If

    End Sub

#End Region


#Region "Delete Record"

    Private Sub DeleteRecord()

        ' An unsaved record has no ID to delete, so the user is told and nothing else happens.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim responce As DialogResult = _
            MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", _
            "Επιβεβαίωση", _
            MessageBoxButtons.YesNo, _
            MessageBoxIcon.Question, _
            MessageBoxDefaultButton.Button1)

        If responce <> DialogResult.Yes Then
            Exit Sub
        End If

        Try
            ' After the row is deleted, the trace logs OLD_o as the before-state and an object
            ' carrying only the ID as the after-state, then the form closes.
            Provide_Data.DeleteSqlEmpl_Status(CLng(txt_ID.Text))

            Dim o As New Fleet_Manage.Objects.Empl_Status
            o.Empl_Status_ID = txt_ID.Text
            Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            Me.Close()

        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & _
                        ex.Message)
        End Try

    End Sub

#End Region


#Region "Browse Records"

    Sub MoveFirst()
        ' Each move runs CheckForChanges first and re-tests the position before changing it, then
        ' loads the target record by its ID from IDs.
        If CurrentIndex <> 0 Then
            CheckForChanges()
            If CurrentIndex <> 0 Then
                CurrentIndex = 0
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

    Sub MoveLast()
        If CurrentIndex <> IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex <> IDs.Length - 1 Then
                CurrentIndex = IDs.Length - 1
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

    Sub MoveNext()
        ' Example: with three IDs and CurrentIndex = 1, the test 1 < 2 passes, so the index moves
        ' to 2 and IDs(2) is loaded. At index 2 the test fails and nothing happens.
        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then
                CurrentIndex += 1
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

    Sub MovePrevious()
        If CurrentIndex > 0 Then
            CheckForChanges()
            If CurrentIndex > 0 Then

                CurrentIndex -= 1
            End If
            InitData(CInt(IDs(CurrentIndex)))
            EnableNavigation()
        End If
    End Sub

#End Region


#Region " Enable/Disable Fields "

    ''' <summary>
    ''' Edit mode toggles only the save button and the description box; the ID box is never made
    ''' editable here.
    ''' </summary>
    Overrides Sub EnableFields(ByVal bEnable As Boolean)

        ' ToolBar
        Toolbar1.SaveEnabled = bEnable

        ' Fields
        txt_Descr.ReadOnly = Not bEnable

    End Sub

#End Region


#Region " Browse Record code "

    Private Sub EnableNavigation()

        If IDs Is Nothing Then
            Me.Toolbar1.FirstEnabled = False
            Me.Toolbar1.LastEnabled = False
            Me.Toolbar1.NextEnabled = False
            Me.Toolbar1.PreviousEnabled = False
        Else
            ' First and Previous are on when past the first entry; Last and Next are on when
            ' before the last. For a new record with CurrentIndex = -1, First and Previous are
            ' off, while Last and Next stay on if IDs has any entries.
            Me.Toolbar1.FirstEnabled = CurrentIndex > 0
            Me.Toolbar1.LastEnabled = CurrentIndex < IDs.Length - 1
            Me.Toolbar1.NextEnabled = CurrentIndex < IDs.Length - 1
            Me.Toolbar1.PreviousEnabled = CurrentIndex > 0
        End If

    End Sub

#End Region


#Region " KeyDown Event Clause "

    Private Sub frm_EditEmpl_Status_KeyDown(ByVal sender As Object, _
                                ByVal e As System.Windows.Forms.KeyEventArgs) _
                                Handles MyBase.KeyDown


        ' Function keys map onto the same toolbar tags, so they pass the same enabled-state checks
        ' as the buttons.
        If e.KeyCode = Keys.Escape Then
            Me.Close()


        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)


        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)


        ElseIf e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            ' F10 and F1 are marked handled so the key is not processed further after the action.
            e.Handled = True

        
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True

        ElseIf e.KeyCode = Keys.F8 Then

            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If

    End Sub

#End Region

#Region " Show Record "

    Private Sub ShowRec()

        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        ' CurrentIndex is passed unchanged, so a new record shows -1 and a saved record shows its
        ' zero-based position.
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

#End Region

End Class
