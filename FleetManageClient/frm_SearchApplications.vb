' Searches and manages application records. ShowData loads records filtered by the name box into
' the Janus grid, capped at a count from the combo box, and reselects the previously current row
' after each reload. Toolbar buttons, keys and double-clicks route to editing, creating,
' refreshing, help or closing. Both edit paths open frm_EditApplication modally and reload only
' when it reports changes. Users holding the Manage_Application_Lists action also get a menu entry
' that deletes all selected rows.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL

Partial Public Class frm_SearchApplications
    Inherits System.Windows.Forms.Form

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
    End Sub

    Private Sub frm_SearchUsers_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")
        ' With no selection and no typed text, the first ShowData sees a non-numeric count and
        ' loads up to 1000000 records.
        cmb_Count.SelectedIndex = -1
        ShowData()
        ' The mass-delete menu entry exists only for users with this action, so Mass_Del is
        ' unreachable otherwise.
        If HasAction(Actions.Manage_Application_Lists) = True Then
            mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", New System.EventHandler(AddressOf Mass_Del))
        End If
        Me.TabControl1.SelectedIndex = 1
    End Sub

    Private Sub Mass_Del(ByVal sender As Object, ByVal s As EventArgs)
        'This Sub Deletes all the selected items
        'With confirmation...
        If System.Windows.Forms.MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", Windows.Forms.MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Try
                Dim i As Integer
                Dim row As Janus.Windows.GridEX.GridEXRow
                Dim k As Fleet_Manage.Objects.Application
                ' Each selected item is resolved to its bound Application and deleted by AppID. An
                ' exception ends the loop and shows its message, so the grid reloads only after
                ' every deletion succeeds.
                For i = 0 To Me.GridEX1.SelectedItems.Count - 1
                    row = Me.GridEX1.SelectedItems(i).GetRow
                    If Not row Is Nothing Then
                        k = row.DataRow
                        DeleteSqlApplication(k.AppID, Nothing, Nothing)
                    End If
                Next
                ShowData()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub
    Private Sub ShowData()
        'Get Selected item
        Dim id As Long = -1
        ' The current row's AppID is captured before DataSource is replaced, because rebinding
        ' loses the grid position.
        Dim row As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        If Not row Is Nothing Then
            id = row.Cells.Item("AppID").Value
        End If
        'Get Selected item

        Dim count As Integer
        Try
            ' Three outcomes: "500" gives 500; empty or "abc" is not numeric and gives 1000000;
            ' "99999999999" is numeric but overflows Int32, so Convert throws and the catch gives
            ' 50.
            If IsNumeric(cmb_Count.Text) Then
                count = Convert.ToInt32(cmb_Count.Text)
            Else
                count = 1000000
            End If
        Catch ex As Exception
            count = 50
        End Try

        Dim lst As Fleet_Manage.Objects.Application() = LoadAllApplicationFromDb("", txt_Name.Text, "", "", "", "", count).ToArray
        GridEX1.DataSource = lst

        'Return to the previously selected row
        If id <> -1 Then
            ' Moves the grid back to the row whose AppID matches the one captured before the
            ' reload, if it is still in the new result set.
            GridEX1.Find(GridEX1.RootTable.Columns("AppID"), Janus.Windows.GridEX.ConditionOperator.Equal, id, -1, 1)
        End If

    End Sub

    Private Sub bt_Search_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        Me.TabControl1.SelectedIndex = 1
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The card and edit toolbar buttons are enabled only while tab index 1 is active.
        tbt_Card.Enabled = (Me.TabControl1.SelectedIndex = 1)
        tbt_Edit.Enabled = Me.TabControl1.SelectedIndex = 1
    End Sub

    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        ' Only resets the filters; the grid keeps its rows until the next search or refresh.
        txt_Name.Text = ""
        cmb_Count.SelectedIndex = -1
        cmb_Count.Text = ""
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        If e.Button.Tag = "CARD" Then
            If GridEX1.View = Janus.Windows.GridEX.View.TableView Then
                GridEX1.View = Janus.Windows.GridEX.View.SingleRecord
            Else
                GridEX1.View = Janus.Windows.GridEX.View.TableView
            End If

        ElseIf e.Button.Tag = "EDIT" Then
            EditApp()

        ElseIf e.Button.Tag = "NEW" Then
            NewApp()

        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()

        ElseIf e.Button.Tag = "HELP" Then
            ShowHelp("SearchApplications")

        ElseIf e.Button.Tag = "CLOSE" Then
            Me.Close()

        End If
    End Sub

    Private Sub EditApp()

        Dim r As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        If r Is Nothing Then
            Exit Sub
        End If
        Me.Cursor = Cursors.WaitCursor
        ' Every grid row's AppID, in display order, is passed to the editor together with the
        ' current row index.
        Dim ids As Integer() = New Integer(GridEX1.RowCount - 1) {}
        For i As Integer = 0 To GridEX1.RowCount - 1
            ids(i) = GridEX1.GetRow(i).Cells("AppID").Value
        Next

        Dim a As Fleet_Manage.Objects.Application = CType(r.DataRow, Fleet_Manage.Objects.Application)
        Dim frmEdit As New frm_EditApplication
        frmEdit.CurrentIndex = GridEX1.Row
        frmEdit.IDs = ids
        ' InitData runs under the wait cursor, and the cursor is restored before the modal dialog
        ' opens.
        frmEdit.InitData(a.AppID)
        Me.Cursor = Cursors.Default
        frmEdit.ShowDialog(Me)
        If frmEdit.ChangesMade Then
            ShowData()
        End If
        frmEdit.Dispose()
    End Sub
    Private Sub NewApp()
        Dim frmEdit As New frm_EditApplication
        ' Passing -1 instead of an existing AppID opens the editor for a new record.
        frmEdit.InitData(-1)
        frmEdit.ShowDialog(Me)
        If frmEdit.ChangesMade Then
            ShowData()
        End If
        frmEdit.Dispose()

    End Sub
    Private Sub frm_SearchUsers_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F8 switches to tab index 0, which disables the card and edit buttons through the tab
        ' change handler.
        If e.KeyCode = Keys.F8 Then
            Me.TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
            ShowHelp("SearchApplications")
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditApp()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then

        End If
    End Sub

End Class
