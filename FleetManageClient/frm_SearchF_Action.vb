' Lets the user filter F_Action records, list them in a GridEX grid and open, add or mass-delete
' records. Load restores a per-user grid layout, fills the filter combos, runs ShowData once and
' applies permission-based menus. ShowData is the single query path: Search, Refresh and both edit
' dialogs call it, and it keeps the selected Action_ID across reloads. I_ID, Edit_ID and
' Edit_Vehicle, set through Init, scope the vehicle filter and preload the edit form. On closing,
' the layout is written back to the same per-user file, or the file is deleted when the columns no
' longer match.
#Region " Imports "
Imports Fleet_Manage.DAL.Globals
Imports Fleet_Manage.Objects
#End Region
Public Class frm_SearchF_Action
    Inherits System.Windows.Forms.Form
#Region "Προτζέκτ"
    ''' <summary>
    ''' When nonzero, ShowData forces the vehicle filter to this id on every reload, overriding
    ''' whatever the user picked in cmb_Vehicle.
    ''' </summary>
    Public I_ID As Integer = 0
    ''' <summary>
    ''' Passed with Edit_Vehicle to frm_EditF_Action.PreloadData, but only when this is above zero
    ''' and Edit_Vehicle is not empty; otherwise (0, "") is passed.
    ''' </summary>
    Public Edit_ID As Integer = 0
    Public Edit_Vehicle As String = ""
#End Region
#Region "Κλάσεις"
    ''' <summary>
    ''' Column under the pointer at the last grid mouse-up; Hide_Column hides it, and it stays
    ''' Nothing until the grid has been clicked.
    ''' </summary>
    Private colDropDown As Janus.Windows.GridEX.GridEXColumn
    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Holds the grid's column collection taken at Load, before any saved layout is applied;
    ''' Save_Gridex_Layout compares against it.
    ''' </summary>
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection

#End Region
    Private Sub frm_SearchF_Action_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        OLD_No_GrideExColumns = Me.GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns


        '/// v.2.0.0.0: Checks to see if a layout file is present for the resp. form.
        '/// -- If there is a layout file, it's loaded as normal.
        If Dir$(System.Windows.Forms.Application.StartupPath & "\1032\" & Fleet_Manage.DAL.Globals.UserName & "_F_Action.gxl") <> "" Then
            Dim objStream1 As System.IO.Stream
            objStream1 = System.IO.File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & Fleet_Manage.DAL.Globals.UserName & "_F_Action.gxl")
            ' The stream is closed in Finally so a corrupt layout file that makes LoadLayoutFile
            ' throw does not stay locked.
            Try
                Me.GridEX1.LoadLayoutFile(objStream1)
            Finally
                objStream1.Close()
            End Try
            ' Only when the first column came back hidden but listed in the field chooser are all
            ' such hidden columns removed from the chooser, so the user cannot bring them back
            ' from it.
            If GridEX1.RootTable.Columns.Item(0).Visible = False AndAlso GridEX1.RootTable.Columns.Item(0).ShowInFieldChooser = True Then
                '//LΟΟΚ FOR FIRST COLUMN NOT VISIBLE AND ShowInFieldChooser''
                For intCol As Integer = 0 To GridEX1.RootTable.Columns.Count - 1
                    If GridEX1.RootTable.Columns.Item(intCol).Visible = False AndAlso GridEX1.RootTable.Columns.Item(intCol).ShowInFieldChooser = True Then
                        GridEX1.RootTable.Columns.Item(intCol).ShowInFieldChooser = False
                    End If
                Next
            End If

        End If

        ' Preset row limits; the user may also type a value, which ShowData parses.
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")
        ' Starts with no limit selected, so ShowData's first call sees non-numeric text and uses
        ' 1000000.
        cmb_Count.SelectedIndex = -1

        ' For each lookup combo, ValueMember and DisplayMember are set before DataSource so items
        ' bind to the right properties; index -1 then leaves the filter unset.
        Dim F_Action_Types = DAL.Load_Data.LoadAllAction_TypeFromDb("", "", -1).ToArray
        cmb_Action_Type.ValueMember = "Action_Type_ID"
        cmb_Action_Type.DisplayMember = "Action_Type_Descr"
        cmb_Action_Type.DataSource = F_Action_Types
        cmb_Action_Type.SelectedIndex = -1

        Dim F_Drivers = DAL.Load_Data.LoadAllDriverFromDb("", "", "", "", "", "", "", "", -1).ToArray
        cmb_Driver.ValueMember = "Driver_ID"
        cmb_Driver.DisplayMember = "Dr_LName"
        cmb_Driver.DataSource = F_Drivers
        cmb_Driver.SelectedIndex = -1

        Dim F_Routes = DAL.Load_Data.LoadAllRouteFromDb("", "", -1).ToArray
        cmb_Route.ValueMember = "Route_ID"
        cmb_Route.DisplayMember = "Route_Descr"
        cmb_Route.DataSource = F_Routes
        cmb_Route.SelectedIndex = -1

        ' Both dates are cleared so the first query is not restricted by date.
        dt_From_Date.BindableValue = Nothing
        dt_From_Date.Text = ""
        dt_To_Date.BindableValue = Nothing
        dt_To_Date.Text = ""

        ' Any error reading the shift values is swallowed so the form still opens, just with an
        ' empty list.
        Try
            cmb_Vardia.Items.Clear()
            ' Values are matched with the "Vardia%" pattern for this App_ID; each item keeps
            ' DefValue as value and DefValueName as text.
            Dim cols3 As DefaultValueCollection = DAL.Load_Data.LoadAllDefaultValueFromDb("", CStr(App_ID), "Vardia%", "", -1)
            If cols3.Count > 0 Then
                For c As Integer = 0 To cols3.Count - 1
                    cmb_Vardia.Items.Add(cols3(c).DefValue, cols3(c).DefValueName)
                Next
                cmb_Vardia.SelectedIndex = -1
            Else
                ' A message is placed as the only item when no values exist, so a user who selects
                ' it passes that text as the Vardia filter.
                cmb_Vardia.Items.Add("Δεν έχετε καταχωρίσει τιμές σε Παραμέτρους Εφαρμογής...")
            End If
        Catch ex As Exception

        End Try

        ' The grid is filled before the results tab is shown and before menus and buttons are set
        ' up.
        ShowData()

        Me.TabControl1.SelectedIndex = 1

        Read_Actions()

    End Sub
    ''' <summary>
    ''' Deletes each selected row by Action_ID, one database call per row, then reloads the grid. An
    ''' exception stops the loop at the failing row, leaves earlier deletions in place, skips the
    ''' reload and shows the message.
    ''' </summary>
    Private Sub Mass_Del(ByVal sender As System.Object, ByVal s As System.EventArgs)
        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Try
                Dim i As Integer
                Dim row As Janus.Windows.GridEX.GridEXRow
                For i = 0 To GridEX1.SelectedItems.Count - 1
                    row = GridEX1.SelectedItems(i).GetRow()
                    ' Selected items that do not resolve to a row are skipped.
                    If Not row Is Nothing Then
                        Dim oF_Action As F_Action = CType(row.DataRow, F_Action)
                        DAL.Provide_Data.DeleteSqlF_Action(oF_Action.Action_ID)
                    End If
                Next i
                ShowData()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Builds the grid context menu and toolbar state from the current user's rights; Hide Column
    ''' is always offered, the delete entry only with Delete rights.
    ''' </summary>
    Private Sub Read_Actions()
        '///проверка за права
        If API.HasAction(Actions.Delete) = True Then
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", AddressOf Hide_Column)
            mnu_Delete.MenuItems.Add("-")
            mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", AddressOf Mass_Del)
        Else
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", AddressOf Hide_Column)
        End If


        ' Buttons are set explicitly both ways so the result depends only on HasAction, not on the
        ' designer default.
        If API.HasAction(Actions.Add) = True Then
            ToolBarButton1.Enabled = True
        Else
            ToolBarButton1.Enabled = False
        End If
        If API.HasAction(Actions.Edit) = True Then
            ToolBarButton2.Enabled = True
        Else
            ToolBarButton2.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Collects every filter into a string, an empty string where nothing is chosen, queries up to
    ''' Load_Count records and rebinds the grid. The Action_ID of the row current before the reload
    ''' is searched for afterwards, so selection survives a refresh when the record is still listed.
    ''' </summary>
    Private Sub ShowData()
        Dim F_ID As Long = -1
        Dim row As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        Dim Action_Type_ID As String = ""
        Dim Vehicle_ID As String = ""
        Dim Date_From As String = ""
        Dim Date_To As String = ""
        Dim Driver_ID As String = ""
        Dim Route_ID As String = ""
        Dim Vardia As String = ""
        If Not row Is Nothing Then
            ' -1 marks that no row was current, and the Find step is then skipped.
            F_ID = row.Cells("Action_ID").Value
        End If
        Dim Load_Count As Integer
        Try
            ' Blank or non-numeric text gives 1000000; numeric text that Convert.ToInt32 cannot
            ' hold, such as "9999999999", throws and falls to 50.
            If IsNumeric(cmb_Count.Text) Then
                Load_Count = Convert.ToInt32(cmb_Count.Text)
            Else
                Load_Count = 1000000
            End If
        Catch ex As Exception
            Load_Count = 50
        End Try
        If cmb_Action_Type.SelectedItem Is Nothing Then
            Action_Type_ID = ""
        Else
            Action_Type_ID = cmb_Action_Type.SelectedItem.Value
        End If
        ' A nonzero I_ID clears the typed text and binds the vehicle id directly; otherwise an
        ' empty text resets BoundID so a stale id is not sent.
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
            Vehicle_ID = ""
        Else
            Vehicle_ID = cmb_Vehicle.BoundID
        End If
        ' BindableValue is compared with DBNull.Value to detect an empty date; the date value
        ' itself is passed on as a string.
        If dt_From_Date.BindableValue Is DBNull.Value Then
            Date_From = ""
        Else
            Date_From = dt_From_Date.BindableValue
        End If

        If dt_To_Date.BindableValue Is DBNull.Value Then
            Date_To = ""
        Else
            Date_To = dt_To_Date.BindableValue
        End If
        If cmb_Driver.SelectedItem Is Nothing Then
            Driver_ID = ""
        Else
            Driver_ID = cmb_Driver.SelectedItem.Value
        End If
        If cmb_Route.SelectedItem Is Nothing Then
            Route_ID = ""
        Else
            Route_ID = cmb_Route.SelectedItem.Value
        End If
        If cmb_Vardia.SelectedItem Is Nothing Then
            Vardia = ""
        Else
            ' The shift filter uses the item's text, not its value.
            Vardia = cmb_Vardia.SelectedItem.Text
        End If

        Dim F_Actions = DAL.Load_Data.LoadAllF_ActionFromDb("", Action_Type_ID _
                                                              , Date_From _
                                                              , Date_To _
                                                              , Vehicle_ID _
                                                              , Driver_ID _
                                                              , txt_Destination.Text _
                                                              , Route_ID _
                                                              , txt_Action_Order_No.Num_Text _
                                                              , Vardia _
                                                              , Load_Count _
                                                                ).ToArray
        ' Rebinding replaces the previous rows, which is why the current Action_ID was read before
        ' the query.
        GridEX1.DataSource = F_Actions
        If F_ID <> -1 Then
            GridEX1.Find(GridEX1.RootTable.Columns("Action_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, F_ID, -1, 1)
        End If
    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        ' Switches to the results tab after a search; its handler enables the card and edit
        ' buttons there.
        TabControl1.SelectedIndex = 1
    End Sub

    ''' <summary>
    ''' Tab 1 holds the grid: card view, edit and the column chooser button are available only while
    ''' it is shown.
    ''' </summary>
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        tbt_Card.Enabled = TabControl1.SelectedIndex = 1
        tbt_Edit.Enabled = TabControl1.SelectedIndex = 1
        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Resets every filter to its unset state but does not query; the grid changes only on the next
    ''' search or refresh.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        cmb_Count.SelectedIndex = -1
        cmb_Count.Text = ""
        cmb_Action_Type.SelectedIndex = -1
        cmb_Action_Type.Text = ""
        cmb_Vehicle.BoundText = ""
        cmb_Vehicle.BoundID = Nothing
        cmb_Driver.SelectedIndex = -1
        cmb_Driver.Text = ""
        cmb_Route.SelectedIndex = -1
        cmb_Route.Text = ""
        cmb_Vardia.SelectedIndex = -1
        txt_Destination.Text = ""
        txt_Action_Order_No.Num_Text = ""
        dt_To_Date.BindableValue = Nothing
        dt_To_Date.Text = ""
        dt_From_Date.BindableValue = Nothing
        dt_From_Date.Text = ""
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Buttons are dispatched by Tag; HELP is accepted but does nothing.
        If e.Button.Tag = "CARD" Then
            ' Toggles between the table and single-card views of the same data.
            If GridEX1.View = Janus.Windows.GridEX.View.TableView Then
                GridEX1.View = Janus.Windows.GridEX.View.SingleCard
            Else
                GridEX1.View = Janus.Windows.GridEX.View.TableView
            End If
        ElseIf e.Button.Tag = "EDIT" Then
            EditF_Action()
        ElseIf e.Button.Tag = "NEW" Then
            NewF_Action()
        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()
        ElseIf e.Button.Tag = "HELP" Then

        ElseIf e.Button.Tag = "CLOSE" Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Opens the edit dialog on the current row and hands it the Action_IDs of all grid rows in
    ''' display order plus the current position, so the dialog can step through them. With three
    ''' rows and the second current, IDs = {a, b, c} and CurrentIndex = 1.
    ''' </summary>
    Private Sub EditF_Action()
        Dim row As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        ' With no current row nothing opens.
        If row Is Nothing Then
        Else
            Me.Cursor = Cursors.WaitCursor
            Dim IDs(GridEX1.RowCount - 1) As Integer
            Dim i As Integer
            For i = 0 To GridEX1.RowCount - 1
                IDs(i) = GridEX1.GetRow(i).Cells("Action_ID").Value
            Next i
            Dim oF_Action As F_Action = CType(row.DataRow, F_Action)
            Dim VIEW As New frm_EditF_Action
            VIEW.CurrentIndex = GridEX1.Row
            VIEW.IDs = IDs
            If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
                VIEW.PreloadData(Edit_ID, Edit_Vehicle)
                VIEW.InitData(oF_Action.Action_ID)
            Else
                VIEW.PreloadData(0, "")
                VIEW.InitData(oF_Action.Action_ID)
            End If
            Me.Cursor = Cursors.Default
            ' The grid is reloaded only when the dialog reports changes, then the dialog is
            ' disposed because ShowDialog does not dispose it.
            Dim result As DialogResult = VIEW.ShowDialog(Me)
            If VIEW.ChangesMade = True Then ShowData()
            VIEW.Dispose()
        End If
    End Sub
    Private Sub NewF_Action()
        ' In demo mode creation stops once the count for "F_Action" exceeds 4, so at most five
        ' records can be added.
        If Mode_Demo And Demo_Count("F_Action") > 4 Then
            MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 5 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
        Else
            Dim VIEW As New frm_EditF_Action
            If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
                VIEW.PreloadData(Edit_ID, Edit_Vehicle)
                ' -1 is passed to InitData to open the dialog for a new record rather than an
                ' existing Action_ID.
                VIEW.InitData(-1)
            Else
                VIEW.PreloadData(0, "")
                VIEW.InitData(-1)
            End If
            Dim result As DialogResult = VIEW.ShowDialog(Me)
            If VIEW.ChangesMade = True Then ShowData()
            VIEW.Dispose()
        End If

    End Sub

    Private Sub frm_SearchF_Action_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F8 returns to the filter tab; Escape closes the form, which also saves the grid layout
        ' through the Closing handler.
        If e.KeyCode = Keys.F8 Then
            Me.TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditF_Action()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

    ''' <summary>
    ''' Scopes the form to one vehicle: the id becomes the fixed vehicle filter for ShowData and,
    ''' with sVehicle, the preload for the edit dialog; the shift list is reloaded the same way Load
    ''' does, without the placeholder message when it is empty.
    ''' </summary>
    Public Sub Init(ByVal sID As Integer, ByVal sVehicle As String)

        I_ID = sID
        Edit_ID = sID
        Edit_Vehicle = sVehicle
        Try
            cmb_Vardia.Items.Clear()
            Dim cols3 As DefaultValueCollection = DAL.Load_Data.LoadAllDefaultValueFromDb("", CStr(App_ID), "Vardia%", "", -1)
            If cols3.Count > 0 Then
                For c As Integer = 0 To cols3.Count - 1
                    cmb_Vardia.Items.Add(cols3(c).DefValue, cols3(c).DefValueName)
                Next
                cmb_Vardia.SelectedIndex = -1

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Writes the grid layout only while the current columns match the reference columns in count
    ''' and, position by position, in DataMember; any difference deletes the saved file so the next
    ''' Load falls back to the designer layout. For example, 12 columns against 11 reference columns
    ''' deletes the file. All errors are swallowed so closing never fails here.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Try
            Dim test2 As Boolean
            If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
                For c As Integer = 0 To OLD_RootTable.Count - 1
                    If GridEX1.RootTable.Columns.Item(c).DataMember <> OLD_RootTable.Item(c).DataMember Then
                        test2 = True
                    End If
                Next c

                If test2 = True Then
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Fleet_Manage.DAL.Globals.UserName & "_F_Action.gxl")
                Else
                    Dim objStream As System.IO.Stream
                    objStream = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & Fleet_Manage.DAL.Globals.UserName & "_F_Action.gxl")
                    Try
                        Me.GridEX1.SaveLayoutFile(objStream)
                        objStream.Flush()
                        objStream.Close()
                    Catch
                        objStream.Close()
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Fleet_Manage.DAL.Globals.UserName & "_F_Action.gxl")
                    End Try
                End If
            Else
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Fleet_Manage.DAL.Globals.UserName & "_F_Action.gxl")
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub frm_SearchF_Action_Closing(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Runs on every close, whether from the toolbar, Escape or the window frame.
        Save_Gridex_Layout()
    End Sub

    Private Sub bt_Show_Columns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Show_Columns.Click
        Try
            Me.GridEX1.ShowFieldChooser(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Hides the column captured by the last mouse-up; if none was captured nothing happens.
    ''' </summary>
    Private Sub Hide_Column(ByVal sender As System.Object, ByVal s As System.EventArgs)
        If Not Me.colDropDown Is Nothing Then
            Me.colDropDown.Visible = False
        End If

    End Sub

    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        ' Recorded on mouse-up so a later context-menu Hide Column acts on the column that was
        ' clicked.
        Me.colDropDown = Me.GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' The accept button is removed while the vehicle box has focus so Enter there does not start a
    ''' search, and restored on leaving it.
    ''' </summary>
    Private Sub cmb_Vehicle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Enter
        Me.AcceptButton = Nothing
    End Sub

    Private Sub cmb_Vehicle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Leave
        Me.AcceptButton = bt_Search
    End Sub
End Class
