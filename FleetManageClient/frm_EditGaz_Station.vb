' Edits one gas station record at a time: it loads a record by ID into the form's controls and
' keeps a copy of the loaded values for the audit trace. Inserts, updates and deletes go back
' through Provide_Data. Navigation walks the IDs array using CurrentIndex, and each move reloads
' the chosen ID through InitData, which then refreshes the toolbar buttons and the record counter.
' Toolbar clicks and function keys both end up in ToolBar1_ButtonClick. Saving a new record
' appends its new ID to IDs, and the save handler then reloads that record from the database.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects
Public Class frm_EditGaz_Station
    ''' <summary>
    ''' IDs holds the record IDs the navigation buttons step through. It may be Nothing, and then
    ''' every navigation button is disabled and the record total shows 0.
    ''' </summary>
    Public IDs() As Int32
    ''' <summary>
    ''' CurrentIndex is the position in IDs of the record on screen. NewRecord sets it to -1 for an
    ''' unsaved record.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    ''' <summary>
    ''' ChangesMade is set True after each successful save or delete and is never reset in this
    ''' form.
    ''' </summary>
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' OLD_o keeps the values as last loaded and is passed to Globals.Trace as the object before
    ''' the change.
    ''' </summary>
    Private OLD_o As New Gaz_Station

    Public Sub New()
        Me.InitializeComponent()
    End Sub

    ''' <summary>
    ''' When the query returns exactly one record, that record is shown read-only. Zero or several
    ''' matches leave the form blank and editable. The wait cursor stays up for the whole load.
    ''' </summary>
    Public Sub InitData(ByVal pID As Int32)
        Cursor = Cursors.WaitCursor
        Dim GazStations() As Gaz_Station = Load_Data.LoadAllGaz_StationFromDb(CStr(pID), "", "", "", -1).ToArray
        If GazStations.Length = 1 Then
            InitData(GazStations(0))
            Changed = False
            EnableFields(False)
        Else
            Dim o As Gaz_Station = Nothing
            InitData(o)
            Changed = False
            EnableFields(True)
        End If
        Cursor = Cursors.Default
    End Sub
    ''' <summary>
    ''' Fills the controls from o, or clears them when o is Nothing, then refreshes the navigation
    ''' buttons and the record counter.
    ''' </summary>
    Public Sub InitData(ByVal o As Gaz_Station)

        Read_Actions()
        If Not o Is Nothing Then
            Me.txt_ID.Text = o.GazSt_ID
            Me.cmb_Descr.BoundText = o.GazSt_Descr
            Me.txt_tel.Text = o.GazSt_Tel
            Me.txt_afm.Num_Text = o.GazSt_AFM
            Me.cmb_Addr.AddrRoad = o.GazSt_Addr_Road
            Me.cmb_Addr.AddrNo = o.GazSt_Addr_No
            Me.cmb_Addr.AddrCity = o.GazSt_Addr_City
            ' The country gets a fixed value only when a road is stored. A record with an empty
            ' road shows no country.
            If o.GazSt_Addr_Road <> "" Then
                Me.cmb_Addr.AddrCountry = "ΕΛΛΑΔΑ"
            Else
                Me.cmb_Addr.AddrCountry = ""
            End If
            Me.cmb_Addr.AddrNomos = o.GazSt_Addr_Nomos
            Me.cmb_Addr.AddrZip = o.GazSt_Addr_TK
            Me.cmb_DOY.BoundText = o.GazSt_DOY_Descr
            Me.cmb_DOY.BoundID = o.GazSt_DOY_ID
            Me.txt_Contact.Text = o.GazSt_ContactName
            'Set the old values
            OLD_o.GazSt_Descr = o.GazSt_Descr
            OLD_o.GazSt_Addr_Road = o.GazSt_Addr_Road
            OLD_o.GazSt_Addr_No = o.GazSt_Addr_No
            OLD_o.GazSt_Addr_City = o.GazSt_Addr_City
            OLD_o.GazSt_Addr_TK = o.GazSt_Addr_TK
            OLD_o.GazSt_Addr_Nomos = o.GazSt_Addr_Nomos
            OLD_o.GazSt_Tel = o.GazSt_Tel
            OLD_o.GazSt_DOY_ID = o.GazSt_DOY_ID
            OLD_o.GazSt_AFM = o.GazSt_AFM
            OLD_o.GazSt_ContactName = o.GazSt_ContactName


        Else
            ' An empty txt_ID is the mark SaveRecord and DeleteRecord use to tell an unsaved
            ' record from a stored one.
            Me.txt_ID.Text = ""
            Me.cmb_Descr.BoundText = ""
            Me.txt_tel.Text = ""
            Me.txt_afm.Num_Text = ""
            Me.cmb_Addr.AddrRoad = ""
            Me.cmb_Addr.AddrNo = ""
            Me.cmb_Addr.AddrCity = ""
            Me.cmb_Addr.AddrCountry = ""
            Me.cmb_Addr.AddrNomos = ""
            Me.cmb_Addr.AddrZip = ""
            Me.cmb_DOY.BoundText = ""
            Me.cmb_DOY.BoundID = ""
            Me.txt_Contact.Text = ""


        End If


        EnableNavigation()

        ShowRec()
    End Sub
    ''' <summary>
    ''' Checks run in order: tax number format (only when one is typed), then a required
    ''' description, then a duplicate tax number for new records. The first failure warns, focuses
    ''' its field and returns False. Any exception shows its message and returns False.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o_New As New Gaz_Station
        Dim i_NewID As Int32

        Try
            If Me.txt_afm.Num_Text <> "" Then
                If Not Globals.AFM_IsValid(Me.txt_afm.Num_Text) Then
                    MessageBox.Show("Μη έγκυρος Αριθμός Α.Φ.Μ.", "Σφάλμα Α.Φ.Μ.", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.txt_afm.Focus()
                    Return False
                End If
            End If
            If Me.cmb_Descr.BoundText = "" Then
                MessageBox.Show("Το πεδίο 'Επωνυμία' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.cmb_Descr.Focus()
                Return False
            End If
            ' An empty ID means an insert; otherwise the stored record with this ID is updated.
            If Me.txt_ID.Text = "" Then
                ' The duplicate tax number check runs only for new records with one typed, not on update.
                If Me.txt_afm.Num_Text <> "" AndAlso Globals.AFM_Exists("Gaz_Station", txt_afm.Num_Text) Then
                    MessageBox.Show("Υπάρχει καταχώρηση με το ίδιο ΑΦΜ.", "Σφάλμα Καταχώρησης...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.txt_afm.Focus()
                    Return False
                End If
                ' The ID copied here is empty; the real ID comes back from AddSqlGaz_Station.
                o_New.GazSt_ID = Me.txt_ID.Text
                o_New.GazSt_Descr = Me.cmb_Descr.BoundText
                o_New.GazSt_Tel = Me.txt_tel.Text
                o_New.GazSt_AFM = Me.txt_afm.Num_Text
                o_New.GazSt_Addr_Road = Me.cmb_Addr.AddrRoad
                o_New.GazSt_Addr_Nomos = Me.cmb_Addr.AddrNomos
                o_New.GazSt_Addr_City = Me.cmb_Addr.AddrCity
                o_New.GazSt_Addr_No = Me.cmb_Addr.AddrNo
                o_New.GazSt_Addr_TK = Me.cmb_Addr.AddrZip
                o_New.GazSt_DOY_ID = Me.cmb_DOY.BoundID
                o_New.GazSt_ContactName = Me.txt_Contact.Text

                ' The returned ID is converted with CInt and written back to txt_ID and o_New, so
                ' both the trace and the later reload use it.
                i_NewID = CInt(Provide_Data.AddSqlGaz_Station(o_New))
                Me.txt_ID.Text = CStr(i_NewID)
                o_New.GazSt_ID = Me.txt_ID.Text
                Globals.Trace("Insert", OLD_o, o_New)

                ' Appends the new ID. ReDim Preserve to the old Length grows the array by one,
                ' because VB takes the upper bound. Example: with 3 IDs the upper bound becomes 3,
                ' the new ID goes to index 3, and CurrentIndex becomes 3.
                If Me.IDs Is Nothing Then
                    ReDim Me.IDs(0)
                Else
                    ReDim Preserve Me.IDs(Me.IDs.Length)
                End If
                Me.IDs(Me.IDs.Length - 1) = i_NewID
                Me.CurrentIndex = Me.IDs.Length - 1
            Else
                o_New.GazSt_ID = Me.txt_ID.Text
                o_New.GazSt_Descr = Me.cmb_Descr.BoundText
                o_New.GazSt_Tel = Me.txt_tel.Text
                o_New.GazSt_AFM = Me.txt_afm.Num_Text
                o_New.GazSt_Addr_Road = Me.cmb_Addr.AddrRoad
                o_New.GazSt_Addr_Nomos = Me.cmb_Addr.AddrNomos
                o_New.GazSt_Addr_City = Me.cmb_Addr.AddrCity
                o_New.GazSt_Addr_No = Me.cmb_Addr.AddrNo
                o_New.GazSt_Addr_TK = Me.cmb_Addr.AddrZip
                o_New.GazSt_DOY_ID = Me.cmb_DOY.BoundID
                o_New.GazSt_ContactName = Me.txt_Contact.Text

                ' The update sends every editable field of the form, keyed by the ID in txt_ID.
                Provide_Data.UpdateSqlGaz_Station(o_New)
                Globals.Trace("UpDate", OLD_o, o_New)
            End If
            Me.ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbNewLine & vbNewLine & ex.Message)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Each navigation case moves first and then refreshes the counter with ShowRec. tagHelp has an
    ''' empty case, so it does nothing.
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
                ' Fields are unlocked only while the toolbar's edit button is enabled, so F2
                ' follows the button's state.
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()
            Case API.ButtonTag.tagSave
                ' Save is ignored while the fields are read-only, because EnableFields sets
                ' SaveEnabled together with the read-only flags.
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() = True Then
                    ' Reloading by ID after a save puts the form back to read-only and refills
                    ' OLD_o with the stored values.
                    InitData(Me.txt_ID.Text)
                End If
            Case API.ButtonTag.tagClose
                Close()
            Case API.ButtonTag.tagCancel
                Close()
                ' After closing the form, an F8 keystroke is sent.
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagHelp
        End Select

    End Sub
    ''' <summary>
    ''' Blanks and unlocks the form and sets CurrentIndex to -1. With IDs of any length, First and
    ''' Previous turn off, since -1 &gt; 0 is false. Next and Last turn on, since -1 &lt; Length -
    ''' 1.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim o As Gaz_Station = Nothing
            InitData(o)
            Me.Changed = False
            EnableFields(True)
            Me.CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub
    ''' <summary>
    ''' Refuses records that were never saved and asks for confirmation. On success it traces the
    ''' delete and closes the form, leaving IDs unchanged.
    ''' </summary>
    Private Sub DeleteRecord()

        If Me.txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Exit Sub
        End If

        Dim result As DialogResult = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", _
             MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If result <> DialogResult.Yes Then Exit Sub

        Try
            ' The ID text is converted with CLng, so non-numeric text throws and is caught below.
            Provide_Data.DeleteSqlGaz_Station(CLng(Me.txt_ID.Text))
            Dim o_New As New Gaz_Station
            o_New.GazSt_ID = Me.txt_ID.Text
            Globals.Trace("Delete", OLD_o, o_New)

            Me.ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" + vbNewLine + vbNewLine + ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Each Move method acts only when it is not already at its target. It calls CheckForChanges,
    ''' sets the index and then loads IDs(CurrentIndex). From -1, MoveFirst goes to index 0.
    ''' </summary>
    Public Sub MoveFirst()

        If Me.CurrentIndex <> 0 Then
            CheckForChanges()
            If Me.CurrentIndex <> 0 Then
                Me.CurrentIndex = 0
            End If
            InitData(Me.IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub
    Public Sub MoveLast()

        ' This reads IDs.Length, so IDs must not be Nothing. EnableNavigation disables the button
        ' in that case.
        If Me.CurrentIndex <> Me.IDs.Length - 1 Then
            CheckForChanges()
            If Me.CurrentIndex <> Me.IDs.Length - 1 Then
                Me.CurrentIndex = Me.IDs.Length - 1
            End If
            InitData(Me.IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub
    Public Sub MoveNext()

        ' From a new record (index -1), MoveNext goes to index 0.
        If Me.CurrentIndex < Me.IDs.Length - 1 Then
            CheckForChanges()
            If Me.CurrentIndex < Me.IDs.Length - 1 Then
                Me.CurrentIndex += 1
            End If
            InitData(Me.IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub
    Public Sub MovePrevious()

        ' At index -1 the test -1 > 0 fails, so MovePrevious does nothing.
        If Me.CurrentIndex > 0 Then
            CheckForChanges()
            If Me.CurrentIndex > 0 Then
                Me.CurrentIndex -= 1
            End If
            InitData(Me.IDs(CurrentIndex))
            EnableNavigation()
        End If

    End Sub

    ''' <summary>
    ''' Locks or unlocks every editable control together with the save button. txt_ID is not
    ''' touched.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)

        Me.Toolbar1.SaveEnabled = bEnable
        Me.cmb_Descr.ReadOnly = Not bEnable
        Me.txt_afm.ReadOnly = Not bEnable
        Me.txt_tel.ReadOnly = Not bEnable
        Me.cmb_Addr.ReadOnly = Not bEnable
        Me.cmb_DOY.ReadOnly = Not bEnable
        Me.txt_Contact.ReadOnly = Not bEnable

    End Sub
    Private Sub EnableNavigation()
        If Me.IDs Is Nothing Then
            Me.Toolbar1.FirstEnabled = False
            Me.Toolbar1.LastEnabled = False
            Me.Toolbar1.NextEnabled = False
            Me.Toolbar1.PreviousEnabled = False
        Else
            ' Example: with 5 IDs at index 4, First and Previous are on and Next and Last are off.
            ' At index 0 it is the reverse.
            Me.Toolbar1.FirstEnabled = (Me.CurrentIndex > 0)
            Me.Toolbar1.LastEnabled = (Me.CurrentIndex < Me.IDs.Length - 1)
            Me.Toolbar1.NextEnabled = (Me.CurrentIndex < Me.IDs.Length - 1)
            Me.Toolbar1.PreviousEnabled = (Me.CurrentIndex > 0)
        End If
    End Sub
    ''' <summary>
    ''' Function keys go through the same dispatcher as toolbar clicks. Only F10 and F1 are marked
    ''' handled.
    ''' </summary>
    Private Sub frm_EditGaz_Station_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown

        If e.KeyCode = Keys.Escape Then
            ' Close form on Esc key
            Me.Close()

        ElseIf e.KeyCode = Keys.F2 Then  'EDIT
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = Keys.F3 Then  'NEW
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = Keys.F10 Then  'SAVE
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F1 Then   ' HELP
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = Keys.F8 Then  'SEARCH
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)

        End If
    End Sub
    Private Sub ShowRec()
        If Me.IDs Is Nothing Then
            Me.Toolbar1.TotalRec = 0
        Else
            Me.Toolbar1.TotalRec = Me.IDs.Length
        End If
        ' The counter gets the zero-based index, or -1 for a new record.
        Me.Toolbar1.CurrentRecord = Me.CurrentIndex
    End Sub

    Private Sub frm_EditGaz_Station_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        PreloadData()

    End Sub
    ''' <summary>
    ''' Runs on Load, so the combo lists are set up before the user interacts with the form.
    ''' </summary>
    Private Sub PreloadData()

        'Fill DOY data
        cmb_DOY.Init("DOY", False, "", "", "")

        'Set the list of OIKPROM
        Me.cmb_Descr.Init("OikProm")

    End Sub
    Private Sub cmb_Descr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmb_Descr.Validating

        ' Prefills from the chosen entry only while the form is editable and a description is
        ' present, so read-only viewing never overwrites the fields.
        If Not cmb_Descr.ReadOnly AndAlso cmb_Descr.BoundText <> "" Then
            Fill_OikPromData()
        End If

    End Sub
    ''' <summary>
    ''' When the description combo returned an entry, its values overwrite the road, city, zip,
    ''' phone, tax number and contact. The contact is the surname, a space and the first name.
    ''' Street number, region and tax office stay as they are.
    ''' </summary>
    Private Sub Fill_OikPromData()

        If Me.cmb_Descr.o_Ret_OikProm Is Nothing = False Then
            Me.cmb_Addr.AddrRoad = Me.cmb_Descr.o_Ret_OikProm.OikPromAddress
            Me.cmb_Addr.AddrCity = Me.cmb_Descr.o_Ret_OikProm.OikPoliDescr
            Me.cmb_Addr.AddrZip = Me.cmb_Descr.o_Ret_OikProm.OikPromZip
            Me.txt_tel.Text = Me.cmb_Descr.o_Ret_OikProm.OikPromTel
            Me.txt_afm.Num_Text = Me.cmb_Descr.o_Ret_OikProm.OikPromAFM
            Me.txt_Contact.Text = Me.cmb_Descr.o_Ret_OikProm.OikPromEponymo & " " & Me.cmb_Descr.o_Ret_OikProm.OikPromOnoma
        End If

    End Sub
End Class
