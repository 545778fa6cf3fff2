' Edits one garage record at a time and can page through a list of primary keys held in IDs.
' InitData(ID) loads a garage with LoadAllGarageFromDb and passes it to InitData(Garage), which
' fills the controls, copies the loaded values into OLD_o and refreshes the navigation buttons and
' record counter. SaveRecord validates the input, then either inserts the record (adding its new
' key to IDs) or updates it, and passes OLD_o and the saved object to Globals.Trace. Toolbar
' clicks and function keys both go through ToolBar1_ButtonClick, and the Move methods change
' CurrentIndex and reload the record from IDs.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Imports System.ComponentModel
Public Class frm_EditGarage
    Inherits frm_EditBase
    ''' <summary>
    ''' May be Nothing; EnableNavigation and ShowRec then treat the list as having zero records.
    ''' </summary>
    Public IDs As Integer() 'Contains primary keys
    ''' <summary>
    ''' Zero-based position in IDs of the shown record; NewRecord sets it to -1 for a record that is
    ''' not in the list.
    ''' </summary>
    Public CurrentIndex As Integer
    Public Changed As Boolean = False
    Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Holds the values as they were loaded and is passed to Globals.Trace as the "before" object.
    ''' It is not cleared when InitData gets Nothing, so after New it still holds the previous
    ''' record's values.
    ''' </summary>
    Dim OLD_o As New Garage

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

#Region " Dataset Loading Functions "
    ''' <summary>
    ''' Loads by key, passing empty filters and -1. Exactly one match is shown read-only; zero or
    ''' several matches clear the form and open it for entry.
    ''' </summary>
    Public Sub InitData(ByVal pID As Integer)
        Me.Cursor = Cursors.WaitCursor
        Dim o() As Garage = LoadAllGarageFromDb(pID, "", "", "", -1).ToArray
        If o.Length = 1 Then
            InitData(o(0))
            Me.Changed = False
            EnableFields(False)
        Else
            Dim n As Garage = Nothing
            ' A typed Nothing variable makes the call bind to InitData(Garage), not back to this
            ' Integer overload.
            InitData(n)
            Me.Changed = False
            EnableFields(True)
        End If
        Me.Cursor = Cursors.Default
    End Sub

    Public Sub InitData(ByVal o As Garage)
        ' Runs before any control is filled, for both a loaded record and a cleared form.
        Read_Actions()
        If o IsNot Nothing Then
            txt_ID.Text = o.Gar_ID
            cmb_Descr.BoundText = o.Gar_Descr
            txt_tel.Text = o.Gar_Tel
            txt_afm.Num_Text = o.Gar_AFM
            cmb_Addr.AddrRoad = o.Gar_Addr_Road
            cmb_Addr.AddrNo = o.Gar_Addr_No
            cmb_Addr.AddrCity = o.Gar_Addr_City
            ' The country gets a fixed value only when a road is present, so a garage with no
            ' address stays fully blank.
            If o.Gar_Addr_Road <> "" Then
                cmb_Addr.AddrCountry = "ΕΛΛΑΔΑ"
            Else
                cmb_Addr.AddrCountry = ""
            End If
            cmb_Addr.AddrNomos = o.Gar_Addr_Nomos
            cmb_Addr.AddrZip = o.Gar_Addr_TK
            cmb_DOY.BoundText = o.Gar_DOY_Descr
            cmb_DOY.BoundID = o.Gar_DOY_ID
            txt_Contact.Text = o.Gar_ContactName

            ' Copied field by field, so later edits to the controls do not change the snapshot;
            ' Gar_ID and the DOY description are not copied.
            Me.OLD_o.Gar_Descr = o.Gar_Descr
            Me.OLD_o.Gar_Addr_Road = o.Gar_Addr_Road
            Me.OLD_o.Gar_Addr_No = o.Gar_Addr_No
            Me.OLD_o.Gar_Addr_City = o.Gar_Addr_City
            Me.OLD_o.Gar_Addr_TK = o.Gar_Addr_TK
            Me.OLD_o.Gar_Addr_Nomos = o.Gar_Addr_Nomos
            Me.OLD_o.Gar_Tel = o.Gar_Tel
            Me.OLD_o.Gar_DOY_ID = o.Gar_DOY_ID
            Me.OLD_o.Gar_AFM = o.Gar_AFM
            Me.OLD_o.Gar_ContactName = o.Gar_ContactName
        Else
            txt_ID.Text = ""
            cmb_Descr.BoundText = ""
            txt_tel.Text = ""
            txt_afm.Num_Text = ""
            cmb_Addr.AddrRoad = ""
            cmb_Addr.AddrNo = ""
            cmb_Addr.AddrCity = ""
            cmb_Addr.AddrCountry = ""
            cmb_Addr.AddrNomos = ""
            cmb_Addr.AddrZip = ""
            ' The DOY lookup is reset with Nothing, unlike the text fields, which get empty
            ' strings.
            cmb_DOY.BoundText = Nothing
            cmb_DOY.BoundID = Nothing
            txt_Contact.Text = ""
        End If
        EnableNavigation()
        ShowRec()
    End Sub
#End Region

#Region " Save Record Functions "

    ''' <summary>
    ''' Returns False and leaves focus on the failing field when a check fails, or after showing an
    ''' exception message; returns True only after the database write. The AFM format is checked
    ''' before the name, and the duplicate-AFM check happens only on insert.
    ''' </summary>
    Public Overrides Function SaveRecord() As Boolean
        Dim o As New Garage
        Try
            ' An empty AFM is allowed; only a non-empty one must pass AFM_IsValid.
            If txt_afm.Num_Text <> "" Then
                If Not AFM_IsValid(txt_afm.Num_Text) Then
                    MessageBox.Show("Μη έγκυρος Αριθμός Α.Φ.Μ.", "Σφάλμα Α.Φ.Μ.", MessageBoxButtons.OK, _
                                                    MessageBoxIcon.Exclamation)
                    txt_afm.Focus()
                    Return False
                End If
            End If
            'Check for other errors
            If cmb_Descr.BoundText = "" Then
                MessageBox.Show("Το πεδίο 'Επωνυμία' δεν μπορεί να είναι κενό.", "Σφάλμα Αποθήκευσης...", MessageBoxButtons.OK, _
                                                MessageBoxIcon.Exclamation)
                cmb_Descr.Focus()
                Return False
            End If
            'Check For NEW Insert
            If txt_ID.Text = "" Then
                ' A True result means another garage already has this AFM. The check runs only for
                ' new records with an AFM typed, not on update.
                If txt_afm.Num_Text <> "" AndAlso AFM_Exists("Garage", txt_afm.Num_Text) Then
                    MessageBox.Show("Υπάρχει καταχώρηση με το ίδιο ΑΦΜ.", "Σφάλμα Καταχώρησης...", MessageBoxButtons.OK, _
                                                                        MessageBoxIcon.Exclamation)
                    txt_afm.Focus()
                    Return False
                End If

                ' The ID field is still empty here; the real key comes back from AddSqlGarage.
                o.Gar_ID = txt_ID.Text
                o.Gar_Descr = cmb_Descr.BoundText
                o.Gar_Tel = txt_tel.Text
                o.Gar_AFM = txt_afm.Num_Text
                o.Gar_Addr_Road = cmb_Addr.AddrRoad
                o.Gar_Addr_Nomos = cmb_Addr.AddrNomos
                o.Gar_Addr_City = cmb_Addr.AddrCity
                o.Gar_Addr_No = cmb_Addr.AddrNo
                o.Gar_Addr_TK = cmb_Addr.AddrZip
                o.Gar_DOY_ID = cmb_DOY.BoundID
                o.Gar_ContactName = txt_Contact.Text

                Dim lKey As Integer = AddSqlGarage(o)
                ' With the new key in txt_ID, a later save on this record takes the update branch
                ' instead of inserting again.
                txt_ID.Text = lKey
                o.Gar_ID = txt_ID.Text

                Globals.Trace("Insert", Me.OLD_o, o)

                ' Grows IDs by one slot, for example from 3 keys, ReDim Preserve IDs(3) gives 4
                ' slots, the key goes to index 3 and CurrentIndex becomes 3.
                If IDs Is Nothing Then
                    ReDim IDs(0)
                Else
                    ReDim Preserve IDs(IDs.Length)
                End If
                'Add Primary Key at the end of IDs
                IDs(IDs.Length - 1) = lKey
                Me.CurrentIndex = IDs.Length - 1
            Else
                ' The same mapping as the insert branch, but Gar_ID keeps the existing key.
                o.Gar_ID = txt_ID.Text
                o.Gar_Descr = cmb_Descr.BoundText
                o.Gar_Tel = txt_tel.Text
                o.Gar_AFM = txt_afm.Num_Text
                o.Gar_Addr_Road = cmb_Addr.AddrRoad
                o.Gar_Addr_Nomos = cmb_Addr.AddrNomos
                o.Gar_Addr_City = cmb_Addr.AddrCity
                o.Gar_Addr_No = cmb_Addr.AddrNo
                o.Gar_Addr_TK = cmb_Addr.AddrZip
                o.Gar_DOY_ID = cmb_DOY.BoundID
                o.Gar_ContactName = txt_Contact.Text

                UpdateSqlGarage(o)
                Globals.Trace("UpDate", Me.OLD_o, o)
            End If

            ' Set to True only after a successful insert or update, not after a failed check.
            Me.ChangesMade = True
            Return True
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbCrLf & vbCrLf & ex.Message)
            Return False
        End Try
    End Function


#End Region

#Region " Toolbar Functions"
    ''' <summary>
    ''' After each navigation move, ShowRec runs to update the record counter.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sTag As ButtonTag) Handles Toolbar1.ButtonClick

        Select Case sTag
            Case ButtonTag.tagMoveNext
                MoveNext()
                ShowRec()
            Case ButtonTag.tagMovePrevious
                MovePrevious()
                ShowRec()
            Case ButtonTag.tagMoveFirst
                MoveFirst()
                ShowRec()
            Case ButtonTag.tagMoveLast
                MoveLast()
                ShowRec()
            Case ButtonTag.tagDelete
                DeleteRecord()
            Case ButtonTag.tagEdit
                If Toolbar1.bt_Edit.Enabled Then EnableFields(True)
            Case ButtonTag.tagNew
                If CheckForChanges() Then NewRecord()
            Case ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                Dim bRet As Boolean
                bRet = SaveRecord()
                ' Both save branches leave a key in txt_ID, so CInt succeeds. Reloading makes the
                ' fields read-only again and puts the saved values into OLD_o.
                If bRet Then InitData(CInt(txt_ID.Text))
            Case ButtonTag.tagCancel
                Me.Close()
            Case ButtonTag.tagSearch
                Me.Close()
                ' The form closes first, then F8 is sent to whichever window receives the
                ' keystroke next.
                System.Windows.Forms.SendKeys.Send("{F8}")
            Case ButtonTag.tagHelp
        End Select
    End Sub
#End Region

#Region " Scrolling Functions "

    ''' <summary>
    ''' Does nothing when the New button is disabled. With CurrentIndex at -1, First and Previous
    ''' are turned off, and Next and Last stay on when IDs has at least one key.
    ''' </summary>
    Private Sub NewRecord()
        If Toolbar1.bt_New.Enabled Then
            Dim n As Garage = Nothing
            InitData(n)
            Me.Changed = False
            EnableFields(True)
            Me.CurrentIndex = -1
            EnableNavigation()
            ShowRec()
        End If
    End Sub

    ''' <summary>
    ''' Refuses unsaved records and asks for confirmation. On success the form closes instead of
    ''' moving to another record, and IDs is not changed.
    ''' </summary>
    Private Sub DeleteRecord()
        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί")
            Return
        End If
        Dim iRet As DialogResult
        iRet = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, _
                                                MessageBoxDefaultButton.Button1)
        If iRet <> DialogResult.Yes Then
            Return
        End If
        Try
            DeleteSqlGarage(txt_ID.Text)
            Dim o As New Garage
            o.Gar_ID = txt_ID.Text
            Globals.Trace("Delete", Me.OLD_o, o)
            Me.ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' From CurrentIndex -1 (a new record) this moves to index 0. The result of CheckForChanges is
    ''' ignored, and the index test is repeated after it has run.
    ''' </summary>
    Public Sub MoveFirst()
        If Me.CurrentIndex <> 0 Then
            CheckForChanges()
            If Me.CurrentIndex <> 0 Then Me.CurrentIndex = 0
            InitData(Me.IDs(Me.CurrentIndex))
            EnableNavigation()
        End If

    End Sub
    Public Sub MoveLast()
        ' Reads IDs.Length, so IDs must be set before this is called.
        If Me.CurrentIndex <> Me.IDs.Length - 1 Then
            CheckForChanges()
            If Me.CurrentIndex <> Me.IDs.Length - 1 Then Me.CurrentIndex = Me.IDs.Length - 1
            InitData(Me.IDs(Me.CurrentIndex))
            EnableNavigation()
        End If

    End Sub
    Public Sub MoveNext()
        If Me.CurrentIndex < Me.IDs.Length - 1 Then
            CheckForChanges()
            If Me.CurrentIndex < Me.IDs.Length - 1 Then Me.CurrentIndex += 1
            InitData(Me.IDs(Me.CurrentIndex))
            EnableNavigation()
        End If
    End Sub
    Public Sub MovePrevious()
        If Me.CurrentIndex > 0 Then
            CheckForChanges()
            If Me.CurrentIndex > 0 Then Me.CurrentIndex -= 1
            InitData(Me.IDs(Me.CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' Save is turned on and off together with editing; txt_ID is never made editable.
    ''' </summary>
    Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Me.Toolbar1.SaveEnabled = bEnable

        cmb_Descr.ReadOnly = Not bEnable
        txt_afm.ReadOnly = Not bEnable
        txt_tel.ReadOnly = Not bEnable
        cmb_Addr.ReadOnly = Not bEnable

        cmb_DOY.ReadOnly = Not bEnable
        txt_Contact.ReadOnly = Not bEnable

    End Sub
    ''' <summary>
    ''' For example, at index 0 of 3 keys, First and Previous are off and Next and Last are on; at
    ''' index 2 this is reversed.
    ''' </summary>
    Private Sub EnableNavigation()
        If Me.IDs Is Nothing Then
            Me.Toolbar1.FirstEnabled = False
            Me.Toolbar1.LastEnabled = False
            Me.Toolbar1.NextEnabled = False
            Me.Toolbar1.PreviousEnabled = False
        Else
            Me.Toolbar1.FirstEnabled = (Me.CurrentIndex > 0)
            Me.Toolbar1.LastEnabled = (Me.CurrentIndex < Me.IDs.Length - 1)
            Me.Toolbar1.NextEnabled = (Me.CurrentIndex < Me.IDs.Length - 1)
            Me.Toolbar1.PreviousEnabled = (Me.CurrentIndex > 0)
        End If
    End Sub

#End Region
#Region " KeyHandling Functions "
    ''' <summary>
    ''' Keys are mapped to the same tags as the toolbar buttons. F10 and F1 set Handled, so those
    ''' two keys are not processed any further.
    ''' </summary>
    Private Sub frm_EditGarage_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = System.Windows.Forms.Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
        ElseIf e.KeyCode = System.Windows.Forms.Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
        End If
    End Sub
#End Region

    ''' <summary>
    ''' CurrentRecord gets the zero-based index, which is -1 for a new record.
    ''' </summary>
    Private Sub ShowRec()
        If Me.IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = Me.IDs.Length
        End If
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

    Private Sub frm_EditGarage_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.PreloadData()
    End Sub
    ''' <summary>
    ''' Both lookup combos are set up when the form loads, before any record is picked.
    ''' </summary>
    Private Sub PreloadData()

        cmb_DOY.Init("DOY", False, "", "", "")

        cmb_Descr.Init("OikProm")
    End Sub

    ''' <summary>
    ''' Copies road, city, zip, phone, AFM and contact from the entry picked in cmb_Descr,
    ''' overwriting what was typed; number and nomos are left as they are. The contact is the two
    ''' name fields joined with a space.
    ''' </summary>
    Private Sub Fill_OikPromData()
        If cmb_Descr.o_Ret_OikProm IsNot Nothing Then
            cmb_Addr.AddrRoad = cmb_Descr.o_Ret_OikProm.OikPromAddress
            cmb_Addr.AddrCity = cmb_Descr.o_Ret_OikProm.OikPoliDescr
            cmb_Addr.AddrZip = cmb_Descr.o_Ret_OikProm.OikPromZip

            txt_tel.Text = cmb_Descr.o_Ret_OikProm.OikPromTel
            txt_afm.Num_Text = cmb_Descr.o_Ret_OikProm.OikPromAFM
            txt_Contact.Text = cmb_Descr.o_Ret_OikProm.OikPromEponymo & " " & cmb_Descr.o_Ret_OikProm.OikPromOnoma
        End If
    End Sub

    Private Sub cmb_Descr_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles cmb_Descr.Validating
        ' Runs only in edit mode with a name entered, and again each time focus leaves the combo,
        ' so the lookup values are reapplied every time.
        If cmb_Descr.ReadOnly OrElse cmb_Descr.BoundText = "" Then Exit Sub
        Fill_OikPromData()
    End Sub

End Class
