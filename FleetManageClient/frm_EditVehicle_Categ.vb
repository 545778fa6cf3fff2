' Edits a single vehicle category record (code and description) and steps through a list of record
' IDs. IDs holds that list and CurrentIndex marks the position in it. InitData loads a record
' through Load_Data, fills the text boxes and copies the values into OLD_o, so that later saves
' and deletes can be traced against what was loaded. SaveRecord inserts when txt_ID is empty and
' updates otherwise, through Provide_Data. Toolbar clicks and function keys both go through
' ToolBar1_ButtonClick, and ChangesMade is set after each successful save or delete.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Public Class frm_EditVehicle_Categ : Inherits frm_EditBase

    ''' <summary>
    ''' Record IDs used for First/Previous/Next/Last; it stays Nothing until set by the caller or by
    ''' the first insert, and the navigation buttons are disabled while it is Nothing.
    ''' </summary>
    Public IDs() As Int32
    Public CurrentIndex As Int32
    Public Changed As Boolean = False

    'το ChangesMade γίνεται True οταν γίνει κάποια αποθήκευση
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Values of the last loaded record, passed as the "before" object to Globals.Trace; it is only
    ''' overwritten when a non-Nothing record is shown.
    ''' </summary>
    Private OLD_o As New Vehicle_Categ

#Region "Initialization - Constructors"

    Public Sub New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

#End Region

    Public Sub InitData(ByVal pID As Int32)

        Cursor = Cursors.WaitCursor

        ' Filters by ID only; the other criteria are left empty or -1. Exactly one match shows the
        ' record read-only, while zero or several matches give a blank, editable form.
        Dim oList() As Vehicle_Categ = Load_Data.LoadAllVehicle_CategFromDb(CStr(pID), "", "", -1).ToArray

        If oList.Length = 1 Then

            InitData(oList(0))
            Changed = False
            EnableFields(False)
        Else

            Dim o As Vehicle_Categ = Nothing

            InitData(o)
            Changed = False

            EnableFields(True)
        End If

        Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' A Nothing record clears the fields; either way the navigation buttons and record counter are
    ''' refreshed from IDs and CurrentIndex.
    ''' </summary>
    Public Sub InitData(ByVal o As Vehicle_Categ)


        Read_Actions()


        If Not o Is Nothing Then

            txt_ID.Text = o.Vehicle_Categ_ID

            txt_Code.Text = o.Vehicle_Categ_Code
            txt_Descr.Text = o.Vehicle_Categ_Descr

            OLD_o.Vehicle_Categ_ID = o.Vehicle_Categ_ID
            OLD_o.Vehicle_Categ_Code = o.Vehicle_Categ_Code
            OLD_o.Vehicle_Categ_Descr = o.Vehicle_Categ_Descr
        Else

            txt_ID.Text = ""

            txt_Code.Text = ""
            txt_Descr.Text = ""

        End If

        EnableNavigation()
        ShowRec()
    End Sub


    Public Overrides Function SaveRecord() As Boolean

        Dim o As New Vehicle_Categ

        Try
            'validate fields
            'description validation
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", _
                "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_Descr.Focus()
                Return False
            End If

            'insert 
            If txt_ID.Text = "" Then

                Dim ID As Int32

                ' txt_ID is empty on this branch, so the real ID only arrives as the return value
                ' of AddSqlVehicle_Categ below.
                o.Vehicle_Categ_ID = txt_ID.Text
                o.Vehicle_Categ_Code = txt_Code.Text
                o.Vehicle_Categ_Descr = txt_Descr.Text

                ID = Provide_Data.AddSqlVehicle_Categ(o)

                txt_ID.Text = CStr(ID)
                o.Vehicle_Categ_ID = txt_ID.Text

                Globals.Trace("Insert", OLD_o, o)

                ' Appends the new ID and makes it current; for example, with 3 IDs, ReDim Preserve
                ' IDs(3) gives 4 slots, the new ID goes to index 3 and CurrentIndex becomes 3. A
                ' Nothing list becomes one slot at index 0.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If

                IDs(IDs.Length - 1) = ID
                CurrentIndex = IDs.Length - 1

                'update
            Else

                o.Vehicle_Categ_ID = txt_ID.Text

                o.Vehicle_Categ_Code = txt_Code.Text
                o.Vehicle_Categ_Descr = txt_Descr.Text

                Provide_Data.UpdateSqlVehicle_Categ(o)

                Globals.Trace("UpDate", OLD_o, o)

            End If

            ChangesMade = True
            Return True

        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try

    End Function

#Region "Toolbar Handler"

    Private Overloads Sub ToolBar1_ButtonClick(ByVal sTag As API.ButtonTag) Handles Toolbar1.ButtonClick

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
                ' Reloading by the saved ID puts the form back into read-only mode and refreshes
                ' OLD_o for the next trace.
                If SaveRecord() Then InitData(CInt(txt_ID.Text))
            Case API.ButtonTag.tagExit
                Close()
            Case API.ButtonTag.tagSearch
                ' The form closes first, so the F8 keystroke goes to whichever window receives
                ' focus next.
                Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select
    End Sub

    Private Sub NewRecord()
        If Not Toolbar1.bt_New.Enabled Then Exit Sub
        Dim o As Vehicle_Categ = Nothing
        InitData(o)
        Changed = False
        EnableFields(True)

        ' -1 marks an unsaved record; with a non-empty IDs, First/Previous are then disabled and
        ' Next/Last enabled, and MoveNext or MoveFirst lands on index 0.
        CurrentIndex = -1
        EnableNavigation()
        ShowRec()

    End Sub
    Private Sub DeleteRecord()

        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
        Else
            Dim result As System.Windows.Forms.DialogResult
            result = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", _
                     MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

            ' Any answer other than Yes cancels the delete.
            If result <> Windows.Forms.DialogResult.Yes Then Exit Sub

            Try
                Provide_Data.DeleteSqlVehicle_Categ(CLng(txt_ID.Text))
                Dim o As New Vehicle_Categ

                o.Vehicle_Categ_ID = txt_ID.Text
                Globals.Trace("Delete", OLD_o, o)

                ChangesMade = True
                ' The form closes after deletion, so IDs is never shortened here.
                Close()
            Catch ex As Exception
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
            End Try
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Each Move method checks the bound, calls CheckForChanges (its result is ignored), rechecks
    ''' the index before changing it, then reloads the record by ID.
    ''' </summary>
    Public Sub MoveFirst()
        If Not CurrentIndex = 0 Then
            CheckForChanges()
            If Not CurrentIndex = 0 Then CurrentIndex = 0
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()
        ' Reads IDs.Length, so this is only reached when IDs is set; the toolbar buttons stay
        ' disabled otherwise.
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

#Region "Utility Functions"


    ''' <summary>
    ''' Controls the Save button and whether Code/Description can be typed in; txt_ID is never made
    ''' editable here.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_Code.ReadOnly = Not bEnable
        txt_Descr.ReadOnly = Not bEnable
    End Sub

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
    ''' F2, F3, F10, F1 and F8 reuse the toolbar paths; only F10 and F1 are marked handled.
    ''' </summary>
    Private Sub frm_EditVehicle_Categ_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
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

    ''' <summary>
    ''' Sends the list length and the zero-based CurrentIndex (which is -1 for a new record) to the
    ''' toolbar counter.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

#End Region

End Class
