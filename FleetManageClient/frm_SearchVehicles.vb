' Lists vehicles in a grid, filtered by the criteria text boxes, the status and department combos
' and a row limit, and opens the vehicle editor for new or existing records. Load restores the
' user's saved grid layout, fills the combos, loads data through ShowData, then sets menu and
' toolbar state from permissions in Read_Actions. Closing writes the layout back through
' Save_Gridex_Layout, which compares the columns against those captured at load. ShowData is the
' one reload path, used by search, refresh, mass delete and after the editor reports changes, and
' it tries to keep the current vehicle selected.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Imports Fleet_Manage
Imports System.IO
Imports System.ComponentModel

Public Class frm_SearchVehicles

    ''' <summary>
    ''' Column under the pointer at the last mouse-up on the grid, or Nothing when no column was
    ''' hit; Hide_Column acts on it.
    ''' </summary>
    Private colDropDown As Janus.Windows.GridEX.GridEXColumn
    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Grid column collection captured in Load before any saved layout is applied;
    ''' Save_Gridex_Layout compares current columns against it by position.
    ''' </summary>
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#Region "Private Code..."
    ''
    Private Sub frm_SearchVehicles_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns
        ' Restore Show/Hide Columns 
        If Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Vehicles.gxl") <> "" Then
            Dim str As IO.Stream
            str = File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Vehicles.gxl")
            Try
                GridEX1.LoadLayoutFile(str)
            Finally
                str.Close()
            End Try
            '
            If (Not GridEX1.RootTable.Columns(0).Visible) AndAlso (GridEX1.RootTable.Columns(0).ShowInFieldChooser) Then
                For i As Integer = 0 To GridEX1.RootTable.Columns.Count - 1
                    If (Not GridEX1.RootTable.Columns(i).Visible) AndAlso (GridEX1.RootTable.Columns(i).ShowInFieldChooser) Then
                        GridEX1.RootTable.Columns(i).ShowInFieldChooser = False
                    End If
                Next
            End If
        End If
        ' No entry is selected afterwards, so ShowData sees empty text and uses its non-numeric
        ' row limit until the user picks or types one.
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")
        cmb_Count.SelectedIndex = -1
        '
        cmb_IsActive.Items.Clear()
        ' ShowData matches these items by their text, not their values, mapping the first to "1"
        ' and the second to "0".
        cmb_IsActive.Items.Add("Ενεργό", 1)
        cmb_IsActive.Items.Add("Ανενεργό", 0)
        cmb_IsActive.SelectedIndex = -1
        '
        txt_Type.Text = ""
        txt_PlateNo.Text = ""
        txt_Name.Text = ""
        txt_Manuf.Text = ""
        txt_Categ.Text = ""
        ' Filters are emptied before the first ShowData, so the initial load is unfiltered;
        ' switching to tab 1 fires TabControl1_SelectedIndexChanged, which enables the grid
        ' buttons.
        cmb_Dep_ID.Init("Department", False, "", "", "")
        ShowData()
        TabControl1.SelectedIndex = 1
        Read_Actions()
    End Sub
    ''
    Private Sub Mass_Del(ByVal sender As System.Object, ByVal s As System.EventArgs)
        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Try
                For i As Integer = 0 To Me.GridEX1.SelectedItems.Count - 1
                    Dim row As Janus.Windows.GridEX.GridEXRow = Me.GridEX1.SelectedItems(i).GetRow
                    If Not row Is Nothing Then
                        ' The grid is bound to a Vehicle array, so DataRow is the bound Vehicle
                        ' object.
                        Dim Vehicle As Vehicle = row.DataRow
                        DAL.Provide_Data.DeleteSqlVehicle(CLng(Vehicle.Vehicle_ID))
                    End If
                Next
                ShowData()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hide column is always on the grid menu; the separator and mass delete are added only with
    ''' the Delete action. Add and Edit actions enable the two toolbar buttons.
    ''' </summary>
    Private Sub Read_Actions()

        If API.HasAction(Actions.Delete) Then
            Me.mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
            Me.mnu_Delete.MenuItems.Add("-")
            Me.mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", New EventHandler(AddressOf Mass_Del))
        Else
            Me.mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
        End If
        If API.HasAction(Actions.Add) Then
            ToolBarButton1.Enabled = True
        Else
            ToolBarButton1.Enabled = False
        End If

        If API.HasAction(Actions.Edit) Then
            ToolBarButton2.Enabled = True
        Else
            ToolBarButton2.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Records the current Vehicle_ID, rebinds the grid to a fresh query built from the criteria,
    ''' then uses Find to move back to that vehicle if the new result contains it.
    ''' </summary>
    Private Sub ShowData()
        Dim CurrentId As Long = -1
        Dim row As Janus.Windows.GridEX.GridEXRow = Me.GridEX1.GetRow
        If Not row Is Nothing Then
            CurrentId = row.Cells("Vehicle_ID").Value
        End If
        '
        Dim RowCount As Integer
        ' Demo mode always uses 10 rows. Otherwise numeric text is used as typed, empty or
        ' non-numeric text gives 1000000, and numeric text beyond Int32, such as "99999999999",
        ' passes IsNumeric but makes Convert throw, giving 50.
        If Globals.Mode_Demo Then
            RowCount = 10
        Else
            Try
                If IsNumeric(cmb_Count.Text) Then
                    RowCount = Convert.ToInt32(cmb_Count.Text)
                Else
                    RowCount = 1000000
                End If
            Catch ex As Exception
                RowCount = 50
            End Try
        End If
        ''
        Dim strIsActive As String = ""
        If cmb_IsActive.SelectedItem Is Nothing Then
            strIsActive = ""
        ElseIf cmb_IsActive.SelectedItem.Text = "Ενεργό" Then
            strIsActive = "1"
        ElseIf cmb_IsActive.SelectedItem.Text = "Ανενεργό" Then
            strIsActive = "0"
        End If
        ''
        Dim Dep_ID As String
        ' An empty department id means no department filter.
        If cmb_Dep_ID.BoundID Is Nothing Then
            Dep_ID = ""
        Else
            Dep_ID = cmb_Dep_ID.BoundID
        End If
        ''
        Dim ds() As Vehicle = Load_Data.LoadAllVehicleFromDb("", txt_Name.Text, txt_Categ.Text, txt_Manuf.Text, txt_PlateNo.Text, strIsActive, txt_Type.Text, Dep_ID, RowCount).ToArray
        GridEX1.DataSource = ds
        If CurrentId <> -1 Then
            GridEX1.Find(GridEX1.RootTable.Columns("Vehicle_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, CurrentId, -1, 1)
        End If
    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        TabControl1.SelectedIndex = 1
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Card view and edit apply to the results tab (index 1); the field chooser button is
        ' hidden on the criteria tab (index 0).
        tbt_Card.Enabled = (TabControl1.SelectedIndex = 1)
        tbt_Edit.Enabled = (TabControl1.SelectedIndex = 1)
        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Resets criteria without reloading; the department selection is left as is. Clearing Text as
    ''' well removes typed values, so the next search uses the non-numeric row limit.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        txt_Name.Text = ""
        cmb_IsActive.SelectedIndex = -1
        txt_Categ.Text = ""
        txt_Manuf.Text = ""
        txt_PlateNo.Text = ""
        txt_Type.Text = ""
        cmb_Count.SelectedIndex = -1
        cmb_Count.Text = ""
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Buttons are told apart by their Tag; HELP does nothing.
        If e.Button.Tag = "CARD" Then
            If GridEX1.View = Janus.Windows.GridEX.View.TableView Then
                GridEX1.View = Janus.Windows.GridEX.View.CardView
            Else
                GridEX1.View = Janus.Windows.GridEX.View.TableView
            End If
        ElseIf e.Button.Tag = "EDIT" Then
            EditVehicle()
        ElseIf e.Button.Tag = "NEW" Then
            NewVehicle()
        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()
        ElseIf e.Button.Tag = "HELP" Then
        ElseIf e.Button.Tag = "CLOSE" Then
            Close()
        End If
    End Sub
    ''
    Private Sub EditVehicle()
        ' Collects Vehicle_IDs of all grid rows in display order and passes them with the current
        ' row position, so the editor can step through the list. The grid reloads only when the
        ' editor reports ChangesMade.
        Dim row As Janus.Windows.GridEX.GridEXRow = Me.GridEX1.GetRow
        If row Is Nothing Then Exit Sub
        Me.Cursor = Cursors.WaitCursor
        Dim IDs(GridEX1.RowCount - 1) As Integer
        For i As Integer = 0 To GridEX1.RowCount - 1
            IDs(i) = GridEX1.GetRow(i).Cells("Vehicle_ID").Value
        Next
        Dim Vehicle As Vehicle = row.DataRow
        Dim frm As New frm_EditVehicles
        frm.CurrentIndex = Me.GridEX1.Row
        frm.IDs = IDs
        frm.InitData(Vehicle.Vehicle_ID)
        Me.Cursor = Cursors.Default
        Dim dr As DialogResult = frm.ShowDialog(Me)
        If frm.ChangesMade Then ShowData()
        frm.Dispose()
    End Sub
    ''
    Private Sub NewVehicle()
        ' In demo mode a new vehicle is refused once Demo_Count for "Vehicle" exceeds 4, e.g. at
        ' 5. InitData(-1) opens the editor for a new record.
        If Globals.Mode_Demo And Globals.Demo_Count("Vehicle") > 4 Then
            MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 5 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If
        Dim frm As New frm_EditVehicles
        frm.InitData(-1)
        Dim dr As DialogResult = frm.ShowDialog(Me)
        If frm.ChangesMade Then ShowData()
        frm.Dispose()
    End Sub
    ''
    Private Sub frm_SearchVehicles_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F8 returns to the criteria tab.
        If e.KeyCode = Keys.F8 Then
            TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditVehicle()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    Private Sub cmb_IsActive_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_IsActive.KeyPress
        ' Discarding every key press keeps the status combo from taking typed text, so a status is
        ' chosen only from the list.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' Writes the layout only when column count and each column's DataMember in order match the
    ''' snapshot from Load; otherwise the file is deleted, so no layout is restored next time. A
    ''' failed save closes the stream and deletes the partial file; any other exception is ignored.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Try
            If Me.GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
                Dim Changes As Boolean
                For i As Integer = 0 To OLD_RootTable.Count - 1
                    If Not Me.GridEX1.RootTable.Columns(i).DataMember = OLD_RootTable.Item(i).DataMember Then Changes = True
                Next
                If Changes Then
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Vehicles.gxl")
                Else
                    Dim str As IO.Stream
                    str = File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Vehicles.gxl")
                    Try
                        Me.GridEX1.SaveLayoutFile(str)
                        str.Flush()
                        str.Close()
                    Catch
                        str.Close()
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Vehicles.gxl")
                    End Try
                End If
            Else
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_Vehicles.gxl")
            End If
        Catch ex As Exception

        End Try
    End Sub
    '
    Private Sub frm_SearchVehicles_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Runs on every close, whether from Escape, the toolbar or the window.
        Save_Gridex_Layout()
    End Sub

    Private Sub bt_Show_Columns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Show_Columns.Click

        Try
            Me.GridEX1.ShowFieldChooser(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Hide_Column(ByVal sender As System.Object, ByVal s As System.EventArgs)
        If Me.colDropDown IsNot Nothing Then
            Me.colDropDown.Visible = False
        End If
    End Sub

    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        ' Recording the column on mouse-up lets Hide_Column hide the column last clicked.
        Me.colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub

    Private Sub cmb_Dep_ID_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Dep_ID.Enter
        ' While the department combo has focus, Enter does not trigger a search; Leave restores
        ' bt_Search as the accept button.
        Me.AcceptButton = Nothing
    End Sub

    Private Sub cmb_Dep_ID_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Dep_ID.Leave
        Me.AcceptButton = bt_Search
    End Sub

#End Region

End Class
