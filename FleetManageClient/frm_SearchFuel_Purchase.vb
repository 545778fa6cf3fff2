' Provides a searchable grid of fuel purchases that the user can filter, view, add to, edit and
' bulk delete. On load, the form restores a per-user grid layout file, fills the filter combos
' from the data layer and runs an initial search. ShowData reads every filter control into string
' parameters, reloads the grid and reselects the row that was current before. The edit and new
' actions open frm_EditFuel_Purchase modally and refresh only when it reports changes. On close,
' the layout is written back, or deleted if the grid's columns no longer match those captured at
' load.
Option Explicit On 

Imports System.Data
Imports System.Data.SqlClient
Imports System.Exception
Imports System.Math
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Public Class frm_SearchFuel_Purchase
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' When nonzero, ShowData forces the vehicle filter to this ID on every refresh, so the user
    ''' cannot clear it. It is set through Init.
    ''' </summary>
    Public I_ID As Integer = 0
    ''' <summary>
    ''' Together with Edit_Vehicle, this is passed to PreloadData on the edit form, but only when it
    ''' is above zero and Edit_Vehicle is not empty.
    ''' </summary>
    Public Edit_ID As Integer = 0
    Public Edit_Vehicle As String = ""

    ''' <summary>
    ''' Holds the grid column under the pointer at the last mouse-up, so the Hide Column menu item
    ''' knows which column to hide. It stays Nothing until the first mouse-up.
    ''' </summary>
    Private colDropDown As Janus.Windows.GridEX.GridEXColumn
    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Captured at load and compared by position in Save_Gridex_Layout to decide whether the saved
    ''' layout is still valid.
    ''' </summary>
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection

    Public Sub New()
        MyBase.New()

        InitializeComponent()

    End Sub

    Private Sub frm_SearchFuel_Purchase_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim Gaz_Stations As Gaz_Station()
        Dim Fuel_Types As Fuel_Type()

        Dim MyFilestream As System.IO.Stream
        Dim th As Integer

        '\1032\
        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns

        ' The layout file is per user, under the 1032 subfolder of the startup path. Dir returns
        ' an empty string when the file is absent, and then the designer layout is kept.
        If Not Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Fuel_Purchase.gxl") = "" Then

            MyFilestream = System.IO.File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Fuel_Purchase.gxl")
            Try
                GridEX1.LoadLayoutFile(MyFilestream)
            Finally
                MyFilestream.Close()
            End Try

            ' If column 1 comes back hidden but still offered in the field chooser, every such
            ' hidden column is removed from the chooser. Otherwise the hidden columns stay
            ' available there.
            If Not GridEX1.RootTable.Columns(1).Visible AndAlso GridEX1.RootTable.Columns(1).ShowInFieldChooser Then
                For th = 0 To GridEX1.RootTable.Columns.Count - 1
                    If Not GridEX1.RootTable.Columns(th).Visible AndAlso GridEX1.RootTable.Columns(th).ShowInFieldChooser Then
                        GridEX1.RootTable.Columns(th).ShowInFieldChooser = False
                    End If
                Next
            End If

        End If

        ' The row-limit choices are plain text, and ShowData parses whatever text the combo holds
        ' at search time.
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")

        ' The combos start with nothing selected, so the first ShowData call runs with no row
        ' limit, fuel or station filter.
        cmb_Count.SelectedIndex = -1

        Fuel_Types = Load_Data.LoadAllFuel_TypeFromDb("", "", -1).ToArray

        cmb_Fuel.ValueMember = "Fuel_Type_ID"
        cmb_Fuel.DisplayMember = "Fuel_Type_Descr"

        cmb_Fuel.DataSource = Fuel_Types
        cmb_Fuel.SelectedIndex = -1

        Gaz_Stations = Load_Data.LoadAllGaz_StationFromDb("", "", "", "", -1).ToArray
        cmb_Gaz.ValueMember = "GazSt_ID"
        cmb_Gaz.DisplayMember = "GazSt_Descr"

        cmb_Gaz.DataSource = Gaz_Stations
        cmb_Gaz.SelectedIndex = -1

        dt_From_Date.BindableValue = Nothing
        dt_From_Date.Text = ""

        dt_To_Date.BindableValue = Nothing
        dt_To_Date.Text = ""

        ShowData()

        ' Tab 1 is the results tab. Selecting it also enables the card and edit buttons through
        ' TabControl1_SelectedIndexChanged.
        TabControl1.SelectedIndex = 1

        Read_Actions()

    End Sub

    ''' <summary>
    ''' Deletes every selected grid row through the data layer after a Yes/No confirmation, then
    ''' reloads. The first exception stops the loop, so rows already deleted stay deleted and the
    ''' grid is not refreshed.
    ''' </summary>
    Private Sub Mass_Del(ByVal sender As System.Object, ByVal s As System.EventArgs)

        Dim th As Integer
        Dim row As Janus.Windows.GridEX.GridEXRow
        Dim FP As Fuel_Purchase
        Dim ex As Exception

        If (MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = DialogResult.Yes) Then

            Try
                For th = 0 To Me.GridEX1.SelectedItems.Count - 1

                    ' GetRow can return Nothing for a selected item that is not a data row, and
                    ' such items are skipped.
                    row = Me.GridEX1.SelectedItems(th).GetRow()

                    If Not row Is Nothing Then
                        FP = DirectCast(row.DataRow, Fuel_Purchase)

                        DAL.Provide_Data.DeleteSqlFuel_Purchase(CLng(FP.F_Purchase_ID))

                    End If

                Next

                ShowData()

            Catch ex

                MessageBox.Show(ex.Message)

            End Try

        End If

    End Sub

    Private Sub Read_Actions()

        ' The delete item is added only when HasAction(Actions.Delete) is true. Hide Column is always added.
        If API.HasAction(Actions.Delete) Then
            Me.mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
            Me.mnu_Delete.MenuItems.Add("-")
            Me.mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", New EventHandler(AddressOf Mass_Del))
        Else
            Me.mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
        End If


        ' The Add and Edit permissions drive the enabled state of toolbar buttons 1 and 2.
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
    ''' Builds the search parameters from the filter controls, using an empty string for each filter
    ''' left unset, and rebinds the grid to the loaded array. The current row's F_Purchase_ID is
    ''' saved first so the same purchase can be reselected after the reload.
    ''' </summary>
    Private Sub ShowData()
        Dim sFromDate As String
        Dim ID As Long = -1
        Dim vehicle_ID_Param As String
        Dim Gaz_ID_Param As String
        Dim Fuel_Type_ID_Param As String
        Dim aaParam As Integer
        Dim LoadResult As Fuel_Purchase()
        Dim row As Janus.Windows.GridEX.GridEXRow
        Dim sToDate As String

        row = Me.GridEX1.GetRow
        If Not row Is Nothing Then ID = CType(row.Cells("F_Purchase_ID").Value, Long)

        Try
            ' Row limit: numeric text such as "500" gives 500. Empty or non-numeric text gives
            ' 1000000. Numeric text too large for Int32 throws in Convert and falls back to 50.
            If IsNumeric(Me.cmb_Count.Text) Then
                aaParam = Convert.ToInt32(Me.cmb_Count.Text)
            Else
                aaParam = 1000000
            End If
        Catch ex As Exception
            aaParam = 50
        End Try

        If Me.cmb_Gaz.SelectedItem Is Nothing Then
            Gaz_ID_Param = ""
        Else
            Gaz_ID_Param = CType(Me.cmb_Gaz.SelectedItem.Value, String)
        End If

        ' A vehicle fixed through Init overrides whatever the user typed in the vehicle combo.
        ' Otherwise, an empty display text also clears the bound ID so no stale vehicle filter
        ' remains.
        If Not I_ID = 0 Then
            cmb_Vehicle.BoundText = ""
            cmb_Vehicle.BoundID = I_ID
        Else
            If Me.cmb_Vehicle.BoundText = "" Then
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
            End If
        End If

        If cmb_Vehicle.BoundID Is Nothing Then
            vehicle_ID_Param = ""
        Else
            vehicle_ID_Param = CStr(cmb_Vehicle.BoundID)
        End If

        If Me.dt_From_Date.BindableValue Is System.DBNull.Value Then
            sFromDate = ""
        Else
            sFromDate = CStr(Me.dt_From_Date.BindableValue)
        End If

        If Me.dt_To_Date.BindableValue Is System.DBNull.Value Then
            sToDate = ""
        Else
            sToDate = CStr(Me.dt_To_Date.BindableValue)
        End If

        If Me.cmb_Fuel.SelectedItem Is Nothing Then
            Fuel_Type_ID_Param = ""
        Else
            Fuel_Type_ID_Param = CType(Me.cmb_Fuel.SelectedItem.Value, String)
        End If

        ' The two empty-string and text parameters are passed straight through. The meaning of
        ' each position is set by LoadAllFuel_PurchaseFromDb.
        LoadResult = Load_Data.LoadAllFuel_PurchaseFromDb("", Me.txt_PlateNo.Text, vehicle_ID_Param, sFromDate, sToDate, Gaz_ID_Param, Fuel_Type_ID_Param, Me.txt_InvoiceNo.Text, txt_F_AA.Num_Text, aaParam).ToArray

        Me.GridEX1.DataSource = LoadResult

        ' This reselects the previously current purchase if it is still in the new result. When no
        ' row was current before, ID stays -1 and no search is made.
        If ID <> -1 Then GridEX1.Find(GridEX1.RootTable.Columns("F_Purchase_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, ID, -1, 1)

    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click

        ShowData()
        TabControl1.SelectedIndex = 1

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged

        ' Card view and editing act on the results grid, so they are enabled only while tab 1 is
        ' showing. The same goes for the column chooser button below.
        tbt_Card.Enabled = TabControl1.SelectedIndex = 1
        tbt_Edit.Enabled = TabControl1.SelectedIndex = 1


        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Resets every filter control but does not run a search. The grid keeps its current results
    ''' until Search or Refresh is used.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click

        txt_PlateNo.Text = ""
        txt_F_AA.Num_Text = ""
        cmb_Count.SelectedIndex = -1
        cmb_Count.Text = ""
        cmb_Gaz.SelectedIndex = -1
        cmb_Gaz.Text = ""
        cmb_Vehicle.BoundText = ""
        cmb_Vehicle.BoundID = Nothing
        cmb_Fuel.SelectedIndex = -1
        cmb_Fuel.Text = ""
        txt_InvoiceNo.Text = ""

        dt_To_Date.BindableValue = Nothing
        dt_To_Date.Text = ""

        dt_From_Date.BindableValue = Nothing
        dt_From_Date.Text = ""

    End Sub


    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick

        ' Buttons are identified by their Tag strings. The HELP tag is matched but does nothing.
        If e.Button.Tag = "CARD" Then

            If GridEX1.View = Janus.Windows.GridEX.View.TableView Then
                GridEX1.View = Janus.Windows.GridEX.View.CardView
            Else
                GridEX1.View = Janus.Windows.GridEX.View.TableView
            End If

        ElseIf e.Button.Tag = "EDIT" Then

            EditFuel_Purchase()

        ElseIf e.Button.Tag = "NEW" Then

            NewFuel_Purchase()

        ElseIf e.Button.Tag = "REFRESH" Then

            ShowData()

        ElseIf e.Button.Tag = "HELP" Then

        ElseIf e.Button.Tag = "CLOSE" Then

            Me.Close()

        End If

    End Sub

    ''' <summary>
    ''' Opens the edit form for the current row. It also passes the F_Purchase_ID of every grid row,
    ''' in grid order, plus the current row position. Nothing happens when there is no current row.
    ''' </summary>
    Private Sub EditFuel_Purchase()

        Dim row As Janus.Windows.GridEX.GridEXRow
        Dim oFuel_Purchase As Fuel_Purchase
        Dim Edit_Form As frm_EditFuel_Purchase
        Dim result As DialogResult
        Dim th As Integer
        Dim Purchase_IDs() As Integer

        row = Me.GridEX1.GetRow

        If row Is Nothing Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor

        ' The array size follows RowCount. With 3 rows, for example, it holds indices 0 to 2,
        ' filled from GetRow(0) to GetRow(2).
        ReDim Purchase_IDs(GridEX1.RowCount - 1)

        For th = 0 To Me.GridEX1.RowCount - 1
            Purchase_IDs(th) = CInt(Me.GridEX1.GetRow(th).Cells("F_Purchase_ID").Value)
        Next

        oFuel_Purchase = CType(row.DataRow, Fuel_Purchase)

        Edit_Form = New frm_EditFuel_Purchase()

        Edit_Form.CurrentIndex = GridEX1.Row

        Edit_Form.IDs = Purchase_IDs

        ' PreloadData must be called before InitData on both branches. Only its arguments differ,
        ' depending on whether Init supplied a vehicle.
        If Edit_ID > 0 AndAlso Not Edit_Vehicle = "" Then
            Edit_Form.PreloadData(Edit_ID, Edit_Vehicle)
            Edit_Form.InitData(oFuel_Purchase.F_Purchase_ID)
        Else
            Edit_Form.PreloadData(0, "")
            Edit_Form.InitData(oFuel_Purchase.F_Purchase_ID)
        End If

        Me.Cursor = Cursors.Default

        result = Edit_Form.ShowDialog(Me)

        ' The grid is reloaded only if the dialog reports changes, and the form is disposed in
        ' either case.
        If Edit_Form.ChangesMade Then ShowData()
        Edit_Form.Dispose()

    End Sub

    Private Sub NewFuel_Purchase()

        Dim Edit_Form As frm_EditFuel_Purchase
        Dim result As DialogResult

        Edit_Form = New frm_EditFuel_Purchase()

        If Edit_ID > 0 AndAlso Not Edit_Vehicle = "" Then
            Edit_Form.PreloadData(Edit_ID, Edit_Vehicle)
            ' InitData(-1) opens the edit form for a new record rather than an existing purchase
            ' ID.
            Edit_Form.InitData(-1)
        Else
            Edit_Form.PreloadData(0, "")
            Edit_Form.InitData(-1)
        End If

        result = Edit_Form.ShowDialog(Me)

        If Edit_Form.ChangesMade Then ShowData()
        Edit_Form.Dispose()

    End Sub

    Private Sub frm_SearchFuel_Purchase_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        ' F8 switches to tab 0 and Escape closes the form. F1 is caught but has no action here or
        ' in the grid handler.
        If e.KeyCode = Keys.F8 Then
            TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then 'Return to prev frm
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If

    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditFuel_Purchase()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown

        If e.KeyCode = Keys.Escape Then 'Return to prev frm
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If

    End Sub

    ''' <summary>
    ''' The same ID serves both as the fixed vehicle filter for searches and as the preload for the
    ''' edit form. Call this before the form loads so the first ShowData already applies it.
    ''' </summary>
    Public Sub Init(ByVal sID As Integer, ByVal sVehicle As String)
        I_ID = sID


        Edit_ID = sID
        Edit_Vehicle = sVehicle
    End Sub


    ''' <summary>
    ''' The layout is saved only when the column count and every column's DataMember match the
    ''' load-time snapshot, position by position. Any mismatch deletes the file so the next load
    ''' falls back to the designer layout. All exceptions are swallowed, so closing is never
    ''' blocked.
    ''' </summary>
    Private Sub Save_Gridex_Layout()

        Dim IsDifferent As Boolean

        Try
            If GridEX1.RootTable.Columns.Count = Me.OLD_RootTable.Count Then

                Dim th As Integer
                For th = 0 To Me.OLD_RootTable.Count - 1
                    If Not GridEX1.RootTable.Columns(th).DataMember = OLD_RootTable(th).DataMember Then
                        IsDifferent = True
                    End If
                Next

                If IsDifferent Then
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Fuel_Purchase.gxl")
                Else
                    Dim MyFilestream As System.IO.Stream

                    MyFilestream = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Fuel_Purchase.gxl")
                    Try
                        GridEX1.SaveLayoutFile(MyFilestream)

                        MyFilestream.Flush()
                        MyFilestream.Close()
                    Catch
                        MyFilestream.Close()
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Fuel_Purchase.gxl")
                    End Try
                End If

            Else
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Fuel_Purchase.gxl")
            End If

        Catch dum As Exception

        End Try


    End Sub


    Private Sub frm_SearchFuel_Purchase_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Save_Gridex_Layout()
    End Sub


    Private Sub bt_Show_Columns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Show_Columns.Click
        Try
            GridEX1.ShowFieldChooser(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub


    Private Sub Hide_Column(ByVal sender As System.Object, ByVal s As System.EventArgs)
        ' The Nothing check covers a menu use when the last mouse-up was not over a column.
        If Not colDropDown Is Nothing Then colDropDown.Visible = False
    End Sub

    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub

    ''' <summary>
    ''' While the vehicle combo has focus, the form has no accept button, so Enter goes to the combo
    ''' instead of starting a search. Leaving the combo restores bt_Search as the accept button.
    ''' </summary>
    Private Sub cmb_Vehicle_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Enter
        Me.AcceptButton = Nothing
    End Sub

    Private Sub cmb_Vehicle_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmb_Vehicle.Leave
        Me.AcceptButton = Me.bt_Search
    End Sub

End Class
