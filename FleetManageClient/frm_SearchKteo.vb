''' <summary>
''' Searches Kteo records by plate number, vehicle, three date ranges and a row limit, and shows
''' them in a Janus GridEX that can be switched between table and card view. On load it applies the
''' user's saved grid layout, clears the filters, runs the first query, then builds the context menu
''' and toolbar according to the user's permissions. On closing it saves the layout again only if
''' the grid columns still match the snapshot taken at load; otherwise it deletes the file. ShowData
''' is the one query path: load, Search, Refresh, mass delete and the edit dialog all reach it, and
''' it keeps the current record selected by Kteo_ID. Init must run before the form loads for its
''' vehicle to filter the first query.
''' </summary>
Public Class frm_SearchKteo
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
    ''' When nonzero, I_ID forces the vehicle filter on every ShowData call and overrides whatever
    ''' the user picked in cmb_Vehicle; Edit_ID and Edit_Vehicle are passed on to the edit form.
    ''' </summary>
    Public I_ID As Integer = 0
    Public Edit_ID As Integer = 0
    Public Edit_Vehicle As String = ""

    Private Sub frm_SearchKteo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' The column count and collection are captured before the saved layout is applied, so
        ' Save_Gridex_Layout can later tell whether the columns have changed.
        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns

        Dim m_Stream As IO.Stream
        Dim i As Integer
        ' Dir returns an empty string when the per-user layout file is missing, so a first-time
        ' user keeps the designer layout.
        If Dir(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Kteo.gxl") <> "" Then
            m_Stream = IO.File.OpenRead(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Kteo.gxl")
            Try
                GridEX1.LoadLayoutFile(m_Stream)
            Finally
                m_Stream.Close()
            End Try

            ' Only column 0 is tested: if it is hidden yet still listed in the field chooser,
            ' every hidden column is removed from the field chooser.
            If GridEX1.RootTable.Columns(0).Visible = False AndAlso GridEX1.RootTable.Columns(0).ShowInFieldChooser = True Then
                For i = 0 To Me.GridEX1.RootTable.Columns.Count - 1
                    If Me.GridEX1.RootTable.Columns(i).Visible = False AndAlso Me.GridEX1.RootTable.Columns(i).ShowInFieldChooser = True Then
                        Me.GridEX1.RootTable.Columns(i).ShowInFieldChooser = False
                    End If
                Next
            End If
        End If

        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")

        ' With no item selected, the combo text is empty and ShowData falls back to its
        ' 1000000-row limit.
        cmb_Count.SelectedIndex = -1

        ' Each date filter is blanked before the first ShowData call, which turns a DBNull bound
        ' into an empty string.
        dt_From_CDate.BindableValue = Nothing
        dt_From_CDate.Text = ""

        dt_To_CDate.BindableValue = Nothing
        dt_To_CDate.Text = ""

        dt_From_EDate.BindableValue = Nothing
        dt_From_EDate.Text = ""

        dt_To_EDate.BindableValue = Nothing
        dt_To_EDate.Text = ""

        dt_From_ADate.BindableValue = Nothing
        dt_From_ADate.Text = ""

        dt_To_ADate.BindableValue = Nothing
        dt_To_ADate.Text = ""

        ' The query runs before the switch to tab 1, so the results tab opens already filled.
        ShowData()
        TabControl1.SelectedIndex = 1

        Read_Actions()
    End Sub

    ''' <summary>
    ''' Deletes each selected record by Kteo_ID and reloads once at the end; if one delete throws,
    ''' the loop stops, earlier deletions stay and ShowData is skipped.
    ''' </summary>
    Private Sub Mass_Del(ByVal sender As Object, ByVal s As System.EventArgs)

        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", MessageBoxButtons.YesNo) = DialogResult.Yes Then
            Try
                Dim Row As Janus.Windows.GridEX.GridEXRow
                Dim I_Obj As Objects.Kteo

                Dim i As Integer
                For i = 0 To GridEX1.SelectedItems.Count - 1
                    Row = GridEX1.SelectedItems(i).GetRow
                    ' A selected item with no row behind it is skipped instead of being cast.
                    If Row Is Nothing = False Then
                        I_Obj = CType(Row.DataRow, Objects.Kteo)
                        DAL.Provide_Data.DeleteSqlKteo(I_Obj.Kteo_ID)
                    End If
                Next

                ShowData()

            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Hide Column is always added; the separator and mass delete appear only with Delete
    ''' permission, and the two toolbar buttons follow the Add and Edit permissions.
    ''' </summary>
    Private Sub Read_Actions()
        If API.HasAction(Objects.Actions.Delete) = True Then
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New System.EventHandler(AddressOf Hide_Column))
            mnu_Delete.MenuItems.Add("-")
            mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", New System.EventHandler(AddressOf Mass_Del))
        Else
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New System.EventHandler(AddressOf Hide_Column))
        End If

        If API.HasAction(Objects.Actions.Add) = True Then
            ToolBarButton1.Enabled = True
        Else
            ToolBarButton1.Enabled = False
        End If

        If API.HasAction(Objects.Actions.Edit) = True Then
            ToolBarButton2.Enabled = True
        Else
            ToolBarButton2.Enabled = False
        End If

    End Sub

    Private Sub ShowData()
        ' Stores the current record's ID before the grid is rebound so it can be found again
        ' afterwards; -1 means there was no current row.
        Dim l_Kteo_ID As Long = -1
        If GridEX1.GetRow() Is Nothing = False Then
            l_Kteo_ID = GridEX1.GetRow().Cells("Kteo_ID").Value
        End If

        Dim Col As Integer
        Try
            ' Sets the row limit: "500" gives 500; empty or non-numeric text gives 1000000; text
            ' such as "99999999999" passes IsNumeric but overflows Convert.ToInt32, so the catch
            ' gives 50.
            If IsNumeric(cmb_Count.Text) = True Then
                Col = Convert.ToInt32(cmb_Count.Text)
            Else
                Col = 1000000
            End If
        Catch ex As Exception
            Col = 50
        End Try

        ' A preset I_ID always wins; otherwise an empty vehicle text also clears the selected ID,
        ' so stale IDs are not sent.
        If I_ID <> 0 Then
            cmb_Vehicle.BoundText = ""
            cmb_Vehicle.BoundID = I_ID
        ElseIf cmb_Vehicle.BoundText = "" Then
            cmb_Vehicle.BoundText = ""
            cmb_Vehicle.BoundID = Nothing
        End If

        Dim Temp_Vehicle As String
        ' An empty Temp_Vehicle sends no vehicle filter to the query.
        If cmb_Vehicle.BoundID Is Nothing = True Then
            Temp_Vehicle = ""
        Else
            Temp_Vehicle = cmb_Vehicle.BoundID
        End If

        Dim l_CFDate, l_CDDATE As String
        ' Each date bound becomes an empty string when unset; otherwise its value is implicitly
        ' converted to a string under the current culture.
        If dt_From_CDate.BindableValue Is DBNull.Value = True Then
            l_CFDate = ""
        Else
            l_CFDate = dt_From_CDate.BindableValue
        End If
        If dt_To_CDate.BindableValue Is DBNull.Value = True Then
            l_CDDATE = ""
        Else
            l_CDDATE = dt_To_CDate.BindableValue
        End If

        Dim l_EFDate, l_EDDATE As String
        If dt_From_EDate.BindableValue Is DBNull.Value = True Then
            l_EFDate = ""
        Else
            l_EFDate = dt_From_EDate.BindableValue
        End If
        If dt_To_EDate.BindableValue Is DBNull.Value = True Then
            l_EDDATE = ""
        Else
            l_EDDATE = dt_To_EDate.BindableValue
        End If


        Dim l_AFDate, l_ADDDATE As String
        If dt_From_ADate.BindableValue Is DBNull.Value = True Then
            l_AFDate = ""
        Else
            l_AFDate = dt_From_ADate.BindableValue
        End If
        If dt_To_ADate.BindableValue Is DBNull.Value = True Then
            l_ADDDATE = ""
        Else
            l_ADDDATE = dt_To_ADate.BindableValue
        End If

        Dim myKteoList As Objects.Kteo() = DAL.Load_Data.LoadAllKteoFromDb("", txt_PlateNo.Text, Temp_Vehicle, l_CFDate, l_CDDATE, l_EFDate, l_EDDATE, l_AFDate, l_ADDDATE, Col).ToArray
        GridEX1.DataSource = myKteoList

        ' Puts the cursor back on the record that was current before the reload, if the new
        ' results still contain it.
        If l_Kteo_ID <> -1 Then
            GridEX1.Find(GridEX1.RootTable.Columns("Kteo_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, l_Kteo_ID, -1, 1)
        End If

    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        TabControl1.SelectedIndex = 1
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The card and edit buttons work only on results tab 1; the field chooser button is hidden
        ' on tab 0.
        tbt_Card.Enabled = TabControl1.SelectedIndex = 1
        tbt_Edit.Enabled = TabControl1.SelectedIndex = 1
        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If

    End Sub

    ''' <summary>
    ''' Clears every filter but does not re-query; a preset I_ID is not cleared, so the next
    ''' ShowData applies that vehicle again.
    ''' </summary>
    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        txt_PlateNo.Text = ""
        cmb_Count.SelectedIndex = -1
        cmb_Count.Text = ""

        cmb_Vehicle.BoundText = ""
        cmb_Vehicle.BoundID = Nothing

        dt_To_CDate.BindableValue = Nothing
        dt_To_CDate.Text = ""

        dt_From_CDate.BindableValue = Nothing
        dt_From_CDate.Text = ""

        dt_To_EDate.BindableValue = Nothing
        dt_To_EDate.Text = ""

        dt_From_EDate.BindableValue = Nothing
        dt_From_EDate.Text = ""

        dt_To_ADate.BindableValue = Nothing
        dt_To_ADate.Text = ""

        dt_From_ADate.BindableValue = Nothing
        dt_From_ADate.Text = ""

    End Sub


    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Dispatches on the button's Tag string; HELP does nothing.
        If e.Button.Tag = "CARD" Then
            If GridEX1.View = Janus.Windows.GridEX.View.Table Then
                GridEX1.View = Janus.Windows.GridEX.View.CardView
            Else
                GridEX1.View = Janus.Windows.GridEX.View.Table
            End If
        ElseIf e.Button.Tag = "EDIT" Then
            EditKteo()
        ElseIf e.Button.Tag = "NEW" Then
            NewKteo()
        ElseIf e.Button.Tag = "REFRESH" Then
            ShowData()
        ElseIf e.Button.Tag = "HELP" Then

        ElseIf e.Button.Tag = "CLOSE" Then
            Me.Close()
        End If
    End Sub

    Private Sub EditKteo()
        ' Returns early when there is no current row, which also covers an empty grid before the
        ' IDs array is sized.
        If GridEX1.GetRow() Is Nothing = True Then Exit Sub
        Me.Cursor = Cursors.WaitCursor

        ' Collects the IDs of all grid rows in display order and passes the current position with
        ' them, so the edit form gets both.
        Dim IDs(GridEX1.RowCount - 1) As Integer
        For i As Integer = 0 To GridEX1.RowCount - 1
            IDs(i) = GridEX1.GetRow(i).Cells("Kteo_ID").Value
        Next

        Dim I_Obj As Objects.Kteo
        I_Obj = CType(GridEX1.GetRow.DataRow, Objects.Kteo)

        Dim a As New frm_EditKteo
        a.CurrentIndex = GridEX1.Row
        a.IDs = IDs
        ' The vehicle from Init is forwarded only when both the ID is positive and the vehicle
        ' text is non-empty; otherwise neutral values 0 and "" are sent.
        If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
            a.PreloadData(Edit_ID, Edit_Vehicle)
            a.InitData(I_Obj.Kteo_ID)
        Else
            a.PreloadData(0, "")
            a.InitData(I_Obj.Kteo_ID)
        End If

        Me.Cursor = Cursors.Default
        Dim dlg As DialogResult = a.ShowDialog(Me)
        ' The dialog result is ignored; the list reloads only when the edit form reports changes.
        If a.ChangesMade = True Then ShowData()
        a.Dispose()
    End Sub

    Private Sub NewKteo()
        Dim a As New frm_EditKteo
        If Edit_ID > 0 AndAlso Edit_Vehicle <> "" Then
            a.PreloadData(Edit_ID, Edit_Vehicle)
            ' InitData receives -1 here in place of an existing Kteo_ID.
            a.InitData(-1)
        Else
            a.PreloadData(0, "")
            a.InitData(-1)
        End If
        Dim dlg As DialogResult = a.ShowDialog(Me)
        If a.ChangesMade = True Then ShowData()
        a.Dispose()
    End Sub

    Private Sub frm_SearchKteo_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F8 jumps back to tab 0 and Escape closes the form; F1 has no action.
        If e.KeyCode = Keys.F8 Then
            TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditKteo()
    End Sub

    ''' <summary>
    ''' Escape inside the grid also closes the form, and closing saves the layout.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If

    End Sub

    ''' <summary>
    ''' Init sets I_ID and Edit_ID to the same ID, so that vehicle both filters the search and is
    ''' preloaded into new and edited records.
    ''' </summary>
    Public Sub Init(ByVal sID As Integer, ByVal sVehicle As String)
        I_ID = sID
        Edit_ID = sID
        Edit_Vehicle = sVehicle
    End Sub
    Private OLD_No_GrideExColumns As Integer, OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection
    ''' <summary>
    ''' Writes the layout only if the column count and each column's DataMember match the load
    ''' snapshot; on any mismatch it deletes the file so the next load uses the designer columns. A
    ''' failed write closes and deletes the partial file, and every exception here is swallowed.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Try
            If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
                Dim I As Integer, IsDifferent As Boolean
                For I = 0 To OLD_RootTable.Count - 1
                    If GridEX1.RootTable.Columns(I).DataMember <> OLD_RootTable(I).DataMember Then
                        IsDifferent = True
                    End If
                Next
                If IsDifferent = True Then
                    IO.File.Delete(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Kteo.gxl")
                Else
                    Dim oStream As IO.Stream
                    oStream = IO.File.Create(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Kteo.gxl")
                    Try
                        GridEX1.SaveLayoutFile(oStream)
                        oStream.Flush()
                        oStream.Close()
                    Catch
                        oStream.Close()
                        IO.File.Delete(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Kteo.gxl")
                    End Try
                End If
            Else
                IO.File.Delete(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_Kteo.gxl")
            End If
        Catch ex As Exception
        End Try
    End Sub

    Private Sub frm_SearchKteo_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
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
    ''' colDropDown holds the column under the last mouse-up in the grid, which the Hide Column menu
    ''' item then hides; it is Nothing when the click was not over a column.
    ''' </summary>
    Private colDropDown As Janus.Windows.GridEX.GridEXColumn

    Private Sub Hide_Column(ByVal sender As Object, ByVal s As System.EventArgs)
        If colDropDown IsNot Nothing Then
            colDropDown.Visible = False
        End If
    End Sub
    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub

End Class
