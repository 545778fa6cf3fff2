' Edits one repair record, loaded by ID or started blank, and steps through the list of IDs handed
' in by the parent form. InitData fills the controls from a Repair and copies its values into
' OLD_o. SaveRecord and DeleteRecord later pass OLD_o to Globals.Trace as the before image next to
' the new values. The Move methods shift CurrentIndex within IDs, reload through InitData(ID) and
' refresh the toolbar buttons and counter, and an insert appends its new ID so it becomes
' navigable. The works grid layout is restored per user on Load and written back, or deleted, on
' Closing.
Imports Janus.Windows.GridEX
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

Public Class frm_EditRepair
	Inherits frm_EditBase
	''' <summary>
	''' Nothing when the form is opened without a list; SaveRecord grows it by one slot for each
	''' inserted record.
	''' </summary>
	Public IDs() As Integer
	' Holds _ALL_ the IDs queried on the parentform
	Public CurrentIndex As Integer
	' Indicates the Index of the loaded record in the Array
	Public Changed As Boolean = False
	''' <summary>
	''' Set after any successful save or delete and never reset here, so it tells the caller whether
	''' anything changed during the form's life.
	''' </summary>
	Public ChangesMade As Boolean = False
    ''' <summary>
    ''' Vehicle preselected for blank records; InitData(Nothing) uses it only when the ID is above
    ''' zero and the description is not empty.
    ''' </summary>
    Public v_ID As Integer = 0
    Public v_Descr As String = ""
	''' <summary>
	''' Before image of the last loaded record. It is not cleared when a blank record is shown, so
	''' an insert is traced against whatever was loaded earlier.
	''' </summary>
	Private OLD_o As New Repair
	Private OLD_No_GrideExColumns As Integer
	''' <summary>
	''' Reference taken in Load before any saved layout is applied; Save_Gridex_Layout compares the
	''' grid's columns against it.
	''' </summary>
	Private OLD_RootTable As GridEXColumnCollection

    ''' <summary>
    ''' Loads by ID with every other filter empty and -1. Exactly one match is shown read-only; zero
    ''' or several matches open a blank, editable record.
    ''' </summary>
    Public Overloads Sub InitData(ByVal pID As Integer)
		Me.Cursor = Cursors.WaitCursor
		Dim tmpARR() As Repair = Load_Data.LoadAllRepairFromDb(pID, "", "", "", "", "", "", -1).ToArray
		If tmpARR.Length = 1 Then
			InitData(tmpARR(0))
			Changed = False
			EnableFields(False)
		Else
			Dim o As Repair = Nothing
			InitData(o)
			Changed = False
			EnableFields(True)
		End If
		Me.Cursor = Cursors.Default
	End Sub

	''' <summary>
	''' Called from Load with the current v_ID and v_Descr, so a caller can set those fields before
	''' showing the form.
	''' </summary>
	Public Sub PreloadData(ByVal p_ID As Integer, ByVal pDescr As String)
		cmb_Garage.Init("Garage", False, "", "", "")
		v_ID = p_ID
		v_Descr = pDescr
	End Sub

	Public Overloads Sub InitData(ByVal o As Repair)
		Dim tmpSng As Single
		Dim Pos_A As Integer
		Dim Pos_AN As Integer
		Dim x() As Works

		Read_Actions()
		If Not o Is Nothing Then
			txt_ID.Text = o.Repair_ID
			txt_InvoiceNo.Text = o.Repair_InvoiceNo
			' The total is parts plus work, treating a DBNull side as absent. For example, parts
			' 12.5 and work 7.25 show 19.75, rounded to two places.
			If o.Amount_Parts Is DBNull.Value AndAlso o.Amount_Work Is DBNull.Value Then
				txt_Amount.Text = "0"
			ElseIf o.Amount_Parts Is DBNull.Value Then
				txt_Amount.Text = o.Amount_Work
			ElseIf o.Amount_Work Is DBNull.Value Then
				txt_Amount.Text = o.Amount_Parts
			Else
				tmpSng = o.Amount_Parts + o.Amount_Work
				txt_Amount.Text = Math.Round(tmpSng, 2)
			End If
			' Splits the stored comment at the two headings so each heading and its text go on
			' separate lines. The offsets assume three spaces before each heading. The works
			' heading is read as the 9 characters after those spaces and the parts heading as the
			' 13 characters after them; each body starts right after its heading.
			Pos_A = InStr(o.Repair_Comment, "   Εργασίες")
			Pos_AN = InStr(o.Repair_Comment, "   Ανταλλακτικά")
			If Pos_A <> 0 Then
				If Pos_AN <> 0 Then
					' With Pos_A = 1 and Pos_AN = 30, the four lines are characters 4–12, 13–29,
					' 33–45 and 46 to the end.
					txt_Comment.Text = Mid(o.Repair_Comment, Pos_A + 3, 9) & vbNewLine & _
									Mid(o.Repair_Comment, Pos_A + 12, Pos_AN - (Pos_A + 12)) & vbNewLine & _
									Mid(o.Repair_Comment, Pos_AN + 3, 13) & vbNewLine & _
									Mid(o.Repair_Comment, Pos_AN + 16)
				Else
					txt_Comment.Text = Mid(o.Repair_Comment, Pos_A + 3, 9) & vbNewLine & _
									Mid(o.Repair_Comment, Pos_A + 12)
				End If
			Else
				If Pos_AN <> 0 Then
					txt_Comment.Text = Mid(o.Repair_Comment, Pos_AN + 3, 13) & vbNewLine & _
									Mid(o.Repair_Comment, Pos_AN + 16)
				Else
					txt_Comment.Text = o.Repair_Comment
				End If

			End If
			txt_R_AA.Num_Text = o.R_AA
            txt_Amount_Parts.Text = IIf(o.Amount_Parts Is Nothing, "0", o.Amount_Parts)
            txt_Amount_Work.Text = IIf(o.Amount_Work Is Nothing, "0", o.Amount_Work)
            txt_Num_Repair_Km.Num_Text = o.Repair_Km
			txt_R_Group.Text = o.R_Group
			txt_R_KA.Text = o.R_KA
			cmb_Garage.BoundText = o.Gar_Descr
			cmb_Garage.BoundID = o.Gar_ID
			cmb_Vehicle.BoundText = o.Vehicle_PlateNo & " - " & o.Vehicle_Descr
			cmb_Vehicle.BoundID = o.Vehicle_ID
			dt_Date.BindableValue = o.Repair_Date

			' Copied field by field so later Trace calls in SaveRecord and DeleteRecord see the
			' values as loaded, not as edited.
			OLD_o.Vehicle_ID = o.Vehicle_ID
			OLD_o.Gar_ID = o.Gar_ID
			OLD_o.Repair_Date = o.Repair_Date
			OLD_o.Repair_InvoiceNo = o.Repair_InvoiceNo
			OLD_o.Repair_TorlafenOik_ID = o.Repair_TorlafenOik_ID
			OLD_o.Repair_Comment = o.Repair_Comment
			OLD_o.Amount_Parts = o.Amount_Parts
			OLD_o.Amount_Work = o.Amount_Work
			OLD_o.Repair_Km = o.Repair_Km
			OLD_o.R_AA = o.R_AA
			OLD_o.R_KA = o.R_KA
			OLD_o.R_Group = o.R_Group
			' The works grid is reloaded for this repair. The blank branch leaves the grid as it
			' was, which is why NewRecord clears it separately.
			x = Load_Data.LoadRepair_WorksFromDb("", o.Repair_ID, "", -1).ToArray
			GridEX1.DataSource = x
		Else
			txt_ID.Text = ""
			' A blank record gets a suggested number from Globals.Get_R_AA, so the empty check in
			' SaveRecord passes unless the user clears the field.
			txt_R_AA.Num_Text = Globals.Get_R_AA()
			txt_InvoiceNo.Text = ""
			txt_Amount.Text = ""
			txt_Comment.Text = ""
			txt_Amount_Parts.Text = ""
			txt_Amount_Work.Text = ""
			txt_Num_Repair_Km.Num_Text = ""
			txt_R_Group.Text = ""
			txt_R_KA.Text = ""
			cmb_Garage.BoundText = ""
			cmb_Garage.BoundID = Nothing
			If v_ID > 0 AndAlso Not v_Descr = "" Then
				cmb_Vehicle.BoundText = v_Descr
				cmb_Vehicle.BoundID = v_ID
			Else
				cmb_Vehicle.BoundText = ""
				cmb_Vehicle.BoundID = Nothing
			End If
			dt_Date.BindableValue = Nothing
			dt_Date.Text = ""
		End If
		' Both branches end by refreshing the navigation buttons and the record counter.
		EnableNavigation()
		ShowRec()
	End Sub

	''' <summary>
	''' An empty txt_ID means insert; otherwise it updates. It returns True only on success, and the
	''' Save handler then reloads by ID, which also returns the form to read-only.
	''' </summary>
	Public Overrides Function SaveRecord() As Boolean
		Dim NewID As Integer
		Dim o As New Repair

		If txt_R_AA.Num_Text = "" Then
			MessageBox.Show("Αδύνατη καταχώρηση κενού πεδίου 'Α/Α'.")
			txt_R_AA.Focus()
			Return False
		End If

		' With no vehicle chosen it only moves focus to the combo and fails, with no message.
		If cmb_Vehicle.BoundID Is Nothing Then
			cmb_Vehicle.Focus()
			Return False
		End If

		Try
			If txt_ID.Text = "" Then ' New Record
				' The duplicate check runs before the insert. A database error naming
				' IX_R_AA_Repair is still handled in the Catch.
				If Globals.Check_R_AA_Exist(txt_R_AA.Num_Text) Then
					MessageBox.Show("Η τιμή του πεδίου 'Α/Α', χρησιμοποιείται από άλλη εγγραφή.")
					txt_R_AA.Focus()
					Return False
				Else
					o.Repair_ID = txt_ID.Text
					o.R_AA = txt_R_AA.Num_Text
                    o.Vehicle_ID = cmb_Vehicle.BoundID
					o.Repair_InvoiceNo = txt_InvoiceNo.Text
					o.Repair_Comment = txt_Comment.Text
                    o.Amount_Parts = txt_Amount_Parts.Text
                    o.Amount_Work = txt_Amount_Work.Text
                    o.Repair_Km = txt_Num_Repair_Km.Num_Text
					o.R_Group = txt_R_Group.Text
					o.R_KA = txt_R_KA.Text
                    o.Gar_ID = cmb_Garage.BoundID
                    o.Repair_Date = IIf(dt_Date.BindableValue Is DBNull.Value, Nothing, dt_Date.BindableValue)

                    ' The returned ID goes into txt_ID so the Save handler's CInt(txt_ID.Text)
                    ' reloads the new row.
                    NewID = Provide_Data.AddSqlRepair(o)
                    txt_ID.Text = NewID
                    o.Repair_ID = txt_ID.Text

                    Globals.Trace("Insert", OLD_o, o)
                    ' ReDim Preserve to IDs.Length adds one slot. For example, a 5-element list
                    ' becomes 6 with NewID at index 5, which becomes CurrentIndex.
                    If IDs Is Nothing Then
                        ReDim IDs(0)
                    Else
                        ReDim Preserve IDs(IDs.Length)
                    End If
                    IDs(IDs.Length - 1) = NewID
                    CurrentIndex = IDs.Length - 1
                End If
            Else ' UpDate Record
                ' On update, Α/Α may change only if the loaded record had none, and the new value
                ' must then be unused. An existing value can never be altered.
                If OLD_o.R_AA <> txt_R_AA.Num_Text Then
                    If OLD_o.R_AA Is Nothing Then
                        If Globals.Check_R_AA_Exist(txt_R_AA.Num_Text) Then
                            MessageBox.Show("Η τιμή του πεδίου 'Α/Α', χρησιμοποιείται από άλλη εγγραφή.")
                            txt_R_AA.Focus()
                            Return False
                        End If
                    Else
                        MessageBox.Show("Αδύνατη μεταβολή της τιμής του πεδίου 'Α/Α'", "Αποθήκευση...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                        txt_R_AA.Focus()
                        Return False
                    End If
                End If
                o.Repair_ID = txt_ID.Text
                o.R_AA = txt_R_AA.Num_Text
                o.Vehicle_ID = cmb_Vehicle.BoundID
                o.Repair_InvoiceNo = txt_InvoiceNo.Text
                o.Repair_Comment = txt_Comment.Text
                o.Amount_Parts = txt_Amount_Parts.Text
                o.Amount_Work = txt_Amount_Work.Text
                o.Repair_Km = txt_Num_Repair_Km.Num_Text
                o.R_Group = txt_R_Group.Text
                o.R_KA = txt_R_KA.Text
                o.Gar_ID = cmb_Garage.BoundID
                o.Repair_Date = IIf(dt_Date.BindableValue Is DBNull.Value, Nothing, dt_Date.BindableValue)

                Provide_Data.UpdateSqlRepair(o)
                Globals.Trace("UpDate", OLD_o, o)
            End If
            ChangesMade = True
            Return True
        Catch ex As Exception
            ' A duplicate-index error shows its own message and falls through to the final Return
            ' False; any other error shows the raw exception text.
            If InStr(ex.Message, "IX_R_AA_Repair") Then
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbNewLine & vbNewLine & "Υπάρχει εγγραφή με τον ίδιο 'Α/Α'.")
                txt_R_AA.Focus()
            Else
                MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την αποθήκευση : " & vbNewLine & vbNewLine & ex.Message)
                Return False
            End If
        End Try
        Return False
	End Function

	''' <summary>
	''' Each move is followed by ShowRec to keep the counter in step. Save reloads by ID only after
	''' SaveRecord succeeds. Search closes the form first and then sends an F8 keystroke.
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
                If Toolbar1.bt_Edit.Enabled Then
                    EnableFields(True)
                End If
            Case API.ButtonTag.tagNew
                If CheckForChanges() Then
                    NewRecord()
                End If
            Case API.ButtonTag.tagSave
                If Not Toolbar1.SaveEnabled Then Exit Sub
                If SaveRecord() Then
                    InitData(CInt(txt_ID.Text))
                End If
            Case API.ButtonTag.tagClose
                Close()
            Case API.ButtonTag.tagSearch
                Close()
                SendKeys.Send("{F8}")
            Case API.ButtonTag.tagPrint
                ShowReports()
            Case API.ButtonTag.tagHelp
        End Select
    End Sub

    Private Sub ShowReports()
        Dim f As New frm_SelectReportSmall

        ' The report selector receives the entity name and the current ID, which is empty for an
        ' unsaved record.
        f.Init("Repair", txt_ID.Text)
        f.ShowDialog(Me)
    End Sub

    ''' <summary>
    ''' Runs only when New is enabled. CurrentIndex -1 disables First and Previous, while Next and
    ''' Last stay on when a list exists, so MoveNext goes to index 0.
    ''' </summary>
    Private Sub NewRecord()
        Dim o As Repair = Nothing

        If Toolbar1.bt_New.Enabled Then
            InitData(o)
            Changed = False
            EnableFields(True)
            CurrentIndex = -1
            EnableNavigation()
            ShowRec()
            ' Cleared here because InitData(Nothing) does not touch the grid.
            GridEX1.DataSource = Nothing
        End If
    End Sub

    Private Sub DeleteRecord()
        Dim i As DialogResult
        Dim o As Repair

        ' Without a saved ID there is nothing to delete, so it stops after a message.
        If txt_ID.Text = "" Then
            MessageBox.Show("Αποθηκεύστε την Επισκευή πρώτα και μετά επιλέξτε τις Εργασίες της.")
            Exit Sub
        End If
        i = MessageBox.Show("Είστε σίγουρος για τη διαγραφή;", "Επιβεβαίωση", MessageBoxButtons.YesNo, MessageBoxIcon.Question, MessageBoxDefaultButton.Button1)
        If i <> DialogResult.Yes Then Exit Sub

        Try
            ' After a delete the form closes instead of moving on, so IDs is not updated for the
            ' removed row.
            Provide_Data.DeleteSqlRepair(txt_ID.Text)
            o = New Repair
            o.Repair_ID = txt_ID.Text
            Globals.Trace("Delete", OLD_o, o)
            ChangesMade = True
            Me.Close()
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά τη διαγραφή" & vbNewLine & vbNewLine & ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' CheckForChanges runs only when a move is possible because AndAlso short-circuits; the inner
    ''' test repeats the outer one.
    ''' </summary>
    Public Sub MoveFirst()
        If CurrentIndex <> 0 AndAlso CheckForChanges() Then
            If CurrentIndex <> 0 Then
                CurrentIndex = 0
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveLast()
        If CurrentIndex <> IDs.Length - 1 AndAlso CheckForChanges() Then
            If CurrentIndex <> IDs.Length - 1 Then
                CurrentIndex = IDs.Length - 1
            End If
            InitData(IDs(CurrentIndex))
            EnableNavigation()
        End If
    End Sub

    Public Sub MoveNext()
        ' From CurrentIndex -1, left by NewRecord, this loads index 0.
        If CurrentIndex < IDs.Length - 1 AndAlso CheckForChanges() Then
            If CurrentIndex < IDs.Length - 1 Then
                CurrentIndex = CurrentIndex + 1
            End If
            InitData(IDs(CurrentIndex))

            EnableNavigation()
        End If
    End Sub

    Public Sub MovePrevious()
        If CurrentIndex > 0 AndAlso CheckForChanges() Then
            If CurrentIndex > 0 Then
                CurrentIndex = CurrentIndex - 1
            End If
            InitData(IDs(CurrentIndex))

            EnableNavigation()
        End If
    End Sub

    ''' <summary>
    ''' Text fields switch ReadOnly while amounts, date, buttons and grid switch Enabled. Save
    ''' follows the same flag, so F10 does nothing in read-only mode because the Save handler checks
    ''' SaveEnabled.
    ''' </summary>
    Public Overrides Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
        txt_Comment.ReadOnly = Not bEnable
        txt_InvoiceNo.ReadOnly = Not bEnable
        txt_Amount_Work.Enabled = bEnable
        txt_Amount_Parts.Enabled = bEnable
        txt_Num_Repair_Km.ReadOnly = Not bEnable
        txt_Amount.Enabled = bEnable
        txt_R_AA.ReadOnly = Not bEnable
        txt_R_KA.ReadOnly = Not bEnable
        txt_R_Group.ReadOnly = Not bEnable
        cmb_Garage.ReadOnly = Not bEnable
        cmb_Vehicle.ReadOnly = Not bEnable
        dt_Date.Enabled = bEnable
        ubt_Select.Enabled = bEnable
        ubt_Add_RepairsText.Enabled = bEnable
        GridEX1.Enabled = bEnable
    End Sub

    ''' <summary>
    ''' First and Previous are on when not at index 0; Last and Next are on when before the final
    ''' index. With 3 IDs, index 1 enables all four and index 2 only First and Previous.
    ''' </summary>
    Private Sub EnableNavigation()
        If IDs Is Nothing Then
            Toolbar1.FirstEnabled = False
            Toolbar1.LastEnabled = False
            Toolbar1.NextEnabled = False
            Toolbar1.PreviousEnabled = False
        Else
            Toolbar1.FirstEnabled = (CurrentIndex > 0)
            Toolbar1.LastEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.NextEnabled = (CurrentIndex < IDs.Length - 1)
            Toolbar1.PreviousEnabled = (CurrentIndex > 0)
        End If
    End Sub

    ''' <summary>
    ''' Shortcuts route through the toolbar handler so they obey the same enable checks. Only F10
    ''' and F1 mark the key handled.
    ''' </summary>
    Private Sub frm_EditRepair_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
            Exit Sub
        ElseIf e.KeyCode = Keys.F2 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagEdit)
            Exit Sub
        ElseIf e.KeyCode = Keys.F3 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagNew)
            Exit Sub
        ElseIf e.KeyCode = Keys.F10 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSave)
            e.Handled = True
            Exit Sub
        ElseIf e.KeyCode = Keys.F1 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagHelp)
            e.Handled = True
            Exit Sub
        ElseIf e.KeyCode = Keys.F8 Then
            ToolBar1_ButtonClick(API.ButtonTag.tagSearch)
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' CurrentRecord receives the raw index, which is -1 for a blank record.
    ''' </summary>
    Private Sub ShowRec()
        If IDs Is Nothing Then
            Toolbar1.TotalRec = 0
        Else
            Toolbar1.TotalRec = IDs.Length
        End If
        Toolbar1.CurrentRecord = CurrentIndex
    End Sub

    Private Sub ubt_Select_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Select.Click
        Dim x() As Works

        If txt_ID.Text = "" Then
            MessageBox.Show("Η εγγραφή δεν έχει αποθηκευτεί.")
        Else
            ' The dialog is owned by the parent form. On OK with a non-empty selection, the grid
            ' is replaced by the chosen works.
            Using f As New frm_SelectWorks
                f.Init(txt_ID.Text)
                f.ShowDialog(Me.ParentForm)
                If f.DialogResult = System.Windows.Forms.DialogResult.OK Then
                    If f.IDs = "" Then Return
                    x = Load_Data.LoadInWorksFromDb(f.IDs).ToArray
                    Me.GridEX1.DataSource = x
                End If
            End Using
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the total whenever the box is entered, with the same rule as InitData but using
    ''' IsNumeric in place of DBNull. For example, parts empty and work "40" shows "40".
    ''' </summary>
    Private Sub txt_Amount_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txt_Amount.Enter
        Dim tmpSng As Single

        If Not IsNumeric(txt_Amount_Parts.Text) AndAlso Not IsNumeric(txt_Amount_Work.Text) Then
            txt_Amount.Text = "0"
            Exit Sub
        End If
        If Not IsNumeric(txt_Amount_Parts.Text) Then
            txt_Amount.Text = txt_Amount_Work.Text
            Exit Sub
        End If
        If Not IsNumeric(txt_Amount_Work.Text) Then
            txt_Amount.Text = txt_Amount_Parts.Text
            Exit Sub
        End If
        tmpSng = Convert.ToSingle(txt_Amount_Work.Text) + Convert.ToSingle(txt_Amount_Parts.Text)
        txt_Amount.Text = Math.Round(tmpSng, 2)
    End Sub

	Private Sub frm_EditRepair_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
		PreloadData(v_ID, v_Descr)
		' Columns are captured before the saved layout is loaded, so Save_Gridex_Layout can tell
		' whether the layout file still fits the grid.
		OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
		OLD_RootTable = GridEX1.RootTable.Columns

		If Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair_Works.gxl") <> "" Then
			Dim reader As System.IO.Stream = System.IO.File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair_Works.gxl")
			Try
				GridEX1.LoadLayoutFile(reader)
			Finally
				reader.Close()
			End Try
			' Only when the first column is hidden but still offered in the field chooser is every
			' hidden column removed from the chooser.
			If Not GridEX1.RootTable.Columns(0).Visible AndAlso GridEX1.RootTable.Columns(0).ShowInFieldChooser Then
				Dim j As Integer
				For j = 0 To GridEX1.RootTable.Columns.Count - 1
					If Not GridEX1.RootTable.Columns(j).Visible AndAlso GridEX1.RootTable.Columns(j).ShowInFieldChooser Then GridEX1.RootTable.Columns(j).ShowInFieldChooser = False
				Next
			End If
		End If
	End Sub

	''' <summary>
	''' Saves the layout only when the column count and each DataMember match the captured
	''' collection. Otherwise it deletes the file so the next Load uses the designer layout. Errors
	''' are swallowed, so closing never fails on file problems, and the local Changed hides the
	''' form's field.
	''' </summary>
	Private Sub Save_Gridex_Layout()
		Dim i As Integer
		Dim Changed As Boolean
		Try
			If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
				For i = 0 To OLD_RootTable.Count - 1
					If GridEX1.RootTable.Columns(i).DataMember <> OLD_RootTable.Item(i).DataMember Then
						Changed = True
					End If
				Next
				If Changed Then
					System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair_Works.gxl")
				Else
					Dim fs As System.IO.Stream = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair_Works.gxl")
					Try
						GridEX1.SaveLayoutFile(fs)
						fs.Flush()
					Finally
						fs.Close()
					End Try
				End If
			Else
				System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair_Works.gxl")
			End If

		Catch ex As Exception
		End Try
	End Sub

	Private Sub frm_EditRepair_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
		' Runs on every close, including the one after a delete or a search.
		Save_Gridex_Layout()
	End Sub

	''' <summary>
	''' The first description goes on a new line after any existing text and the rest are joined
	''' with ", ". For example, text "X" with rows A and B becomes "X", a line break, then "A, B".
	''' </summary>
	Private Sub ubt_Add_RepairsText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Add_RepairsText.Click
		Dim i As Integer
		If GridEX1.RowCount > 0 Then
			For i = 0 To GridEX1.RowCount - 1
				txt_Comment.Text = IIf((txt_Comment.Text <> "") And (i = 0), txt_Comment.Text & vbNewLine, txt_Comment.Text) & IIf(i = 0, GridEX1.GetRow(i).Cells("Work_Descr").Value, ", " & GridEX1.GetRow(i).Cells("Work_Descr").Value)
			Next
		End If

	End Sub
End Class
