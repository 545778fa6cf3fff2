' A search form for insurance records, with a criteria tab and a results grid. ShowData turns the
' criteria controls into filters, loads the matching Insurance objects into GridEX1 and reselects
' the row that was current before. Search, refresh, delete and a saved edit all lead back to
' ShowData. Init can tie the form to one vehicle: I_ID then fixes the vehicle filter, and Edit_ID
' and Edit_Vehicle are passed on to the edit form. Each user's grid layout is loaded from a file
' when the form loads and written back when it closes.
Imports Janus.Windows.GridEX
Imports Janus.Windows.EditControls
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects
Imports System.Drawing.StringFormat
Imports System.IO
Imports System.Data.SqlClient

Public Class frm_SearchInsurance

    ''' <summary>
    ''' When nonzero, every ShowData call resets the vehicle filter to this ID, whatever the user
    ''' picked.
    ''' </summary>
    Public I_ID As Integer = 0
    ''' <summary>
    ''' Passed with Edit_Vehicle to frm_EditInsurance.PreloadData, but only when it is above zero
    ''' and Edit_Vehicle is not empty.
    ''' </summary>
    Public Edit_ID As Integer = 0
    Public Edit_Vehicle As String = ""
    ''' <summary>
    ''' Holds the grid column under the pointer at the last mouse-up. The hide-column menu item
    ''' hides this column.
    ''' </summary>
    Private colDropDown As Janus.Windows.GridEX.GridEXColumn
    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Taken before the user's layout file is loaded. Save_Gridex_Layout compares the grid's
    ''' current columns against it.
    ''' </summary>
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection


    Private Sub frm_SearchInsurance_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim i As Integer

        OLD_No_GrideExColumns = Me.GridEX1.Tables(0).Columns.Count
        OLD_RootTable = Me.GridEX1.RootTable.Columns

        ' Dir returns an empty string when the file is missing. Each user has their own layout
        ' file under the 1032 folder of the startup path.
        If Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Insurance.gxl") <> "" Then
            Dim objStream As Stream
            objStream = File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Insurance.gxl")
            Try
                Me.GridEX1.LoadLayoutFile(objStream)
            Finally
                objStream.Close()
            End Try

            ' If column 0 is hidden but still offered in the field chooser, every hidden column is
            ' taken out of the chooser. Visible columns keep their setting.
            If Me.GridEX1.RootTable.Columns(0).Visible = False And Me.GridEX1.RootTable.Columns(0).ShowInFieldChooser = True Then
                For i = 0 To Me.GridEX1.RootTable.Columns.Count - 1
                    If Me.GridEX1.RootTable.Columns(i).Visible = False And Me.GridEX1.RootTable.Columns(i).ShowInFieldChooser = True Then Me.GridEX1.RootTable.Columns(i).ShowInFieldChooser = False
                Next
            End If
        End If


        ' The row-limit choices. ShowData parses the typed or chosen text, so the user can also
        ' enter other numbers.
        Me.cmb_Count.Items.Add("50")
        Me.cmb_Count.Items.Add("100")
        Me.cmb_Count.Items.Add("500")
        Me.cmb_Count.Items.Add("1000")
        Me.cmb_Count.Items.Add("50000")

        Me.cmb_Count.SelectedIndex = -1

        ' Empty strings and -1 are passed to load the whole list of insurance companies.
        Dim arrayObjects As Insur_Co() = DAL.Load_Data.LoadAllInsur_CoFromDb("", "", -1).ToArray()

        Me.cmb_Insur_Co.ValueMember = "Insur_Co_ID"

        Me.cmb_Insur_Co.DisplayMember = "Insur_Co_Descr"
        Me.cmb_Insur_Co.DataSource = arrayObjects

        ' No company is selected, so ShowData passes an empty company filter until the user picks
        ' one.
        Me.cmb_Insur_Co.SelectedIndex = -1

        Me.dt_From_ToDate.BindableValue = Nothing
        Me.dt_From_ToDate.Text = ""

        Me.dt_To_ToDate.BindableValue = Nothing
        Me.dt_To_ToDate.Text = ""

        ' Runs the first search with the starting criteria, then opens tab 1, the tab on which the
        ' card and edit buttons are enabled.
        ShowData()

        Me.TabControl1.SelectedIndex = 1
        Read_Actions()

    End Sub
    ''' <summary>
    ''' After the user confirms, deletes each selected row's Insurance by its ID, one call per row,
    ''' then refreshes once. An exception stops the rest of the loop and skips the refresh, but rows
    ''' deleted before it stay deleted.
    ''' </summary>
    Private Sub Mass_Del(ByVal sender As Object, ByVal s As System.EventArgs)

        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = DialogResult.Yes Then

            Try
                Dim rowI As GridEXRow
                Dim rCMInsur As Insurance

                Dim i As Integer

                For i = 0 To Me.GridEX1.SelectedItems.Count - 1
                    rowI = Me.GridEX1.SelectedItems(i).GetRow()
                    If Not rowI Is Nothing Then
                        ' The grid is bound to an Insurance array, so DataRow is the Insurance
                        ' object itself.
                        rCMInsur = rowI.DataRow
                        Provide_Data.DeleteSqlInsurance(rCMInsur.Insurance_ID)
                    End If
                Next

                ShowData()

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try


        End If

    End Sub
    ''' <summary>
    ''' The hide-column menu item is always added. The separator and mass-delete items are added
    ''' only with the Insur_Del permission. The two toolbar buttons follow the Insur_New and
    ''' Insur_Edit permissions.
    ''' </summary>
    Private Sub Read_Actions()

        If HasAction(Actions.Insur_Del) = True Then
            Me.mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", AddressOf Hide_Column)
            Me.mnu_Delete.MenuItems.Add("-")
            Me.mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", AddressOf Mass_Del)
        Else
            Me.mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", AddressOf Hide_Column)
        End If

        If HasAction(Actions.Insur_New) = True Then
            Me.ToolBarButton1.Enabled = True
        Else
            Me.ToolBarButton1.Enabled = False
        End If

        If HasAction(Actions.Insur_Edit) = True Then
            Me.ToolBarButton2.Enabled = True
        Else
            Me.ToolBarButton2.Enabled = False
        End If
    End Sub
    Private Sub ShowData()
        ' Stays -1 when there is no current row, and then no row is reselected after the reload.
        Dim Curr_Working_ID As Long = -1

        Dim rowL As GridEXRow = Me.GridEX1.GetRow
        If Not rowL Is Nothing Then
            Curr_Working_ID = rowL.Cells("Insurance_ID").Value
        End If

        Dim CountTop As Integer
        Dim Insur_Co As String
        Dim vehicleid As String
        Dim FromEndDate As String
        Dim ToEndDate As String

        ' "500" gives 500. Empty or non-numeric text gives 1000000. "99999999999" passes IsNumeric
        ' but overflows Int32 in the conversion, and the Catch then sets 50.
        Try
            If IsNumeric(Me.cmb_Count.Text) = True Then
                CountTop = Convert.ToInt32(Me.cmb_Count.Text)
            Else
                CountTop = 1000000
            End If
        Catch ex As Exception
            CountTop = 50
        End Try

        If Me.cmb_Insur_Co.SelectedItem Is Nothing Then
            Insur_Co = ""
        Else
            Insur_Co = Me.cmb_Insur_Co.SelectedItem.Value

        End If

        ' A form tied to a vehicle through Init always searches that vehicle. Otherwise, an empty
        ' vehicle text clears the bound ID, so no vehicle filter is applied.
        If I_ID <> 0 Then
            Me.cmb_Vehicle.BoundText = ""
            Me.cmb_Vehicle.BoundID = I_ID

        Else
            If Me.cmb_Vehicle.BoundText = "" Then
                Me.cmb_Vehicle.BoundText = ""
                Me.cmb_Vehicle.BoundID = Nothing

            End If
        End If

        If Me.cmb_Vehicle.BoundID Is Nothing Then
            vehicleid = ""
        Else
            vehicleid = Me.cmb_Vehicle.BoundID
        End If

        ' A date left as DBNull becomes an empty string, so that end of the date range is not
        ' applied.
        If Me.dt_From_ToDate.BindableValue Is DBNull.Value Then
            FromEndDate = ""
        Else
            FromEndDate = Me.dt_From_ToDate.BindableValue
        End If

        If Me.dt_To_ToDate.BindableValue Is DBNull.Value Then
            ToEndDate = ""
        Else
            ToEndDate = Me.dt_To_ToDate.BindableValue
        End If


        Dim arrayObjects As Insurance() = Load_Data.LoadAllInsuranceFromDb("", Me.txt_PlateNo.Text, Me.txt_Name.Text, Insur_Co, vehicleid, FromEndDate, ToEndDate, CountTop).ToArray()

        Me.GridEX1.DataSource = arrayObjects

        If Curr_Working_ID <> -1 Then
            ' Once the grid is bound to the new array, the row with the earlier Insurance_ID is
            ' looked up again so the user keeps their place.
            Me.GridEX1.Find(Me.GridEX1.RootTable.Columns("Insurance_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, Curr_Working_ID, -1, 1)
        End If

    End Sub
    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click

        ShowData()
        Me.TabControl1.SelectedIndex = 1

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The card-view and edit toolbar buttons work only on the results tab. The column-chooser
        ' button is hidden on the criteria tab.
        Me.tbt_Card.Enabled = Me.TabControl1.SelectedIndex = 1
        Me.tbt_Edit.Enabled = Me.TabControl1.SelectedIndex = 1
        If Me.TabControl1.SelectedIndex = 0 Then
            Me.bt_Show_Columns.Visible = False
        Else
            Me.bt_Show_Columns.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Only resets the criteria and does not search again. I_ID is not reset, so a vehicle set
    ''' through Init comes back on the next ShowData.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        Me.txt_Name.Text = ""
        Me.txt_PlateNo.Text = ""

        Me.cmb_Count.SelectedIndex = -1
        Me.cmb_Count.Text = ""

        Me.cmb_Insur_Co.SelectedIndex = -1
        Me.cmb_Insur_Co.Text = ""
        Me.cmb_Vehicle.BoundText = ""
        Me.cmb_Vehicle.BoundID = Nothing

        Me.dt_To_ToDate.BindableValue = Nothing
        Me.dt_To_ToDate.Text = ""

        Me.dt_From_ToDate.BindableValue = Nothing
        Me.dt_From_ToDate.Text = ""

    End Sub

    ''' <summary>
    ''' Chooses the action from the button's Tag. CARD switches between table view and card view.
    ''' HELP does nothing.
    ''' </summary>
    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        If e.Button.Tag = "CARD" Then
            If Me.GridEX1.View = Janus.Windows.GridEX.View.TableView Then
                Me.GridEX1.View = Janus.Windows.GridEX.View.CardView
            Else
                Me.GridEX1.View = Janus.Windows.GridEX.View.TableView
            End If
        ElseIf e.Button.Tag = "EDIT" Then
            EditInsurance()
        ElseIf e.Button.Tag = "NEW" Then
            NewInsurance()
        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()
        ElseIf e.Button.Tag = "HELP" Then

        ElseIf e.Button.Tag = "CLOSE" Then
            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Opens the edit form for the current row. It passes the Insurance_ID of every row in grid
    ''' order, and the current row index, to the edit form. The grid is reloaded only if the edit
    ''' form reports changes, and the form is disposed after its dialog closes.
    ''' </summary>
    Private Sub EditInsurance()
        Dim rowW As GridEXRow = Me.GridEX1.GetRow

        If rowW Is Nothing Then
            Exit Sub
        End If

        Cursor = Cursors.WaitCursor

        Dim IDs(Me.GridEX1.RowCount - 1) As Integer
        Dim i As Integer
        For i = 0 To Me.GridEX1.RowCount - 1
            IDs(i) = Me.GridEX1.GetRow(i).Cells("Insurance_ID").Value
        Next

        Dim rcInsurance As Insurance = rowW.DataRow
        Dim frmEdit As New frm_EditInsurance

        frmEdit.CurrentIndex = Me.GridEX1.Row
        frmEdit.IDs = IDs

        ' When the search is tied to a vehicle, the edit form is preloaded with that vehicle.
        ' Otherwise it gets 0 and an empty string.
        If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
            frmEdit.PreloadData(Edit_ID, Edit_Vehicle)
            frmEdit.InitData(rcInsurance.Insurance_ID)
        Else
            frmEdit.PreloadData(0, "")
            frmEdit.InitData(rcInsurance.Insurance_ID)
        End If

        Cursor = Cursors.Default

        Dim returnValue As DialogResult = frmEdit.ShowDialog(Me)

        If frmEdit.ChangesMade = True Then
            ShowData()
        End If
        frmEdit.Dispose()

    End Sub
    ''' <summary>
    ''' Like EditInsurance, except InitData(-1) is passed, with no current record and no ID list.
    ''' </summary>
    Private Sub NewInsurance()
        Dim frmEdit As New frm_EditInsurance

        If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
            frmEdit.PreloadData(Edit_ID, Edit_Vehicle)
            frmEdit.InitData(-1)
        Else
            frmEdit.PreloadData(0, "")
            frmEdit.InitData(-1)
        End If

        Dim returnValue As DialogResult = frmEdit.ShowDialog(Me)

        If frmEdit.ChangesMade = True Then
            ShowData()
        End If
        frmEdit.Dispose()
    End Sub

    Private Sub frm_SearchInsurance_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F8 returns to the criteria tab and Escape closes the form.
        If e.KeyCode = Keys.F8 Then
            Me.TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditInsurance()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub
    ''' <summary>
    ''' Call before showing the form. The same ID sets both the search filter (I_ID) and the preload
    ''' ID for edit forms (Edit_ID).
    ''' </summary>
    Public Sub Init(ByVal sID As Integer, ByVal sVehicle As String)
        I_ID = sID
        Edit_ID = sID
        Edit_Vehicle = sVehicle


    End Sub

    ''' <summary>
    ''' The layout is saved only when the column count and every column's DataMember match the
    ''' columns captured at load. Otherwise the file is deleted, so the next load keeps the designer
    ''' layout. Any exception here is swallowed, so closing the form never fails because of the
    ''' layout file.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Try
            If Me.GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
                Dim Save_File As Boolean
                Dim i As Integer
                For i = 0 To OLD_RootTable.Count - 1
                    If Me.GridEX1.RootTable.Columns(i).DataMember <> OLD_RootTable(i).DataMember Then
                        Save_File = True
                    End If

                Next

                ' Save_File set means a column's DataMember differed. The stale file is deleted
                ' and nothing is saved.
                If Save_File = True Then
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Insurance.gxl")
                Else
                    Dim objStream As Stream
                    objStream = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Insurance.gxl")
                    Try
                        Me.GridEX1.SaveLayoutFile(objStream)
                        objStream.Flush()
                        objStream.Close()
                    Catch
                        objStream.Close()
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Insurance.gxl")
                    End Try
                End If
            Else
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Insurance.gxl")
            End If


        Catch ex As Exception

        End Try
    End Sub

    Private Sub frm_SearchInsurance_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Save_Gridex_Layout()

    End Sub

    Private Sub bt_Show_Columns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Show_Columns.Click
        Try
            Me.GridEX1.ShowFieldChooser(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub Hide_Column(ByVal sender As Object, ByVal s As System.EventArgs)
        ' colDropDown is Nothing when the last mouse-up was not over a column, and then nothing is
        ' hidden.
        If colDropDown IsNot Nothing Then
            colDropDown.Visible = False
        End If
    End Sub

    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub
    Private Sub cmb_Vehicle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Enter
        ' While the vehicle combo has focus, pressing Enter does not run the search. Leaving the
        ' combo makes bt_Search the accept button again.
        Me.AcceptButton = Nothing

    End Sub

    Private Sub cmb_Vehicle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Leave
        Me.AcceptButton = Me.bt_Search

    End Sub

    Private Sub GridEX1_FormattingRow(ByVal sender As Object, ByVal e As Janus.Windows.GridEX.RowLoadEventArgs) Handles GridEX1.FormattingRow
        ' The format is set again on the column for each row. With "#,#.##", 1234.5 shows as
        ' "1,234.5" and 0 shows as an empty cell, because # digits drop zeros.
        e.Row.Cells("Ins_Price").Column.FormatString = "#,#.##"
    End Sub
End Class
