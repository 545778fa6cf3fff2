' Edits one Pro_Timol_Cat_KA record at a time, holding a description and a value chosen in
' cmb_Exoda, and lets the user step through a list of record IDs kept in IDs. Toolbar clicks and
' function keys both pass through ToolBar1_ButtonClick, which dispatches to navigation, new, save
' and delete. Every load goes through InitData, which fills the fields and then refreshes the
' navigation buttons and the record counter. IDs and CurrentIndex are the state that navigation,
' saving and the counter all read. A save inserts when txt_ID is empty and updates otherwise, and
' the saved ID is then reloaded.
Imports System.ComponentModel
Public Class frm_Edit_Prot_Timol_Cat

    Inherits Fleet_Manage.Client.frm_EditBase

    ''' <summary>
    ''' Ordered record IDs the form can step through. Nothing means there is no navigation list, and
    ''' a newly inserted record is appended at the end.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Position in IDs of the shown record. NewRecord sets it to -1 while an unsaved record is
    ''' shown.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set to True after any successful save or delete and never reset here, so it tells whether
    ''' the database was written during the form's life.
    ''' </summary>
    Public ChangesMade As Boolean = False

    Public Sub New()
        MyBase.New()
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Looks the ID up through LoadAllPro_Timol_Cat_KAFromDb. Only an exact single match is shown,
    ''' and it is shown read-only; zero or several matches give an empty, editable form instead.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
        Dim arrScope() As Fleet_Manage.Objects.Pro_Timol_Cat_KA
        arrScope = Fleet_Manage.DAL.Load_Data.LoadAllPro_Timol_Cat_KAFromDb(pID, "", "", -1).ToArray()

        If arrScope.Length = 1 Then
            InitData(arrScope(0))
            Changed = False
            EnableFields(False)
        Else
            Dim oScope As Fleet_Manage.Objects.Pro_Timol_Cat_KA = Nothing
            InitData(oScope)
            Changed = False
            EnableFields(True)
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Public Sub PreloadData()
        cmb_Exoda.Init("Oik_Exoda", False, "", "", "")
    End Sub

    ''' <summary>
    ''' Passing Nothing clears every field. Read_Actions runs first on every load.
    ''' </summary>
    Public Sub InitData(ByVal o As Fleet_Manage.Objects.Pro_Timol_Cat_KA)

        Read_Actions()

        If o IsNot Nothing Then
            txt_ID.Text = o.P_ID
            txt_P_Cat_Descr.Text = o.P_Cat_Descr
            cmb_Exoda.BoundText = o.P_KA
            cmb_Exoda.BoundID = 1
        Else
            txt_ID.Text = ""
            txt_P_Cat_Descr.Text = ""
            cmb_Exoda.BoundText = ""
            cmb_Exoda.BoundID = Nothing
        End If

        ' Navigation and the counter are refreshed on every load using the current CurrentIndex,
        ' so a caller that changes the index afterwards must refresh them again.
        EnableNavigation()

        ShowRec()
    End Sub


    ''' <summary>
    ''' Both fields are required. Each failed check shows a message, focuses the empty control and
    ''' returns False without touching the database. Any exception from the data layer is shown and
    ''' also returns False.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Fleet_Manage.Objects.Pro_Timol_Cat_KA
        Dim newID As Integer
        Try

            If txt_P_Cat_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_P_Cat_Descr.Focus()
                Return False
            End If

            If cmb_Exoda.BoundText = "" Then
                MessageBox.Show("Το πεδίο 'Κ.Α.' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cmb_Exoda.Focus()
                Return False
            End If

            ' An empty ID means the record was never saved, so it is inserted. The returned ID is
            ' written back to txt_ID, which makes the next save an update.
            If txt_ID.Text = "" Then
                o.P_Cat_Descr = txt_P_Cat_Descr.Text
                o.P_App_ID = DAL.Globals.App_ID
                o.P_KA = cmb_Exoda.BoundText

                newID = Fleet_Manage.DAL.Provide_Data.AddSqlPro_Timol_Cat_KA(o)
                txt_ID.Text = newID

                ' The new ID is appended and becomes current: with IDs {5, 9} and newID 12, IDs
                ' becomes {5, 9, 12} and CurrentIndex 2. With no list, IDs becomes {12} and
                ' CurrentIndex 0.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = newID
                CurrentIndex = IDs.Length - 1

            Else

                o.P_ID = txt_ID.Text
                o.P_Cat_Descr = txt_P_Cat_Descr.Text
                o.P_App_ID = DAL.Globals.App_ID
                o.P_KA = cmb_Exoda.BoundText

                Fleet_Manage.DAL.Provide_Data.UpdateSqlPro_Timol_Cat_KA(o)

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
                If Toolbar1.bt_Edit.Enabled Then EnableFields(True)
            Case API.ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                ' After a good save the record is reloaded by its ID, which also puts the form
                ' back to read-only.
                If SaveRecord() Then
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagExit
                Me.Close()
            Case API.ButtonTag.tagCalculator
                ' The form is closed first, and then an F8 keystroke is sent to whichever window
                ' receives input next.
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select
    End Sub

    Private Sub NewRecord()
        ' Does nothing while the toolbar's New button is disabled, so F3 follows the same state as
        ' the button.
        If Toolbar1.bt_New.Enabled Then
            Dim o As Fleet_Manage.Objects.Pro_Timol_Cat_KA = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
            ' InitData already refreshed the toolbar with the old index, so the buttons and
            ' counter are refreshed again after setting -1. With IDs {5, 9, 12}, an index of -1
            ' turns First and Previous off and Next and Last on.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()

        ' An unsaved record has no ID to delete.
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim result As System.Windows.Forms.DialogResult
        result = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If result <> Windows.Forms.DialogResult.Yes Then Return

        ' On success the form closes. On failure it stays open with the record still shown.
        Try
            Fleet_Manage.DAL.Provide_Data.DeleteSqlPro_Timol_Cat_KA(CLng(txt_ID.Text))
            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbNewLine & vbNewLine & ex.Message)
        End Try

    End Sub

#Region "Navigation"

    ''' <summary>
    ''' Each move calls CheckForChanges and ignores its result, tests the bound again, then loads
    ''' IDs(CurrentIndex) through InitData. MoveFirst and MoveLast do nothing when the form is
    ''' already at that end.
    ''' </summary>
    Public Sub MoveFirst()
        If CurrentIndex <> 0 Then
            CheckForChanges()
            If CurrentIndex <> 0 Then CurrentIndex = 0
            InitData(IDs(CurrentIndex))
            EnableNavigation()

        End If

    End Sub

    Public Sub MoveLast()
        If CurrentIndex <> IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex <> IDs.Length - 1 Then CurrentIndex = IDs.Length - 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()

        End If

    End Sub

    ''' <summary>
    ''' From CurrentIndex -1 after NewRecord, MoveNext loads the first entry of IDs.
    ''' </summary>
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

#End Region

    ''' <summary>
    ''' Only the save button and the two editable fields follow the flag. txt_ID is never made
    ''' editable here.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_P_Cat_Descr.ReadOnly = Not bEnable
        cmb_Exoda.ReadOnly = Not bEnable
    End Sub

    ''' <summary>
    ''' With no list, all four buttons are disabled. Otherwise First and Previous need an earlier
    ''' entry, and Next and Last need a later one.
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

    Private Sub frm_Edit_Prot_Timol_Cat_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        ' Close form using Esc
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If

        ' Edit record using F2
        If e.KeyCode = Keys.F2 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
            Exit Sub
        End If

        ' Add record using F3
        If e.KeyCode = Keys.F3 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagNew)
            Exit Sub
        End If

        ' Save record using F10
        If e.KeyCode = Keys.F10 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
            Exit Sub
        End If

        'Help
        If e.KeyCode = Keys.F1 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
            Exit Sub
        End If

        If e.KeyCode = Keys.F8 Then
            Call ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
            Exit Sub
        End If


    End Sub

    ''' <summary>
    ''' CurrentRecord receives the raw zero-based index, which is -1 for an unsaved new record.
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
