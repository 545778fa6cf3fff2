''' <summary>
''' Edits one Works record (ID and description) at a time and steps through the record IDs held in
''' IDs, with CurrentIndex pointing at the one shown. Loading by ID goes through InitData(Integer),
''' which fetches from the DAL and hands the result to InitData(Works); that fills the text boxes
''' and copies the values into OLD_o. OLD_o is then passed to DAL.Globals.Trace as the before image
''' on insert, update and delete. Toolbar clicks and function keys both go through
''' ToolBar1_ButtonClick. An empty txt_ID marks an unsaved record: SaveRecord inserts it and
''' DeleteRecord refuses it.
''' </summary>
Public Class frm_EditWorks
    Inherits frm_EditBase
    ''' <summary>
    ''' IDs is the ordered list the navigation buttons walk. CurrentIndex is a zero-based index into
    ''' it, or -1 while a new, unsaved record is shown.
    ''' </summary>
    Public IDs() As Integer
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Holds the values of the last record loaded through InitData(Works); showing a blank record
    ''' does not reset it.
    ''' </summary>
    Private OLD_o As New Objects.Works

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor

        Dim o() As Objects.Works

        ' Exactly one match shows that record read-only; no match or several matches give a blank,
        ' editable form.
        o = DAL.Load_Data.LoadAllWorksFromDb(CStr(pID), "", -1).ToArray

        If o.Length = 1 Then
            InitData(o(0))
            Changed = False
            EnableFields(False)

        Else
            Dim null As Objects.Works = Nothing
            InitData(null)
            Changed = False
            EnableFields(True)

        End If

        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Read_Actions runs before the fields are filled. The call ends with EnableNavigation and
    ''' ShowRec, so the toolbar matches the record whichever overload was used.
    ''' </summary>
    Public Sub InitData(ByVal o As Objects.Works)
        Read_Actions()
        If Not o Is Nothing Then
            txt_ID.Text = o.Work_ID
            txt_Descr.Text = o.Work_Descr

            OLD_o.Work_ID = o.Work_ID
            OLD_o.Work_Descr = o.Work_Descr

        Else
            txt_ID.Text = ""
            txt_Descr.Text = ""

        End If

        EnableNavigation()
        ShowRec()
    End Sub


    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Objects.Works
        Dim Tmp_ID As Integer


        Try
            ' The description is checked before any database call, so an empty one never reaches
            ' the insert or update.
            If txt_Descr.Text = "" Then
                MessageBox.Show("Το πεδίο 'Περιγραφή' δεν μπορεί να είναι κενό.", _
                "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                txt_Descr.Focus()
                Return False
            End If

            ' An empty ID means the record is new. AddSqlWorks returns the generated key, which is
            ' written back to txt_ID, so a later save updates it and the CInt reload after tagSave
            ' succeeds.
            If txt_ID.Text = "" Then
                o.Work_ID = txt_ID.Text
                o.Work_Descr = txt_Descr.Text

                Tmp_ID = DAL.Provide_Data.AddSqlWorks(o)

                txt_ID.Text = Tmp_ID
                o.Work_ID = txt_ID.Text
                DAL.Globals.Trace("Insert", OLD_o, o)

                ' Appends the new ID. With 3 IDs, ReDim Preserve IDs(3) gives 4 slots, the key
                ' goes to index 3 and CurrentIndex becomes 3. With no list, ReDim IDs(0) gives a
                ' single slot at index 0.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                IDs(IDs.Length - 1) = Tmp_ID
                CurrentIndex = IDs.Length - 1

            Else
                o.Work_ID = txt_ID.Text
                o.Work_Descr = txt_Descr.Text

                DAL.Provide_Data.UpdateSqlWorks(o)

                DAL.Globals.Trace("UpDate", OLD_o, o)

            End If

            ChangesMade = True
            Return True

        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & _
                            ex.Message)
            Return False
        End Try

    End Function

    Private Sub ToolBar1_ButtonClick(ByVal sTag As API.ButtonTag) Handles Toolbar1.ButtonClick

        Select Case sTag
            Case API.ButtonTag.tagNext ' Μετάβαση στην επόμενη εγγραφή
                MoveNext()
                ShowRec()
            Case API.ButtonTag.tagPrevious ' Μετάβαση στην προηγούμενη εγγραφή
                MovePrevious()
                ShowRec()
            Case API.ButtonTag.tagFirst ' Μετάβαση στην πρώτη εγγραφή
                MoveFirst()
                ShowRec()
            Case API.ButtonTag.tagLast ' Μετάβαση στην τελευταίο εγγραφή
                MoveLast()
                ShowRec()
            Case API.ButtonTag.tagDelete
                DeleteRecord()
            Case API.ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew ' Δημιουργία νέας εγγραφής
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave ' Αποθήκευση εγγραφής
                ' F10 also reaches this point, so the save state is checked here and not only
                ' through the button.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If Me.SaveRecord Then
                    ' Reloading by ID brings the record back from the database and makes the
                    ' fields read-only again; CurrentIndex is left as it is.
                    Me.InitData(CInt(txt_ID.Text))

                End If
            Case API.ButtonTag.tagExit ' Έξοδος
                Me.Close()
            Case API.ButtonTag.tagSearch
                ' The form closes first, and the F8 keystroke then goes to whatever window gets
                ' focus.
                Me.Close()
                SendKeys.Send("{F8}")

            Case API.ButtonTag.tagHelp
                API.ShowHelp("Gen_Form")
        End Select

    End Sub


    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim [Nothing] As Objects.Works = Nothing
            InitData([Nothing])
            Changed = False
            EnableFields(True)
            ' With CurrentIndex at -1, EnableNavigation turns off First and Previous. Next and
            ' Last stay on for any non-empty list, and Next then loads index 0.
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Return
        End If
        Dim reply As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", _
                                                    "Επιβεβαίωση", MessageBoxButtons.YesNo, _
                                                    MessageBoxIcon.Question, _
                                                    MessageBoxDefaultButton.Button1)
        If reply <> DialogResult.Yes Then Exit Sub

        Try
            ' The ID text is converted with CLng for the delete call.
            DAL.Provide_Data.DeleteSqlWorks(CLng(txt_ID.Text))


            ' The after image passed to Trace carries only the deleted ID.
            Dim oWorks As New Objects.Works
            oWorks.Work_ID = txt_ID.Text

            DAL.Globals.Trace("Delete", OLD_o, oWorks)
            ChangesMade = True

            ' The form closes after a delete, so IDs is never shortened here.
            Me.Close()


        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & _
                            ex.Message)
        End Try

    End Sub


    ''' <summary>
    ''' The outer test skips the reload when the record is already shown. The index is tested again
    ''' after CheckForChanges, since SaveRecord can move CurrentIndex when it inserts.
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


    ''' <summary>
    ''' Only the description becomes editable; the ID is filled by the database on insert.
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
            ' First and Previous are on above index 0; Last and Next are on below the final index.
            Toolbar1.FirstEnabled = (CurrentIndex > 0)
            Toolbar1.LastEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.NextEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.PreviousEnabled = (CurrentIndex > 0)

        End If

    End Sub

    Private Sub frm_EditWorks_KeyDown(ByVal sender As Object, _
    ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' Only F10 and F1 set Handled; the other keys are passed on as usual.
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

    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length

        End If
        ' The toolbar gets the zero-based index as it is, including -1 for a new record.
        Toolbar1.CurrentRecord = CurrentIndex

    End Sub

End Class
