' Searches employees by first name, last name, status and expertise, and shows the results in a
' Janus GridEX grid. From the grid, records can be created, edited or bulk-deleted. Load restores
' a per-user saved grid layout, fills the row-limit combo and runs the first search with ShowData,
' then Read_Actions sets up the menu and toolbar by permission. ShowData is the single reload
' path: search, refresh, bulk delete and any edit dialog that reports changes all call it, and it
' tries to keep the current employee selected. On closing, the columns are compared with those
' captured at load to decide whether the layout file is rewritten or deleted.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Public Class frm_SearchEmployee

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Column under the pointer at the last mouse release on the grid, or Nothing if none;
    ''' Hide_Column hides it.
    ''' </summary>
    Private colDropDown As Janus.Windows.GridEX.GridEXColumn
    Private OLD_No_GrideExColumns As Integer
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection


    Private Sub frm_SearchEmployee_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Both values are captured before LoadLayoutFile runs, so Save_Gridex_Layout compares
        ' against the designer's column set.
        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns

        ' Dir returns an empty string when the file is missing, so there is nothing to load; the
        ' name is per user, e.g. user "admin" gives "admin_Employee.gxl".
        If Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & globals.UserName & "_Employee" & ".gxl") = "" Then

        Else
            Dim FS As IO.Stream = IO.File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & globals.UserName & "_Employee" & ".gxl")
            Try
                GridEX1.LoadLayoutFile(FS)
            Finally
                FS.Close()
            End Try

            ' Only when column 0 came back hidden but still offered in the field chooser, every
            ' hidden column is taken out of the field chooser, so the user cannot bring it back.
            If GridEX1.RootTable.Columns(0).Visible = False And GridEX1.RootTable.Columns(0).ShowInFieldChooser = True Then
                Dim i As Integer
                For i = 0 To GridEX1.RootTable.Columns.Count - 1
                    If GridEX1.RootTable.Columns(i).Visible = False And GridEX1.RootTable.Columns(i).ShowInFieldChooser = True Then
                        GridEX1.RootTable.Columns(i).ShowInFieldChooser = False
                    End If
                Next
            End If
        End If

        ' Row-limit choices; SelectedIndex -1 leaves the text empty, which ShowData reads as
        ' non-numeric and turns into 1000000.
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")
        cmb_Count.SelectedIndex = -1


        ShowData()
        TabControl1.SelectedIndex = 1

        Read_Actions()
    End Sub

    ''' <summary>
    ''' After a Yes answer, deletes the employee behind each selected grid row by Empl_ID through
    ''' Provide_Data, then reloads the grid; any exception is shown in a message box.
    ''' </summary>
    Private Sub Mass_Del(ByVal sender As System.Object, ByVal s As System.EventArgs)

        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Try
                Dim i As Integer
                Dim row As Janus.Windows.GridEX.GridEXRow
                Dim Rec As Employee

                For i = 0 To GridEX1.SelectedItems.Count - 1
                    row = GridEX1.SelectedItems(i).GetRow()
                    If Not row Is Nothing Then
                        ' DataRow is an Employee because ShowData binds an Employee array.
                        Rec = row.DataRow
                        Provide_Data.DeleteSqlEmployee(Rec.Empl_ID)
                    End If
                Next
                ShowData()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Read_Actions()
        ' The context menu always offers hiding a column; the Delete_Employee permission also adds
        ' a separator and the bulk-delete entry.
        If API.HasAction(Objects.Actions.Delete_Employee) = True Then
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
            mnu_Delete.MenuItems.Add("-")
            mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", New EventHandler(AddressOf Mass_Del))
        Else
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
        End If

        If API.HasAction(Objects.Actions.Add_Employee) = True Then
            Me.ToolBarButton1.Enabled = True
        Else
            Me.ToolBarButton1.Enabled = False
        End If

        If API.HasAction(Objects.Actions.Edit_Employee) = True Then
            Me.ToolBarButton2.Enabled = True
        Else
            Me.ToolBarButton2.Enabled = False
        End If
    End Sub

    Private Sub ShowData()
        ' -1 marks "no current row", so no reselect is attempted after reloading.
        Dim curID As Long = -1

        Dim row As Janus.Windows.GridEX.GridEXRow
        row = GridEX1.GetRow
        If Not row Is Nothing Then
            curID = row.Cells("Empl_ID").Value
        End If

        'φορτώνω δεδομένα στο grid
        Dim howmany As Integer

        Try
            ' Worked cases: "500" gives 500; "" or letters give 1000000; numeric text beyond Int32
            ' such as "9999999999" makes ToInt32 throw, and 50 is used.
            If IsNumeric(cmb_Count.Text) = True Then
                howmany = Convert.ToInt32(cmb_Count.Text)
            Else
                howmany = 1000000
            End If
        Catch ex As Exception
            howmany = 50
        End Try

        ' The first two filter arguments are always empty strings; ToArray binds a plain array, so
        ' each row's DataRow is an Employee.
        GridEX1.DataSource = Load_Data.LoadAllEmployeeFromDb("", "", Me.txt_Name.Text, Me.txt_LName.Text, Me.txt_EmplStatus.Text, Me.txt_Expertise.Text, howmany).ToArray()
        If curID <> -1 Then
            ' Moves the current row back to the remembered employee if the new result set still
            ' contains it.
            GridEX1.Find(GridEX1.RootTable.Columns("Empl_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, curID, -1, 1)
        End If

    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        TabControl1.SelectedIndex = 1

    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' Tab 1 holds the results grid, so card view, edit and the column chooser only make sense
        ' there.
        tbt_Card.Enabled = (TabControl1.SelectedIndex = 1)
        tbt_Edit.Enabled = (TabControl1.SelectedIndex = 1)
        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If
    End Sub

    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        Me.txt_Name.Text = ""
        Me.txt_EmplStatus.Text = ""
        Me.txt_LName.Text = ""
        Me.txt_Expertise.Text = ""
        ' Clearing the limit means the next search uses 1000000 rows.
        Me.cmb_Count.Text = ""
        Me.cmb_Count.SelectedIndex = -1
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Buttons are told apart by their Tag string; HELP does nothing and CARD toggles between
        ' table and card view.
        If e.Button.Tag = "CARD" Then
            If GridEX1.View = Janus.Windows.GridEX.View.TableView Then
                GridEX1.View = Janus.Windows.GridEX.View.CardView
            Else
                GridEX1.View = Janus.Windows.GridEX.View.TableView
            End If
        ElseIf e.Button.Tag = "EDIT" Then
            EditEmployee()
        ElseIf e.Button.Tag = "NEW" Then
            NewEmployee()
        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()
        ElseIf e.Button.Tag = "HELP" Then
            Exit Sub
        ElseIf e.Button.Tag = "CLOSE" Then
            Me.Close()
        End If
    End Sub


    Private Sub EditEmployee()
        Dim row As Janus.Windows.GridEX.GridEXRow
        row = GridEX1.GetRow()
        If row Is Nothing Then Exit Sub

        Me.Cursor = Cursors.WaitCursor
        ' VB array bounds are upper bounds, so this holds RowCount elements; e.g. 3 rows with the
        ' second current gives three IDs and CurrentIndex 1.
        Dim arrIDs(GridEX1.RowCount - 1) As Integer

        Dim i As Integer
        ' All grid row IDs in display order are passed so the edit form can step through them;
        ' InitData then loads the current one.
        For i = 0 To GridEX1.RowCount - 1
            arrIDs(i) = GridEX1.GetRow(i).Cells("Empl_ID").Value
        Next


        Dim Rec As Employee
        Rec = row.DataRow

        Dim frm As New frm_EditEmployee
        frm.CurrentIndex = GridEX1.Row
        frm.IDs = arrIDs
        frm.InitData(Rec.Empl_ID)
        Me.Cursor = Cursors.Default
        Dim Res As DialogResult = frm.ShowDialog(Me)
        ' The dialog is modal, so the grid is reloaded only after it closes and only when it
        ' reports changes.
        If frm.ChangesMade = True Then ShowData()
        frm.Dispose()

    End Sub

    Private Sub NewEmployee()

        ' In demo mode, 10 or more existing Employee records (count above 9) block adding another.
        If (globals.Mode_Demo = True And globals.Demo_Count("Employee") > 9) Then
            MessageBox.Show("Δεν επιτρέπεται η εισαγωγή περισσότερων από 10 εγγραφών.", "Περιορισμένη Λειτουργικότητα...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            Exit Sub
        End If


        Dim frm As New frm_EditEmployee
        ' -1 opens the edit form for a new record.
        frm.InitData(-1)
        Dim Res As DialogResult = frm.ShowDialog(Me)
        If frm.ChangesMade = True Then ShowData()
        frm.Dispose()
    End Sub

    Private Sub frm_SearchEmployee_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.F8 Then
            ' F8 jumps back to the search criteria tab.
            Me.TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditEmployee()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

    Private Sub Save_Gridex_Layout()
        Try
            ' The layout is saved only if the column count and each column's DataMember, in order,
            ' match the OLD_RootTable collection taken at load; otherwise the file is deleted, so
            ' a layout built for another column set is not applied next time.
            If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
                Dim Diff As Boolean
                Dim i As Integer

                For i = 0 To OLD_RootTable.Count - 1
                    If GridEX1.RootTable.Columns.Item(i).DataMember <> OLD_RootTable.Item(i).DataMember Then
                        Diff = True
                    End If
                Next

                If Diff = True Then
                    IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & globals.UserName & "_Employee" & ".gxl")
                Else

                    Dim strm As IO.Stream = IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & globals.UserName & "_Employee" & ".gxl")
                    Try
                        GridEX1.SaveLayoutFile(strm)
                        strm.Flush()
                        strm.Close()
                    Catch
                        strm.Close()
                        IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & globals.UserName & "_Employee" & ".gxl")
                    End Try
                End If
            Else
                IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & globals.UserName & "_Employee" & ".gxl")
            End If
        Catch ex As Exception

        End Try

    End Sub


    Private Sub frm_SearchEmployee_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Runs on every close path: toolbar, Escape and the window's own close.
        Save_Gridex_Layout()
    End Sub

    Private Sub bt_Show_Columns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Show_Columns.Click
        Try
            GridEX1.ShowFieldChooser(Me)
        Catch EX As Exception
            MessageBox.Show(EX.Message)
        End Try
    End Sub

    Private Sub Hide_Column(ByVal sender As System.Object, ByVal s As System.EventArgs)
        If Not colDropDown Is Nothing Then
            colDropDown.Visible = False
        End If
    End Sub

    Private Sub GridEX1_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        ' Recorded on every button release, so "hide column" acts on the last column the pointer
        ' was over.
        colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub
End Class
