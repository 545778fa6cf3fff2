' Edit form for one exhaust-gas check card that belongs to a vehicle. It loads a card by id
' through Load_Data, shows it read-only, and lets the user edit, create, delete or step through a
' list of ids from the toolbar or function keys. Saving validates the vehicle and dates, then
' inserts or updates through Provide_Data. IDs and CurrentIndex hold the navigation position, and
' every load or move refreshes the toolbar's buttons and record counter. To prefill the vehicle on
' a new card, call PreloadData before InitData.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Public Class frm_EditExhaustGas_Card
    Inherits frm_EditBase
#Region " Data structures "
    ''' <summary>
    ''' Ids the toolbar steps through; navigation indexes straight into it, and SaveRecord appends
    ''' each newly inserted id.
    ''' </summary>
    Public IDs As Integer()
    ''' <summary>
    ''' Zero-based position in IDs; NewRecord sets it to -1 while an unsaved card is shown.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' Set to True after any successful save or delete and never reset here, so it records whether
    ''' anything changed while the form was open.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Vehicle preset by PreloadData; applied only when the fields are cleared, and only if v_ID
    ''' &gt; 0 and v_Descr is non-empty.
    ''' </summary>
    Public v_ID As Integer = 0
    Public v_Descr As String = ""
    Private OLD_o As New ExhaustGas_Card
#End Region


#Region "New with Reference"
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

#End Region
#End Region


    Public Sub PreloadData(ByVal p_ID As Integer, ByVal pDescr As String)
        v_ID = p_ID
        v_Descr = pDescr
    End Sub

#Region " Load Data "
    ''' <summary>
    ''' Queries by pID and branches on the count: exactly one card is shown read-only, while any
    ''' other count, such as none, gives a blank editable form.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor


        Dim oDetails As ExhaustGas_Card() = Load_Data.LoadAllExhaustGas_CardFromDb(pID, "", "", "", "", "", "", -1).ToArray


        If oDetails.Length = 1 Then
            InitData(oDetails(0))
            Changed = False
            EnableFields(False)

        Else
            'Insert all controls here
            InitData(CType(Nothing, ExhaustGas_Card))
            Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Fills the controls from o, or clears them when o is Nothing, then refreshes the navigation
    ''' buttons and the record counter.
    ''' </summary>
    Public Sub InitData(ByVal o As ExhaustGas_Card)
        Read_Actions()

        If Not o Is Nothing Then

            txt_ID.Text = o.E_ID
            txt_Comment.Text = o.E_Comment
            ' The combo's display text joins the plate and the description with " - ", e.g. a
            ' plate and description show as "<plate> - <descr>".
            cmb_Vehicle.BoundText = o.Vehicle_PlateNo & " - " & o.Vehicle_Descr
            cmb_Vehicle.BoundID = o.E_Vehicle_ID
            dt_CDate.BindableValue = o.E_CheckDate
            dt_EDate.BindableValue = o.E_ExpireDate

            OLD_o = o
        Else
            'Clean fields
            txt_ID.Text = ""
            txt_Comment.Text = ""
            If v_ID > 0 AndAlso v_Descr <> "" Then
                cmb_Vehicle.BoundText = v_Descr
                cmb_Vehicle.BoundID = v_ID
            Else
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
            End If
            dt_CDate.BindableValue = Nothing
            ' Both BindableValue and Text are cleared so the date pickers show empty rather than a
            ' stale date.
            dt_CDate.Text = ""
            dt_EDate.BindableValue = Nothing
            dt_EDate.Text = ""

        End If

        EnableNavigation()
        ShowRec()
    End Sub
#End Region

#Region " Save Data "
    ''' <summary>
    ''' Returns True only after a successful insert or update. A missing vehicle, a failed date rule
    ''' or any exception shows a message and returns False without saving. An empty txt_ID selects
    ''' the insert path.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o_Details As New ExhaustGas_Card
        Dim ID As Integer
        Try
            If cmb_Vehicle.BoundID Is Nothing Then
                MessageBox.Show("Το πεδίο 'Όχημα' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                cmb_Vehicle.Focus()
                Return False
            End If


            If txt_ID.Text = "" Then        'NEW RECORD
                o_Details.E_ID = txt_ID.Text

                o_Details.E_Vehicle_ID = cmb_Vehicle.BoundID
                o_Details.E_Comment = txt_Comment.Text
                ' DBNull from an empty date picker becomes Nothing, so the later IsNot Nothing
                ' checks skip empty dates.
                o_Details.E_CheckDate = IIf(dt_CDate.BindableValue Is DBNull.Value, Nothing, dt_CDate.BindableValue)
                o_Details.E_ExpireDate = IIf(dt_EDate.BindableValue Is DBNull.Value, Nothing, dt_EDate.BindableValue)

                ' For a new card, a check date after today is rejected, and so is an expiry before
                ' the check date, e.g. check date 10th and expiry 5th. An empty check date skips
                ' both rules.
                If o_Details.E_CheckDate IsNot Nothing Then
                    If o_Details.E_CheckDate > Now.Date Then
                        Windows.Forms.MessageBox.Show("H 'Ημ/νία Ελέγχου' δεν γίνεται να είναι μεγαλύτερη της σημερινής", "Προσοχή...", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                        dt_CDate.Focus()
                        Return False
                    End If

                    If o_Details.E_ExpireDate IsNot Nothing Then
                        If o_Details.E_ExpireDate < o_Details.E_CheckDate Then
                            Windows.Forms.MessageBox.Show("H 'Ημ/νία Επόμενου Ελέγχου' δεν γίνεται να είναι μικρότερη της 'Ημ/νίας Ελέγχου'", "Προσοχή...", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Warning)
                            dt_EDate.Focus()
                            Return False
                        End If
                    End If

                End If


                ' The insert returns the new key, which is written back to txt_ID so that a later
                ' save takes the edit path.
                ID = Provide_Data.AddSqlExhaustGas_Card(o_Details)
                txt_ID.Text = ID
                o_Details.E_ID = txt_ID.Text


                ' Grows IDs by one and points CurrentIndex at the new id; e.g. with 3 ids, ReDim
                ' Preserve IDs(3) gives 4 slots and the new id lands at index 3, while a Nothing
                ' array becomes one slot at index 0.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If

                IDs(IDs.Length - 1) = ID
                CurrentIndex = IDs.Length - 1
            Else            'EDIT RECORD
                o_Details.E_ID = txt_ID.Text

                o_Details.E_Vehicle_ID = cmb_Vehicle.BoundID
                o_Details.E_Comment = txt_Comment.Text
                o_Details.E_CheckDate = IIf(dt_CDate.BindableValue Is DBNull.Value, Nothing, dt_CDate.BindableValue)
                o_Details.E_ExpireDate = IIf(dt_EDate.BindableValue Is DBNull.Value, Nothing, dt_EDate.BindableValue)

                ' For an existing card, only the order of the two dates is checked, and only when
                ' both are set.
                If o_Details.E_CheckDate > o_Details.E_ExpireDate AndAlso o_Details.E_CheckDate IsNot Nothing AndAlso o_Details.E_ExpireDate IsNot Nothing Then
                    MessageBox.Show("Δεν γίνεται η Ημερομηνία Ελέγχου να είναι μεγαλύτερη " & vbCrLf & "από την Ημερομηνία Επόμενου Ελέγχου.", "Προσοχή...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    dt_CDate.Focus()
                    Return False
                End If

                Provide_Data.UpdateSqlExhaustGas_Card(o_Details)

            End If
            ChangesMade = True
            Return True
        Catch ex As System.Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function

#Region " Main Form Toolbar Clicks "
    ''' <summary>
    ''' Handles toolbar buttons; each move is followed by ShowRec so the counter matches
    ''' CurrentIndex.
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
                If Toolbar1.bt_Edit.Enabled Then EnableFields(True)

            Case API.ButtonTag.tagNew
                ' A new blank card is opened only if CheckForChanges returns True.
                If CheckForChanges() Then NewRecord()

            Case API.ButtonTag.tagSave
                ' SaveEnabled follows EnableFields, so a read-only form ignores save. After
                ' success the card is reloaded by id, which makes it read-only again when the
                ' query finds exactly that one card.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                Dim bSucces As Boolean = SaveRecord()
                If bSucces Then
                    InitData(txt_ID.Text)
                End If

            Case API.ButtonTag.tagClose
                Me.Close()
            Case API.ButtonTag.tagSearch
                ' Closes the form, then sends an F8 keystroke to whatever window takes focus next.
                CheckForChanges()
                Me.Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
                Return
        End Select
    End Sub
#End Region

#End Region


#Region " Delete Record "
    ''' <summary>
    ''' Does nothing unless the New button is enabled. Otherwise it clears the fields and applies
    ''' any preset vehicle, sets CurrentIndex to -1 so Previous and First are disabled, and enables
    ''' editing.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            InitData(CType(Nothing, ExhaustGas_Card))
            Changed = False
            EnableFields(True)

            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    ''' <summary>
    ''' Requires a saved card. After a Yes answer it deletes by the id in txt_ID and closes the
    ''' form; on an error the message is shown and the form stays open.
    ''' </summary>
    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
        Else
            Dim answer As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
            If answer <> Windows.Forms.DialogResult.Yes Then Exit Sub

            Try
                Provide_Data.DeleteSqlExhaustGas_Card(txt_ID.Text)
                Dim oDeleted As New ExhaustGas_Card
                oDeleted.E_ID = txt_ID.Text

                ChangesMade = True
                Me.Close()
            Catch ex As System.Exception
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
            End Try
        End If
    End Sub
#End Region


#Region " Navigate between records "
    ''' <summary>
    ''' Each Move method does nothing at its boundary. Otherwise it calls CheckForChanges, ignores
    ''' its result, moves CurrentIndex and reloads that id from the database.
    ''' </summary>
    Public Sub MoveFirst()
        If (CurrentIndex <> 0) Then
            CheckForChanges()
            If (CurrentIndex <> 0) Then CurrentIndex = 0
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub
    Public Sub MoveLast()
        If (CurrentIndex <> (IDs.Length - 1)) Then
            CheckForChanges()
            If (CurrentIndex <> (IDs.Length - 1)) Then CurrentIndex = IDs.Length - 1
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub
    Public Sub MoveNext()
        If (CurrentIndex < (IDs.Length - 1)) Then
            CheckForChanges()
            If (CurrentIndex < (IDs.Length - 1)) Then CurrentIndex += 1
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

#Region " Enable Fields "
    ''' <summary>
    ''' Turns editing on or off together with the save button; txt_ID is never made editable here.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable

        txt_Comment.ReadOnly = Not bEnable
        cmb_Vehicle.ReadOnly = Not bEnable
        dt_CDate.Enabled = bEnable
        dt_EDate.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' With IDs of length 3, index 0 enables only Next and Last, index 2 enables only First and
    ''' Previous, and index -1 enables Next and Last.
    ''' </summary>
    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
        Else

            Toolbar1.FirstEnabled = CurrentIndex > 0
            Toolbar1.LastEnabled = CurrentIndex < (IDs.Length - 1)
            Toolbar1.NextEnabled = CurrentIndex < (IDs.Length - 1)
            Toolbar1.PreviousEnabled = CurrentIndex > 0
        End If
    End Sub

#End Region

#Region " Handle KeyDown "
    ''' <summary>
    ''' Maps function keys to toolbar actions. Escape closes the form, F2 edits, F3 opens a new
    ''' card, F10 saves, F1 is help and F8 searches. e.Handled is set only for F10 and F1.
    ''' </summary>
    Private Sub frm_EditExhaustGas_Card_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Windows.Forms.Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Windows.Forms.Keys.F2 Then   'Edit
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Windows.Forms.Keys.F3 Then   'New
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Windows.Forms.Keys.F10 Then   'Save
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = Windows.Forms.Keys.F1 Then   'Help
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Windows.Forms.Keys.F8 Then   'Select
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)   'Search
        End If
    End Sub
#End Region


    ''' <summary>
    ''' Pushes the total count (0 when IDs is Nothing) and the zero-based CurrentIndex, -1 for a new
    ''' card, to the toolbar counter.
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
