' A search screen for repair records. The user filters by plate, vehicle, garage, date range,
' record number and a row cap, and the matching records fill a Janus grid. On load it restores a
' per-user grid layout file, fills the filter lists, runs a first search and sets up the menu and
' toolbar according to the user's permissions. Editing and adding open frm_EditRepair modally, and
' the grid is reloaded only when that form reports changes. On closing, the layout is saved only
' if the grid's columns still match those recorded at load.
Imports Janus.Windows.GridEX
Imports Janus.Windows.UI.CommandBars
Imports Janus.Windows.GridEX.EditControls

Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

Public Class frm_SearchRepair
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When nonzero, every ShowData call forces the vehicle filter to this ID, overriding the
    ''' user's choice in cmb_Vehicle; set through Init.
    ''' </summary>
    Public I_ID As Integer = 0
    ''' <summary>
    ''' Edit_ID and Edit_Vehicle are passed to the edit form's PreloadData only when the ID is above
    ''' zero and the vehicle text is not empty.
    ''' </summary>
    Public Edit_ID As Integer = 0
    Public Edit_Vehicle As String = ""

    ''' <summary>
    ''' Column under the mouse at the last mouse-up on the grid, or Nothing if that point had no
    ''' column; Hide_Column acts on it.
    ''' </summary>
    Private colDropDown As GridEXColumn
    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Column collection of the root table taken at load, before any saved layout is applied;
    ''' Save_Gridex_Layout compares the grid's columns against it by count and DataMember.
    ''' </summary>
    Private OLD_RootTable As GridEXColumnCollection

    Private Sub frm_SearchRepair_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim DA() As Garage

        Dim I As Integer
        Dim File_No_Columns As Integer

        'ΜΕΤΡΗΣΗ ΑΡΧΙΚΑ ΤΩΝ ΣΤΗΛΩΝ
        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns

        ' Dir returns an empty string when the per-user layout file is missing, so a first run
        ' keeps the designer layout.
        If Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair.gxl", FileAttribute.Normal) <> "" Then
            Dim FS As System.IO.Stream

            FS = System.IO.File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair.gxl")
            ' Finally closes the stream even when loading the layout throws; the exception still
            ' leaves the Load handler.
            Try
                GridEX1.LoadLayoutFile(FS)
            Finally
                FS.Close()
            End Try

            ' Column 1 serves as the test: if it is hidden yet still offered in the field chooser,
            ' every hidden column is removed from the chooser, so bt_Show_Columns cannot bring
            ' them back.
            If Not GridEX1.RootTable.Columns(1).Visible AndAlso GridEX1.RootTable.Columns(1).ShowInFieldChooser Then
                For I = 0 To GridEX1.RootTable.Columns.Count - 1
                    If Not GridEX1.RootTable.Columns(I).Visible AndAlso GridEX1.RootTable.Columns(I).ShowInFieldChooser Then
                        GridEX1.RootTable.Columns(I).ShowInFieldChooser = False
                    End If
                Next
            End If
        End If

        ' ShowData reads the combo's text, so a number the user types also works as the row cap.
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")

        ' With nothing selected the text is not numeric, and ShowData then uses a cap of 1000000.
        cmb_Count.SelectedIndex = -1

        'Φόρτωμα Συνεργείων
        DA = Load_Data.LoadAllGarageFromDb("", "", "", "", -1).ToArray
        ' Gar_ID is what ShowData sends as the garage filter.
        cmb_Gar.ValueMember = "Gar_ID"
        cmb_Gar.DisplayMember = "Gar_Descr"
        cmb_Gar.DataSource = DA
        cmb_Gar.SelectedIndex = -1

        dt_FromRepair_Date.BindableValue = Nothing
        dt_FromRepair_Date.Text = ""
        dt_ToRepair_Date.BindableValue = Nothing
        dt_ToRepair_Date.Text = ""

        ' The first search already applies any vehicle set by Init beforehand.
        ShowData()

        ' Tab 1 holds the results; selecting it also enables the card and edit buttons through
        ' TabControl1_SelectedIndexChanged.
        TabControl1.SelectedIndex = 1

        Read_Actions()
    End Sub

    ''' <summary>
    ''' Deletes the repair behind each selected grid item after confirmation, then reloads. An
    ''' exception stops the loop at the failing item: earlier deletions stay and the grid is not
    ''' reloaded.
    ''' </summary>
    Private Sub Mass_Del(ByVal sender As Object, ByVal s As EventArgs)
        Dim I As Integer
        Dim R As GridEXRow
        Dim R_ID As Repair

        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Try
                For I = 0 To GridEX1.SelectedItems.Count - 1
                    R = GridEX1.SelectedItems(I).GetRow
                    If Not R Is Nothing Then
                        ' The grid is bound to an array of Repair, so DataRow is the Repair object
                        ' itself.
                        R_ID = R.DataRow
                        Provide_Data.DeleteSqlRepair(R_ID.Repair_ID)
                    End If
                Next

                ShowData()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Read_Actions()
        ' Hide Column is always offered; mass delete is added only with the Delete permission.
        If API.HasAction(Actions.Delete) Then
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", AddressOf Hide_Column)
            mnu_Delete.MenuItems.Add("-")
            mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", AddressOf Mass_Del)
        Else
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", AddressOf Hide_Column)
        End If

        If API.HasAction(Actions.RepairAdd) Then
            ToolBarButton1.Enabled = True
        Else
            ToolBarButton1.Enabled = False
        End If

        If API.HasAction(Actions.RepairEdit) Then
            ToolBarButton2.Enabled = True
        Else
            ToolBarButton2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Reruns the search from the current criteria and then moves back to the record that was
    ''' current before the reload.
    ''' </summary>
    Private Sub ShowData()
        Dim DA() As Repair
        Dim R_ID As Long = -1
        Dim R As GridEXRow

        Dim Gar As String
        Dim Veh As String
        Dim AA As Integer
        Dim From_Date As String
        Dim To_Date As String

        ' The current record's ID is kept so the Find call below can reselect it after the data
        ' source is replaced.
        R = GridEX1.GetRow
        If Not R Is Nothing Then R_ID = R.Cells("Repair_ID").Value

        Gar = ""
        Veh = ""
        From_Date = ""
        To_Date = ""

        ' Worked cases: "500" gives 500; empty or non-numeric text gives 1000000; "99999999999"
        ' passes IsNumeric but overflows ToInt32, so the Catch sets 50.
        Try
            If IsNumeric(cmb_Count.Text) Then
                AA = Convert.ToInt32(cmb_Count.Text)
            Else
                AA = 1000000
            End If
        Catch ex As Exception
            AA = 50
        End Try

        If cmb_Gar.SelectedItem Is Nothing Then
            Gar = ""
        Else
            Gar = cmb_Gar.SelectedItem.Value
        End If

        ' When I_ID is zero and the vehicle text is blank, BoundID is cleared so a stale ID from
        ' an earlier pick is not sent as the filter.
        If I_ID <> 0 Then
            cmb_Vehicle.BoundText = ""
            cmb_Vehicle.BoundID = I_ID
        Else
            If cmb_Vehicle.BoundText = "" Then
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
            End If
        End If

        If cmb_Vehicle.BoundID Is Nothing Then
            Veh = ""
        Else
            Veh = cmb_Vehicle.BoundID
        End If

        ' An empty date picker becomes an empty string, which the loader receives as "no bound".
        If dt_FromRepair_Date.BindableValue Is DBNull.Value Then
            From_Date = ""
        Else
            From_Date = dt_FromRepair_Date.BindableValue
        End If

        If dt_ToRepair_Date.BindableValue Is DBNull.Value Then
            To_Date = ""
        Else
            To_Date = dt_ToRepair_Date.BindableValue
        End If

        DA = Load_Data.LoadAllRepairFromDb("", txt_PlateNo.Text, Veh, From_Date, To_Date, Gar, txt_R_AA.Num_Text, AA).ToArray
        GridEX1.DataSource = DA

        ' Reselects the remembered record only if it is still among the reloaded rows.
        If R_ID <> -1 Then GridEX1.Find(GridEX1.RootTable.Columns("Repair_ID"), ConditionOperator.Equal, R_ID, -1, 1)

    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        TabControl1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' The card and edit buttons and the column chooser button are available only on the results
    ''' tab.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        tbt_Card.Enabled = TabControl1.SelectedIndex = 1
        tbt_Edit.Enabled = TabControl1.SelectedIndex = 1

        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Clears the criteria without searching; I_ID is not reset, so a vehicle set by Init still
    ''' applies at the next search.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        txt_PlateNo.Text = ""
        txt_R_AA.Num_Text = ""
        cmb_Count.SelectedIndex = -1
        cmb_Count.Text = ""
        cmb_Gar.SelectedIndex = -1
        cmb_Gar.Text = ""
        cmb_Vehicle.BoundText = ""
        cmb_Vehicle.BoundID = Nothing
        dt_ToRepair_Date.BindableValue = Nothing
        dt_ToRepair_Date.Text = ""
        dt_FromRepair_Date.BindableValue = Nothing
        dt_FromRepair_Date.Text = ""
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Buttons are dispatched by Tag; CARD toggles between table and card view, and HELP does
        ' nothing.
        If e.Button.Tag = "CARD" Then
            If GridEX1.View = View.TableView Then
                GridEX1.View = View.CardView
            Else
                GridEX1.View = View.TableView
            End If
        ElseIf e.Button.Tag = "EDIT" Then
            EditRepair()
        ElseIf e.Button.Tag = "NEW" Then
            NewRepair()
        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()
        ElseIf e.Button.Tag = "HELP" Then
            Return
        ElseIf e.Button.Tag = "CLOSE" Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Collects the Repair_IDs of all grid rows in display order and passes them, with the current
    ''' row position, so the edit form can move between records.
    ''' </summary>
    Private Sub EditRepair()
        Dim I As Integer
        Dim R As GridEXRow
        Dim EditForm As frm_EditRepair
        Dim IDs() As Integer
        Dim DR As Repair
        Dim Result As DialogResult

        R = GridEX1.GetRow
        ' Without a current row there is nothing to edit.
        If R Is Nothing Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        ReDim IDs(GridEX1.RowCount - 1)
        For I = 0 To GridEX1.RowCount - 1
            IDs(I) = GridEX1.GetRow(I).Cells("Repair_ID").Value
        Next
        DR = R.DataRow

        EditForm = New frm_EditRepair
        EditForm.CurrentIndex = GridEX1.Row
        EditForm.IDs = IDs

        ' The preload values from Init are passed only when both are set; otherwise the form
        ' starts empty.
        If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
            EditForm.PreloadData(Edit_ID, Edit_Vehicle)
            EditForm.InitData(DR.Repair_ID)
        Else
            EditForm.PreloadData(0, "")
            EditForm.InitData(DR.Repair_ID)
        End If

        Me.Cursor = Cursors.Default
        Result = EditForm.ShowDialog(Me)
        ' Reloading only on changes spares a query when the dialog is simply closed.
        If EditForm.ChangesMade Then ShowData()
        EditForm.Dispose()

    End Sub

    Private Sub NewRepair()
        Dim EditForm As New frm_EditRepair
        Dim Result As DialogResult

        If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
            EditForm.PreloadData(Edit_ID, Edit_Vehicle)
            ' InitData(-1) opens the form for a new record rather than an existing ID.
            EditForm.InitData(-1)
        Else
            EditForm.PreloadData(0, "")
            EditForm.InitData(-1)
        End If
        Result = EditForm.ShowDialog(Me)

        If EditForm.ChangesMade Then ShowData()
        EditForm.Dispose()
    End Sub

    Private Sub frm_SearchRepair_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F8 returns to the criteria tab and Escape closes the form.
        If e.KeyCode = Keys.F8 Then
            TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditRepair()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        ' The grid handles its own keys, so Escape is also caught here to close the form from the
        ' grid.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    ''' <summary>
    ''' The same ID serves both as the fixed vehicle filter and as the edit form's preload ID.
    ''' </summary>
    Public Sub Init(ByVal sID As Integer, ByVal sVehicle As String)
        I_ID = sID
        Edit_ID = sID
        Edit_Vehicle = sVehicle
    End Sub

    ''' <summary>
    ''' Saves the layout only when the column count and each column's DataMember by position match
    ''' the set recorded at load; otherwise the file is deleted so the next load falls back to the
    ''' designer layout. All errors are swallowed so closing is never blocked.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Dim I As Integer
        Dim Form_Layout_Off As Boolean

        Dim FS As System.IO.Stream

        'Διασφάλιση σύγχρονου πλήθους στηλών
        Try
            If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then

                'Έλεγχος για αλλαγή παραγράφου
                For I = 0 To OLD_RootTable.Count - 1
                    If GridEX1.RootTable.Columns(I).DataMember <> OLD_RootTable.Item(I).DataMember Then Form_Layout_Off = True
                Next

                If Form_Layout_Off Then
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair.gxl")
                Else

                    ' ΑΠΟΘΗΚΕΥΣΗ ΤΩΝ ΡΥΘΜΙΣΕΩΝ
                    FS = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair.gxl")
                    ' On a failed save the stream is closed and the partial file deleted, so a
                    ' broken layout is not loaded next time.
                    Try
                        GridEX1.SaveLayoutFile(FS)
                        FS.Flush()
                        FS.Close()
                    Catch
                        FS.Close()
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair.gxl")
                    End Try
                End If

            Else 'Διαφορετικό πλήθος στηλών - Διέγραψε τις ρυθμίσεις 
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Repair.gxl")
            End If
        Catch ex As Exception
        End Try

    End Sub

    Private Sub frm_SearchRepair_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Save_Gridex_Layout()
    End Sub

    Private Sub bt_Show_Columns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Show_Columns.Click
        Try
            GridEX1.ShowFieldChooser(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Hide_Column(ByVal sender As Object, ByVal s As EventArgs)
        ' If the last mouse-up was not over a column, nothing is hidden.
        If Not colDropDown Is Nothing Then colDropDown.Visible = False
    End Sub

    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub

    Private Sub cmb_Vehicle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Enter
        ' While the vehicle combo has focus, Enter must not trigger the search, so the default
        ' button is removed and then restored on leave.
        Me.AcceptButton = Nothing
    End Sub

    Private Sub cmb_Vehicle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Leave
        Me.AcceptButton = bt_Search
    End Sub

    Private Sub GridEX1_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX1.FormattingRow
        ' The format is set on the column itself. With the current culture's separators, 1234.5
        ' shows as "1,234.5", while 0 shows as empty because every digit is optional.
        e.Row.Cells("Synolo").Column.FormatString = "#,#.##"
        e.Row.Cells("Amount_Work").Column.FormatString = "#,#.##"
        e.Row.Cells("Amount_Parts").Column.FormatString = "#,#.##"
    End Sub
End Class
