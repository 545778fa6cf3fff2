' Edits one route record, showing its ID and description, and lets the user step through a list of
' route IDs held in IDs with CurrentIndex pointing at the shown entry. InitData(ID) loads a record
' through DAL.Load_Data and hands it to InitData(Route), which fills the text boxes and keeps a
' snapshot in OLD_o. Toolbar buttons and function keys pass through ToolBar1_ButtonClick to the
' navigation, save, new and delete routines. Each save or delete is logged with DAL.Globals.Trace,
' and ChangesMade is set so the caller can tell that data changed.
Partial Public Class frm_EditRoute

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    ''' <summary>
    ''' Record IDs for navigation, filled by the caller; a successful insert appends the new ID
    ''' here.
    ''' </summary>
    Public IDs() As Integer
    ''' <summary>
    ''' Zero-based position in IDs of the shown record; NewRecord sets it to -1 while a blank record
    ''' is shown.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set only after a successful save or delete, and never cleared here.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Values as last loaded, passed to Trace as the before-state of an insert, update or delete.
    ''' </summary>
    Dim OLD_o As New Objects.Route

    ''' <summary>
    ''' Shows the record read-only with Save disabled if exactly one route matches pID; zero or
    ''' several matches give blank, editable fields.
    ''' </summary>
    Overloads Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim olist As Objects.Route() = DAL.Load_Data.LoadAllRouteFromDb(CStr(pID), "", -1).ToArray


        If olist.Length = 1 Then
            InitData(olist(0))
            Changed = False
            EnableFields(False)
        Else
            Dim route As Objects.Route = Nothing
            InitData(route)
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Nothing clears both text boxes and leaves OLD_o as it was.
    ''' </summary>
    Overloads Sub InitData(ByVal o As Objects.Route)
        Read_Actions()

        If o IsNot Nothing Then
            txt_ID.Text = o.Route_ID
            txt_Descr.Text = o.Route_Descr
            OLD_o.Route_ID = o.Route_ID
            OLD_o.Route_Descr = o.Route_Descr
        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""
        End If
        EnableNavigation()
        ShowRec()

    End Sub

    ''' <summary>
    ''' Returns False without writing when the description is empty or the database call throws;
    ''' ChangesMade is set only on success.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Route
        Dim i As Integer
        Try
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txt_Descr.Focus()
                Return False
            End If
            ' An empty ID means the record has never been saved, so it is inserted; otherwise the
            ' existing row is updated.
            If txt_ID.Text = "" Then
                o.Route_ID = txt_ID.Text
                o.Route_Descr = txt_Descr.Text

                ' The insert returns the new key, which goes back into the text box and into o so
                ' the trace records the real ID.
                i = CInt(DAL.Provide_Data.AddSqlRoute(o))

                txt_ID.Text = i
                o.Route_ID = txt_ID.Text

                DAL.Globals.Trace("Insert", OLD_o, o)

                ' Grows IDs by one and points CurrentIndex at the new entry, e.g. a length-3 array
                ' becomes length 4 with the new ID at index 3; a missing array becomes a
                ' one-element array.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = i
                CurrentIndex = IDs.Length - 1

            Else
                o.Route_ID = txt_ID.Text
                o.Route_Descr = txt_Descr.Text

                DAL.Provide_Data.UpdateSqlRoute(o)
                DAL.Globals.Trace("UpDate", OLD_o, o)
            End If
            ChangesMade = True
            Return True

        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " + vbCrLf + vbCrLf + ex.Message)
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
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave
                ' Reloading by the saved ID shows the record read-only again and disables Save.
                If SaveRecord() Then
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagExit
                Me.Close()
            Case API.ButtonTag.tagAdmin
                ' The F8 keystroke is sent after closing, so it goes to whichever window then has
                ' focus.
                Me.Close()
                SendKeys.Send("{F8}")

            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select

    End Sub

    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then

            Dim o As Objects.Route = Nothing
            InitData(o)

            Changed = False
            EnableFields(True)

            ' With index -1, First and Previous are disabled, while Next and Last stay enabled
            ' whenever IDs has entries, so Next moves to index 0.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()

        Dim dlg As DialogResult

        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        dlg = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)

        If dlg <> DialogResult.Yes Then Exit Sub


        Try
            ' On success the trace gets a route carrying only the ID, and the form closes without
            ' removing the ID from IDs.
            DAL.Provide_Data.DeleteSqlRoute(CLng(txt_ID.Text))

            Dim o_new As New Objects.Route
            o_new.Route_ID = txt_ID.Text
            DAL.Globals.Trace("Delete", OLD_o, o_new)

            ChangesMade = True
            Me.Close()

        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" + vbCrLf + vbCrLf + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The Move routines index into IDs and so rely on it being set; EnableNavigation disables
    ''' their buttons when IDs is Nothing.
    ''' </summary>
    Sub MoveFirst()
        If Not CurrentIndex = 0 Then
            CheckForChanges()

            If Not CurrentIndex = 0 Then
                CurrentIndex = 0
            End If
            InitData(IDs(CurrentIndex))

            EnableNavigation()

        End If
    End Sub
    Sub MoveLast()
        If Not CurrentIndex = IDs.Length - 1 Then
            CheckForChanges()
            If Not CurrentIndex = IDs.Length - 1 Then
                CurrentIndex = IDs.Length - 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()

        End If
    End Sub
    Sub MoveNext()
        If CurrentIndex < IDs.Length - 1 Then
            CheckForChanges()
            If CurrentIndex < IDs.Length - 1 Then
                CurrentIndex += 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()

        End If
    End Sub

    Sub MovePrevious()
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
    ''' Only the description is made editable; the ID box is never unlocked here.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
            Toolbar1.SaveEnabled = bEnable
            Me.txt_Descr.ReadOnly = Not bEnable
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
    ''' Each shortcut checks the same button's Enabled state the toolbar would, then runs through
    ''' ToolBar1_ButtonClick.
    ''' </summary>
    Private Sub frm_EditRoute_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
            Exit Sub
        End If
        If e.KeyCode = Keys.F2 Then
            If Toolbar1.bt_Edit.Enabled Then ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
            Exit Sub
        End If
        If e.KeyCode = Keys.F3 Then
            If Toolbar1.bt_New.Enabled Then ToolBar1_ButtonClick(API.ButtonTag.tagNew)
            Exit Sub
        End If
        If e.KeyCode = Keys.F10 Then
            If Toolbar1.bt_Save.Enabled Then
                ToolBar1_ButtonClick(API.ButtonTag.tagSave)
                e.Handled = True
            End If
            Exit Sub

        End If
        If e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
            Exit Sub
        End If

        If e.KeyCode = Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
            Exit Sub
        End If

    End Sub
    ''' <summary>
    ''' CurrentRecord receives the zero-based index, so it is -1 for an unsaved new record.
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
