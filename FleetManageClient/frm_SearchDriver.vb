' Lets the user filter drivers by name, licence number, licence category, employment status and an
' expiry-date range, and list the matches in a grid. Opening the form restores the user's saved
' grid layout. It then builds the context menu and toolbar from the user's permissions and runs a
' first search. ShowData is the single reload path: search, refresh, delete and save-after-edit
' all go through it, and it keeps the current driver selected. Closing the form saves the layout
' again, unless the grid's columns no longer match the ones captured at load.
Imports Fleet_Manage.DAL
Imports Janus.Windows.GridEX
Imports Fleet_Manage.Objects
Public Class frm_SearchDriver
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

#End Region

    ''' <summary>
    ''' The column under the pointer at the last mouse release on the grid; Hide_Column hides it.
    ''' </summary>
    Private colDropDown As GridEXColumn
    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Root-table column collection captured before any saved layout is applied; Save_Gridex_Layout
    ''' compares it with the grid's columns at closing.
    ''' </summary>
    Private OLD_RootTable As GridEXColumnCollection

    Private Sub frm_SearchDriver_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both captures must happen before LoadLayoutFile so they reflect the grid's own columns
        ' rather than the saved layout.
        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns
        'Φορτωση layout 
        If Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Driver.gxl") <> "" Then
            Dim from As System.IO.Stream
            from = System.IO.File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Driver.gxl")
            Try
                GridEX1.LoadLayoutFile(from)
            Finally
                from.Close()
            End Try
            ' Only the first column is tested. If it is hidden but still offered in the field
            ' chooser, every hidden column is removed from the chooser.
            If Not GridEX1.RootTable.Columns(0).Visible AndAlso GridEX1.RootTable.Columns(0).ShowInFieldChooser Then
                Dim i As Integer
                For i = 0 To GridEX1.RootTable.Columns.Count - 1
                    If Not GridEX1.RootTable.Columns(i).Visible AndAlso GridEX1.RootTable.Columns(i).ShowInFieldChooser Then
                        GridEX1.RootTable.Columns(i).ShowInFieldChooser = False
                    End If
                Next
            End If
        End If
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")
        ' Starts with no row limit chosen, so the first ShowData finds non-numeric text and uses
        ' its 1,000,000 default.
        cmb_Count.SelectedIndex = -1
        dt_FromExpDate.BindableValue = Nothing
        dt_FromExpDate.Text = ""
        dt_ToExpDate.BindableValue = Nothing
        dt_ToExpDate.Text = ""
        ' Runs the first search with empty criteria, then switches to the results tab.
        ShowData()
        TabControl1.SelectedIndex = 1

        Read_Actions()

    End Sub
    ''' <summary>
    ''' Menu handler added by Read_Actions, only for users with the Delete action. It deletes every
    ''' selected row by its Driver_ID and reloads once at the end. An exception stops the loop,
    ''' leaving the remaining rows undeleted and the grid not refreshed.
    ''' </summary>
    Private Sub Mass_Del(ByVal sender As System.Object, ByVal s As System.EventArgs)
        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = DialogResult.Yes Then

            Try
                Dim i As Integer
                Dim grRow As GridEXRow
                Dim oDriver As Driver
                For i = 0 To GridEX1.SelectedItems.Count - 1
                    grRow = GridEX1.SelectedItems(i).GetRow
                    If Not grRow Is Nothing Then
                        oDriver = grRow.DataRow
                        DeleteSqlDriver(oDriver.Driver_ID)
                    End If
                Next
                ShowData()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Every user gets the hide-column menu item, but only Delete permission adds the separator and
    ''' mass delete. The Add and Edit actions enable the new and edit toolbar buttons.
    ''' </summary>
    Private Sub Read_Actions()
        If HasAction(Actions.Delete) Then
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
            mnu_Delete.MenuItems.Add("-")
            mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", New EventHandler(AddressOf Mass_Del))
        Else
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))

        End If
        If HasAction(Actions.Add) Then
            ToolBarButton1.Enabled = True
        Else
            ToolBarButton1.Enabled = False
        End If
        If HasAction(Actions.Edit) Then
            ToolBarButton2.Enabled = True
        Else
            ToolBarButton2.Enabled = False
        End If
    End Sub
    ''' <summary>
    ''' Reads the filters, reloads the grid and then finds the driver that was current before, so
    ''' the selection survives a refresh. -1 marks that no row was current.
    ''' </summary>
    Private Sub ShowData()
        Dim Count As Integer
        Dim ID As Long = -1
        Dim grRow As GridEXRow = GridEX1.GetRow
        If Not grRow Is Nothing Then
            ID = grRow.Cells("Driver_ID").Value
        End If
        ' Non-numeric text (for example empty) gives 1,000,000. Text such as "99999999999" passes
        ' IsNumeric but overflows ToInt32, which throws, so the catch falls back to 50.
        Try
            If IsNumeric(cmb_Count.Text) Then
                Count = Convert.ToInt32(cmb_Count.Text)
            Else
                Count = 1000000
            End If
        Catch ex As Exception
            Count = 50
        End Try
        Dim dateFrom As String
        Dim dateTo As String
        If dt_FromExpDate.BindableValue Is DBNull.Value Then
            dateFrom = ""
        Else
            dateFrom = dt_FromExpDate.BindableValue
        End If
        If dt_ToExpDate.BindableValue Is DBNull.Value Then
            dateTo = ""
        Else
            dateTo = dt_ToExpDate.BindableValue
        End If

        ' The first argument is always empty here. Every other filter is passed as typed, plus the
        ' row limit.
        Dim DriverList() As Driver = LoadAllDriverFromDb("", txt_Name.Text, txt_LName.Text, txt_LicNo.Text, dateFrom, dateTo, txt_LicCateg.Text, txt_EmplStatus.Text, Count).ToArray
        GridEX1.DataSource = DriverList
        If ID <> -1 Then
            GridEX1.Find(GridEX1.RootTable.Columns("Driver_ID"), ConditionOperator.Equal, ID)
        End If

    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        TabControl1.SelectedIndex = 1
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Card view and edit act on the grid, so they are enabled only on the results tab (index
        ' 1). The column chooser button follows the same rule.
        tbt_Card.Enabled = TabControl1.SelectedIndex = 1
        tbt_Edit.Enabled = TabControl1.SelectedIndex = 1
        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If
    End Sub

    ''' <summary>
    ''' Resets only the criteria; the grid keeps its rows until the next search.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        txt_Name.Text = ""
        txt_EmplStatus.Text = ""
        txt_LicCateg.Text = ""
        txt_LicNo.Text = ""
        txt_LName.Text = ""
        dt_ToExpDate.BindableValue = Nothing
        dt_ToExpDate.Text = ""
        dt_FromExpDate.BindableValue = Nothing
        dt_FromExpDate.Text = ""
        cmb_Count.Text = ""
        cmb_Count.SelectedIndex = -1
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Buttons are told apart by Tag. CARD toggles between table and single-record view. HELP
        ' has no action.
        If e.Button.Tag = "CARD" Then
            If GridEX1.View = View.TableView Then
                GridEX1.View = View.SingleRecord
            Else
                GridEX1.View = View.TableView
            End If
        ElseIf e.Button.Tag = "EDIT" Then
            EditDriver()
        ElseIf e.Button.Tag = "NEW" Then
            NewDriver()
        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()
        ElseIf e.Button.Tag = "HELP" Then
        ElseIf e.Button.Tag = "CLOSE" Then
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Collects the Driver_ID of every grid row in display order and passes it, with the current
    ''' row index, to the edit form. That form presumably moves between records with these. The list
    ''' reloads only if the edit form reports changes.
    ''' </summary>
    Private Sub EditDriver()
        Dim grRow As GridEXRow = GridEX1.GetRow
        If grRow Is Nothing Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Dim i As Integer
        ' The array is sized RowCount - 1, the upper bound, so it holds exactly RowCount IDs.
        Dim IDs(GridEX1.RowCount - 1) As Integer
        For i = 0 To GridEX1.RowCount - 1
            IDs(i) = GridEX1.GetRow(i).Cells("Driver_ID").Value
        Next
        Dim Company As Driver = grRow.DataRow
        Dim frmEditDriver As frm_EditDriver = New frm_EditDriver
        frmEditDriver.CurrentIndex = GridEX1.Row
        frmEditDriver.IDs = IDs
        frmEditDriver.InitData(Company.Driver_ID)
        Me.Cursor = Cursors.Default
        Dim dr As DialogResult = frmEditDriver.ShowDialog(Me)
        If frmEditDriver.ChangesMade Then
            ShowData()
        End If
        frmEditDriver.Dispose()

    End Sub

    Private Sub NewDriver()
        ' In demo mode, insertion is refused once 10 or more drivers exist (count > 9).
        If Mode_Demo And Demo_Count("Driver") > 9 Then
            MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 10 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Exit Sub
        End If

        Dim frmEditDriver As frm_EditDriver = New frm_EditDriver
        ' An ID of -1 opens the edit form for a new driver.
        frmEditDriver.InitData(-1)
        Dim dr As DialogResult = frmEditDriver.ShowDialog(Me)
        If frmEditDriver.ChangesMade Then
            ShowData()
        End If
        frmEditDriver.Dispose()
    End Sub

    Private Sub frm_SearchDriver_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' F8 jumps back to the criteria tab. Escape closes the form, and F1 has no action.
        If e.KeyCode = Keys.F8 Then
            TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditDriver()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub
    ''' <summary>
    ''' Runs on closing. If the column count changed, or any column's DataMember differs by position
    ''' from the captured collection, the saved file is deleted rather than overwritten. Otherwise
    ''' the layout is written, and a failed write deletes the partial file. All errors are swallowed
    ''' so closing is never blocked.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Try
            If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
                Dim i As Integer
                Dim OK As Boolean
                For i = 0 To OLD_RootTable.Count - 1
                    If GridEX1.RootTable.Columns(i).DataMember <> OLD_RootTable(i).DataMember Then
                        OK = True
                    End If
                Next
                If OK Then
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Driver.gxl")
                Else
                    Dim strm As System.IO.Stream
                    strm = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Driver.gxl")
                    Try
                        GridEX1.SaveLayoutFile(strm)
                        strm.Flush()
                        strm.Close()
                    Catch
                        strm.Close()
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Driver.gxl")
                    End Try
                End If
            Else
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & UserName & "_Driver.gxl")
            End If
        Catch ex As Exception
        End Try
    End Sub
    Private Sub frm_SearchDriver_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Save_Gridex_Layout()
    End Sub

    Private Sub bt_Show_Columns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Show_Columns.Click
        Try
            GridEX1.ShowFieldChooser(Me)
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
    ''' <summary>
    ''' Does nothing when no column was recorded under the pointer.
    ''' </summary>
    Private Sub Hide_Column(ByVal sender As System.Object, ByVal s As System.EventArgs)
        If Not colDropDown Is Nothing Then
            colDropDown.Visible = False
        End If
    End Sub
    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        ' The column is recorded on mouse-up so that a right-click sets the target before the
        ' context menu's Hide_Column runs.
        colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub

End Class
