' A Windows form views and edits one fuel type record (an ID and a description) and steps through
' an ordered list of record IDs that the caller supplies in IDs and CurrentIndex. Loading by ID
' goes through the data layer into InitData(Fuel_Type), which fills the text boxes, keeps a
' snapshot in OLD_o, and refreshes the toolbar through EnableNavigation and ShowRec. Toolbar
' clicks and function keys both go through ToolBar1_ButtonClick. Saving inserts when the ID box is
' empty and updates otherwise, then reloads the record by its ID and locks it again. Navigation
' methods expect IDs to be set.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Public Class frm_EditFuel_Type
    Inherits frm_EditBase

#Region " Member variables and properties"
    ''' <summary>
    ''' Record IDs that navigation walks through. SaveRecord appends to this array after an insert,
    ''' and CurrentIndex points into it, with -1 meaning a new, unsaved record.
    ''' </summary>
    Public IDs() As Integer
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set to True after any successful save or delete, so code that opened the form can read it
    ''' once the form has closed.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Snapshot of the last loaded record, passed to Globals.Trace as the before-state. It is only
    ''' overwritten when a non-null record loads, so after NewRecord it still holds the previous
    ''' record's values.
    ''' </summary>
    Private OLD_o As New Fuel_Type

#End Region

#Region " Construction & Initialization "
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub
#End Region

#Region " Open/Close handlers"
    ''' <summary>
    ''' If exactly one row matches pID, it is shown read-only. If there are none or several, the
    ''' form shows blank, editable fields.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Dim Data() As Fuel_Type

        Me.Cursor = Cursors.WaitCursor

        Data = DAL.Load_Data.LoadAllFuel_TypeFromDb(pID, "", -1).ToArray

        If Data.Length = 1 Then
            InitData(Data(0))
            Changed = False
            EnableFields(False)
        Else
            Dim o As Fuel_Type = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub
#End Region

#Region " Data Handling"
    ''' <summary>
    ''' Passing Nothing clears both boxes, which is how a new record starts.
    ''' </summary>
    Public Sub InitData(ByVal o As Fuel_Type)

        Read_Actions()

        If o IsNot Nothing Then
            txt_ID.Text = o.Fuel_Type_ID
            txt_Descr.Text = o.Fuel_Type_Descr


            OLD_o.Fuel_Type_ID = o.Fuel_Type_ID
            OLD_o.Fuel_Type_Descr = o.Fuel_Type_Descr

        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""

        End If
        EnableNavigation()
        ShowRec()
    End Sub
    ''' <summary>
    ''' An empty ID box selects an insert and a filled one selects an update. The caller reloads by
    ''' ID only when this returns True.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Fuel_Type
        Dim id As Integer

        Try

            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_Descr.Focus()
                Return False
            End If


            If txt_ID.Text = "" Then

                o.Fuel_Type_ID = txt_ID.Text
                o.Fuel_Type_Descr = txt_Descr.Text

                id = DAL.Provide_Data.AddSqlFuel_Type(o)

                txt_ID.Text = id
                o.Fuel_Type_ID = txt_ID.Text



                Globals.Trace("Insert", OLD_o, o)
                ' Grows IDs by one and points at the new ID. For example, IDs {4, 7} becomes
                ' length 3, so IDs(2) holds the new ID and CurrentIndex is 2. When IDs is Nothing,
                ' it becomes a single-element array at index 0.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = id
                CurrentIndex = IDs.Length - 1



            Else

                o.Fuel_Type_ID = txt_ID.Text
                o.Fuel_Type_Descr = txt_Descr.Text

                DAL.Provide_Data.UpdateSqlFuel_Type(o)

                Globals.Trace("UpDate", OLD_o, o)
            End If

            ChangesMade = True

            Return True
        Catch Ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & Ex.Message)
            Return False

        End Try
    End Function
#End Region

#Region " Navigation & actions "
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

            Case API.ButtonTag.tagDeleteRecord
                DeleteRecord()

            Case API.ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If

            Case API.ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()

            Case API.ButtonTag.tagSave
                ' F10 also routes here, so this check keeps the key from saving while the fields
                ' are locked.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    ' Reloading by the saved ID puts the form back into read-only mode and resets
                    ' Changed.
                    InitData(CInt(txt_ID.Text))
                End If

            Case API.ButtonTag.tagCancel
                Me.Close()

            Case API.ButtonTag.tagSearch
                Me.Close()
                ' Closes the form, then queues an F8 keystroke for whichever window has focus
                ' next.
                SendKeys.Send("{F8}")

            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")

        End Select
    End Sub
    ''' <summary>
    ''' CurrentIndex -1 disables First and Previous, because -1 &gt; 0 is false. Next and Last stay
    ''' enabled whenever IDs is non-empty, so the user can leave a blank record.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim o As Fuel_Type = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub
    ''' <summary>
    ''' Deletes only a saved record and only after a Yes answer. On success the form closes instead
    ''' of moving to another record.
    ''' </summary>
    Private Sub DeleteRecord()
        Dim r As DialogResult
        Dim o As Fuel_Type
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        r = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

        If r <> Windows.Forms.DialogResult.Yes Then
            Exit Sub
        End If

        Try
            DAL.Provide_Data.DeleteSqlFuel_Type(CLng(txt_ID.Text))
            o = New Fuel_Type

            o.Fuel_Type_ID = txt_ID.Text
            Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            Me.Close()

        Catch Ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & Ex.Message)
        End Try

    End Sub
    ''' <summary>
    ''' Each Move method runs CheckForChanges first, then sets the index, then loads
    ''' IDs(CurrentIndex) and refreshes the buttons.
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
            If CurrentIndex <> IDs.Length - 1 Then
                CurrentIndex = IDs.Length - 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub
    ''' <summary>
    ''' For example, with three IDs and CurrentIndex 1, this loads IDs(2), and EnableNavigation then
    ''' disables Next and Last.
    ''' </summary>
    Public Sub MoveNext()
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

#Region " Enable Fields & Navigation "
    ''' <summary>
    ''' Only Save and the description are toggled. The ID box is left as it is.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_Descr.ReadOnly = Not bEnable

    End Sub
    ''' <summary>
    ''' With IDs {4, 7, 9} and CurrentIndex 0, First and Previous are off and Next and Last are on.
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
#End Region

#Region " Keyboard Short Cut keys "
    ''' <summary>
    ''' F10 and F1 set Handled so the key is not processed further once the action has run.
    ''' </summary>
    Private Sub frm_EditFuel_Type_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then MyBase.Close()
        If e.KeyCode = Keys.F2 Then ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        If e.KeyCode = Keys.F3 Then ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        If e.KeyCode = Keys.F10 Then ToolBar1_ButtonClick(API.ButtonTag.tagSave) : e.Handled = True
        If e.KeyCode = Keys.F1 Then ToolBar1_ButtonClick(API.ButtonTag.tagHelp) : e.Handled = True
        If e.KeyCode = Keys.F8 Then ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
    End Sub
#End Region

#Region " Extras"
    ''' <summary>
    ''' Passes the zero-based index unchanged, so a new record reports -1.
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
