' Edits one event type record, holding an ID and a description, and lets the user step through a
' list of record IDs kept in IDs, with CurrentIndex pointing into it. InitData loads a record by
' ID through the data layer, fills the text boxes and copies the values into OLD_o, which Trace
' receives later as the "before" state for inserts, updates and deletes. Toolbar clicks and
' function keys both go through ToolBar1_ButtonClick, which sends each action to the move, new,
' save or delete routine. Each move reloads by ID and then refreshes the navigation buttons and
' the record counter.
Option Strict Off
Option Explicit On 

Imports Fleet_Manage.Objects.Event_Type
Imports Fleet_Manage.DAL.Load_Data
Imports Fleet_Manage.DAL.Provide_Data
Imports Fleet_Manage.DAL.Globals

Public Class frm_EditEvent_Type
    Inherits Fleet_Manage.Client.frm_EditBase

    ''' <summary>
    ''' Stays Nothing until a caller assigns it or the first insert creates it. The Move methods
    ''' index it with CurrentIndex directly, so CurrentIndex must stay within its bounds.
    ''' </summary>
    Public IDs() As Integer
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Overwritten only when a non-null record is loaded, so after NewRecord it still holds the
    ''' values of the last record shown.
    ''' </summary>
    Dim OLD_o As New Objects.Event_Type()

    Public Sub New()
        MyBase.New()

        InitializeComponent()
    End Sub

#Region " Init Data "
    Public Overloads Sub InitData(ByVal pID As Integer)
        Dim o As Objects.Event_Type()

        Me.Cursor = Cursors.WaitCursor
        o = LoadAllEvent_TypeFromDb(pID, "", -1).ToArray
        ' A single match is shown read-only. Zero or several matches leave a blank, editable form.
        If o.Length = 1 Then
            InitData(o(0))
            Changed = False
            EnableFields(False)
        Else
            Dim oo As Objects.Event_Type = Nothing
            InitData(oo)
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Overloads Sub InitData(ByVal o As Objects.Event_Type)
        Read_Actions()

        If Not o Is Nothing Then
            txt_ID.Text = o.Event_Type_ID
            txt_Descr.Text = o.Event_Type_Descr
            OLD_o.Event_Type_ID = o.Event_Type_ID
            OLD_o.Event_Type_Descr = o.Event_Type_Descr
        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If
        EnableNavigation()
        ShowRec()
    End Sub


#End Region

#Region " Save data "

    ''' <summary>
    ''' A blank ID means insert and any other ID means update. Returns False when the description is
    ''' empty or the data call throws, and True otherwise.
    ''' </summary>
    Public Overloads Overrides Function SaveRecord() As Boolean
        Dim R As New Objects.Event_Type()
        Dim newID As Integer

        Try
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_Descr.Focus()
                Return False
            End If

            If txt_ID.Text = "" Then
                R.Event_Type_ID = txt_ID.Text
                R.Event_Type_Descr = txt_Descr.Text

                newID = AddSqlEvent_Type(R)

                txt_ID.Text = newID
                R.Event_Type_ID = txt_ID.Text
                Trace("Insert", OLD_o, R)

                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ' IDs grows by one element. For example, with three IDs, ReDim Preserve IDs(3)
                    ' gives four elements, and the new ID is stored at index 3, where CurrentIndex
                    ' then points.
                    ReDim Preserve IDs(IDs.Length)
                End If

                IDs(IDs.Length - 1) = newID
                CurrentIndex = IDs.Length - 1

            Else

                R.Event_Type_ID = txt_ID.Text
                R.Event_Type_Descr = txt_Descr.Text

                UpdateSqlEvent_Type(R)
                Trace("UpDate", OLD_o, R)
            End If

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
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If

            Case API.ButtonTag.tagNew
                ' NewRecord runs only when CheckForChanges returns True.
                If CheckForChanges() Then NewRecord()

            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                ' Reloading by the saved ID snapshots the stored values into OLD_o again and
                ' switches the form back to read-only.
                If SaveRecord() Then InitData(CInt(txt_ID.Text))

            Case API.ButtonTag.tagClose
                Me.Close()

            Case API.ButtonTag.tagSearch
                ' The F8 keystroke goes to whichever window has focus after this form closes.
                Me.Close()
                SendKeys.Send("{F8}")

            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select
    End Sub

    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim o As Objects.Event_Type = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
            ' An index of -1 disables First and Previous. Next and Last stay enabled whenever IDs
            ' holds at least one entry.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        Dim dlg As DialogResult
        Dim R As Objects.Event_Type

        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        dlg = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", _
           MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
           MessageBoxDefaultButton.Button1)

        If dlg <> DialogResult.Yes Then Exit Sub

        Try
            ' The trace record for a delete carries only the ID. The form closes on success, so it
            ' never navigates away from a deleted record.
            DeleteSqlEvent_Type(CLng(txt_ID.Text))

            R = New Objects.Event_Type()
            R.Event_Type_ID = txt_ID.Text
            Fleet_Manage.DAL.Globals.Trace("Delete", OLD_o, R)

            ChangesMade = True
            Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub

#End Region

#Region " Movements "
    Public Sub MoveFirst()
        If CurrentIndex <> 0 Then
            ' The return value of CheckForChanges is ignored here, so the move goes ahead either
            ' way. The same pattern appears in every Move method.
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
    Public Sub MoveNext()
        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then CurrentIndex = CurrentIndex + 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub
    Public Sub MovePrevious()
        If CurrentIndex > 0 Then
            CheckForChanges()
            If CurrentIndex > 0 Then CurrentIndex = CurrentIndex - 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub
#End Region

#Region " Help routines "
    ''' <summary>
    ''' Only the description becomes editable. The ID box is never unlocked, because IDs come from
    ''' the data layer on insert.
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
            ' For example, with three IDs and index 0, First and Previous are off while Next and
            ' Last are on. At index 2 the reverse holds.
            Toolbar1.FirstEnabled = CurrentIndex > 0
            Toolbar1.LastEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.NextEnabled = CurrentIndex < IDs.Length - 1
            Toolbar1.PreviousEnabled = CurrentIndex > 0
        End If
    End Sub
#End Region

    Private Sub frm_EditEvent_Type_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F10 Then
            ' F10 and F1 are marked handled so they are not processed further. The other keys
            ' leave Handled unset.
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub

#Region "ShowRec()"

    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If

        ' The toolbar receives the zero-based index as stored, including -1 for an unsaved new
        ' record.
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

#End Region

End Class
