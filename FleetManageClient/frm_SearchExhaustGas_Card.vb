' Lists exhaust gas card records in a Janus GridEX grid, filtered by plate number, vehicle, two
' date ranges and a row limit, and lets the user open, add or bulk-delete them. Load restores a
' per-user grid layout, fills the filter controls, calls ShowData and then Read_Actions, which
' enables commands by permission. ShowData is the only place that queries the DAL, and search,
' refresh, deletion and a changed edit dialog all run it again. Init must run before the form
' loads, because the first ShowData already reads I_ID. Closing saves the grid layout back to the
' same per-user file that Load read.
Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Imports System.IO

Public Class frm_SearchExhaustGas_Card
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Vehicle id set by Init; while it is non-zero, every ShowData forces the vehicle filter back
    ''' to this id.
    ''' </summary>
    Public I_ID As Integer = 0
    ''' <summary>
    ''' Edit_ID and Edit_Vehicle are passed to the edit form's PreloadData only when both are set;
    ''' otherwise it gets 0 and an empty string.
    ''' </summary>
    Public Edit_ID As Integer = 0
    Public Edit_Vehicle As String = ""

    Private Sub frm_SearchKteo_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' These are taken before the saved layout is applied, so Save_Gridex_Layout can compare
        ' against the columns as they were before loading it.
        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns
        Dim Columns As Integer
        ' The layout file is kept per user in a "1032" folder under the startup path; if it does
        ' not exist, the designer layout stays.
        If Dir(System.Windows.Forms.Application.StartupPath & "\" & "1032" & "\" & Fleet_Manage.DAL.Globals.UserName & "_ExhaustGas_Card.gxl") <> "" Then
            Dim s As Stream = File.OpenRead(System.Windows.Forms.Application.StartupPath & "\" & "1032" & "\" & Fleet_Manage.DAL.Globals.UserName & "_ExhaustGas_Card.gxl")
            Try
                GridEX1.LoadLayoutFile(s)
            Finally
                s.Close()
            End Try

            ' Only when column 0 is both hidden and offered in the field chooser are all such
            ' hidden columns removed from the chooser.
            If Not GridEX1.RootTable.Columns(0).Visible AndAlso GridEX1.RootTable.Columns(0).ShowInFieldChooser Then
                For Columns = 0 To GridEX1.RootTable.Columns.Count - 1
                    If Not GridEX1.RootTable.Columns(Columns).Visible AndAlso GridEX1.RootTable.Columns(Columns).ShowInFieldChooser Then
                        GridEX1.RootTable.Columns(Columns).ShowInFieldChooser = False
                    End If
                Next
            End If
        End If
        cmb_Count.Items.Add("50")
        cmb_Count.Items.Add("100")
        cmb_Count.Items.Add("500")
        cmb_Count.Items.Add("1000")
        cmb_Count.Items.Add("50000")
        ' With no item selected the count text is empty, so the first ShowData uses its 1000000
        ' default limit.
        cmb_Count.SelectedIndex = -1

        dt_From_CDate.BindableValue = Nothing
        dt_From_CDate.Text = ""
        dt_To_CDate.BindableValue = Nothing
        dt_To_CDate.Text = ""
        dt_From_EDate.BindableValue = Nothing
        dt_From_EDate.Text = ""
        dt_To_EDate.BindableValue = Nothing
        dt_To_EDate.Text = ""

        ' Loads the grid first and then switches to tab 1, where the column-chooser button is
        ' shown.
        ShowData()
        TabControl1.SelectedIndex = 1
        Read_Actions()
    End Sub

    Private Sub Mass_Del(ByVal sender As System.Object, ByVal s As EventArgs)
        ' Asks for Yes/No confirmation; any other answer deletes nothing.
        If MessageBox.Show("Να διαγραφούν οι επιλεγμένες εγγραφές;", "Διαγραφή...", Windows.Forms.MessageBoxButtons.YesNo) = Windows.Forms.DialogResult.Yes Then
            Try
                Dim i As Integer
                Dim fr As Janus.Windows.GridEX.GridEXRow
                Dim KT As ExhaustGas_Card

                ' Deletes one record per selected item by its E_ID; items with no row are skipped.
                ' An exception stops the loop, and records already deleted stay deleted. The
                ' refresh is then skipped, and only the message is shown.
                For i = 0 To Me.GridEX1.SelectedItems.Count - 1
                    fr = Me.GridEX1.SelectedItems(i).GetRow

                    If Not fr Is Nothing Then

                        KT = fr.DataRow
                        Provide_Data.DeleteSqlExhaustGas_Card(KT.E_ID)

                    End If

                Next
                ShowData()
            Catch ex As Exception
                MessageBox.Show(ex.Message)
            End Try
        End If
    End Sub

    Private Sub Read_Actions()
        ' The Hide Column item is always added; the delete-records item is added only with the
        ' Delete_Gen action.
        If API.HasAction(Actions.Delete_Gen) Then
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
            mnu_Delete.MenuItems.Add("-")
            mnu_Delete.MenuItems.Add("Διαγραφή εγγραφών", New EventHandler(AddressOf Mass_Del))
        Else
            mnu_Delete.MenuItems.Add("Απόκρυψη Στήλης", New EventHandler(AddressOf Hide_Column))
        End If

        ' ToolBarButton1 depends on the insert permission and ToolBarButton2 on the update
        ' permission.
        If API.HasAction(Actions.Insert_ExhaustGas_Card) Then
            ToolBarButton1.Enabled = True
        Else
            ToolBarButton1.Enabled = False
        End If

        If API.HasAction(Actions.Update_ExhaustGas_Card) Then
            ToolBarButton2.Enabled = True
        Else
            ToolBarButton2.Enabled = False
        End If
    End Sub

    Private Sub ShowData()
        Dim f_C_Date As String
        Dim f_E_Date As String
        Dim To_C_Date As String
        Dim To_E_Date As String

        ' Remembers the E_ID of the current row so the same record can be reselected after the
        ' grid is rebound; -1 means there was no current row.
        Dim Temp_ID As Long = -1
        Dim CurRow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow
        If Not CurRow Is Nothing Then Temp_ID = CurRow.Cells("E_ID").Value

        Dim nCount As Integer
        ' Non-numeric or empty text means 1000000 rows. Text such as "3000000000" passes IsNumeric
        ' but overflows Int32, so the Catch falls back to 50.
        Try
            If IsNumeric(cmb_Count.Text) Then
                nCount = Convert.ToInt32(cmb_Count.Text)
            Else
                nCount = 1000000
            End If
        Catch ex As Exception
            nCount = 50
        End Try

        'Edw elenxw an mas douleue i fantastiki 'Anazitisi' tou Edit Unit pou edwse to ID tou Vehicle
        If I_ID <> 0 Then
            cmb_Vehicle.BoundText = ""
            cmb_Vehicle.BoundID = Me.I_ID
        Else
            'an dw8ei mono to BoundText tote na mhn steilei vehicleid
            If cmb_Vehicle.BoundText = "" Then
                cmb_Vehicle.BoundText = ""
                cmb_Vehicle.BoundID = Nothing
            End If
        End If

        Dim tmp_Vehicleid As String
        If cmb_Vehicle.BoundID Is Nothing Then
            tmp_Vehicleid = ""
        Else
            tmp_Vehicleid = cmb_Vehicle.BoundID
        End If

        ' An unset date picker yields an empty string for that bound; a set one is converted to a
        ' string.
        If dt_From_CDate.BindableValue Is DBNull.Value Then
            f_C_Date = ""
        Else
            f_C_Date = dt_From_CDate.BindableValue
        End If

        If dt_To_CDate.BindableValue Is DBNull.Value Then
            To_C_Date = ""
        Else
            To_C_Date = dt_To_CDate.BindableValue
        End If

        If dt_From_EDate.BindableValue Is DBNull.Value Then
            f_E_Date = ""
        Else
            f_E_Date = dt_From_EDate.BindableValue
        End If

        If dt_To_EDate.BindableValue Is DBNull.Value Then
            To_E_Date = ""
        Else
            To_E_Date = dt_To_EDate.BindableValue
        End If

        ' The first argument is always an empty string.
        Dim ar() As ExhaustGas_Card = DAL.Load_Data.LoadAllExhaustGas_CardFromDb("", txt_PlateNo.Text, tmp_Vehicleid, f_C_Date, To_C_Date, f_E_Date, To_E_Date, nCount).ToArray
        GridEX1.DataSource = ar

        If Not Temp_ID = -1 Then
            ' Looks up the remembered E_ID in the new data to restore the previous current row.
            GridEX1.Find(GridEX1.RootTable.Columns("E_ID"), Janus.Windows.GridEX.ConditionOperator.Equal, Temp_ID, -1, 1)
        End If

    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        ShowData()
        TabControl1.SelectedIndex = 1
    End Sub
    Private Sub TabControl1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TabControl1.SelectedIndexChanged
        If TabControl1.SelectedIndex = 0 Then
            bt_Show_Columns.Visible = False
        Else
            bt_Show_Columns.Visible = True
        End If
    End Sub

    Private Sub bt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Clear.Click
        txt_PlateNo.Text = ""
        ' Clears both the selection and the text, so the next search falls back to the 1000000
        ' limit. The search itself is not rerun.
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
    End Sub

    Private Sub ToolBar1_ButtonClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ToolBarButtonClickEventArgs) Handles ToolBar1.ButtonClick
        ' Dispatches on the button's Tag string. "CARD" toggles between table and card view, and
        ' "HELP" does nothing.
        Select Case e.Button.Tag
            Case "CARD"
                If Me.GridEX1.View = Janus.Windows.GridEX.View.TableView Then Me.GridEX1.View = Janus.Windows.GridEX.View.CardView Else Me.GridEX1.View = Janus.Windows.GridEX.View.TableView
            Case "EDIT"
                EditExhaustGas_Card()
            Case "NEW"
                NewExhaustGas_Card()
            Case "REFRESH"
                ShowData()
            Case "HELP"
                Return
            Case "CLOSE"
                Close()
        End Select
    End Sub

    Private Sub EditExhaustGas_Card()
        Dim CurRow As Janus.Windows.GridEX.GridEXRow = GridEX1.GetRow

        If CurRow Is Nothing Then
            Exit Sub
        Else
            Me.Cursor = Cursors.WaitCursor
            ' Collects the E_ID of every grid row in grid order, plus the current row's index, and
            ' passes both to the edit form.
            Dim ids(GridEX1.RowCount - 1) As Integer
            Dim x As Integer
            For x = 0 To GridEX1.RowCount - 1
                ids(x) = GridEX1.GetRow(x).Cells("E_ID").Value
            Next

            Dim Ca As ExhaustGas_Card = CurRow.DataRow
            Dim f As frm_EditExhaustGas_Card = New frm_EditExhaustGas_Card
            f.CurrentIndex = GridEX1.Row
            f.IDs = ids
            If Edit_ID > 0 AndAlso Not Edit_Vehicle = "" Then
                f.PreloadData(Edit_ID, Edit_Vehicle)
                f.InitData(Ca.E_ID)
            Else
                f.PreloadData(0, "")
                f.InitData(Ca.E_ID)
            End If
            Me.Cursor = Cursors.Default
            Dim dr As DialogResult = f.ShowDialog(Me)
            ' The list is reloaded only when the edit form reports changes; the dialog result
            ' itself is ignored.
            If f.ChangesMade Then
                ShowData()
            End If
            f.Dispose()
        End If
    End Sub

    Private Sub NewExhaustGas_Card()
        Dim f As frm_EditExhaustGas_Card = New frm_EditExhaustGas_Card
        If Edit_ID > 0 AndAlso Not Edit_Vehicle = "" Then
            f.PreloadData(Edit_ID, Edit_Vehicle)
            ' InitData(-1) opens the edit form with no existing record, as opposed to an E_ID in
            ' EditExhaustGas_Card.
            f.InitData(-1)
        Else
            f.PreloadData(0, "")
            f.InitData(-1)
        End If

        Dim dr As DialogResult = f.ShowDialog(Me)
        If f.ChangesMade Then
            ShowData()
        End If
        f.Dispose()
    End Sub


    Private Sub frm_SearchExhaustGas_Card_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        ' F8 goes to tab 0 and Escape closes the form; F1 has no action.
        If e.KeyCode = Keys.F8 Then
            TabControl1.SelectedIndex = 0
        ElseIf e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        EditExhaustGas_Card()
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Close()
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    ''' <summary>
    ''' Sets the vehicle filter id and the edit preload id to the same value; call it before the
    ''' form is shown.
    ''' </summary>
    Public Sub Init(ByVal sID As Integer, ByVal sVehicle As String)
        I_ID = sID
        Edit_ID = sID
        Edit_Vehicle = sVehicle
    End Sub

    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Column collection referenced at load; its count and DataMember order decide whether the
    ''' saved layout is kept.
    ''' </summary>
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection

    Private Sub Save_Gridex_Layout()
        Try
            ' Saves the layout only if the column count and every DataMember, position by
            ' position, still match. Any difference deletes the file instead, so the next load
            ' uses the designer layout.
            If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then

                Dim Changes As Boolean
                Dim i As Integer

                For i = 0 To OLD_RootTable.Count - 1
                    If Not GridEX1.RootTable.Columns(i).DataMember = OLD_RootTable(i).DataMember Then Changes = True

                Next

                If Changes Then

                    File.Delete(System.Windows.Forms.Application.StartupPath & "\" & "1032" & "\" & Fleet_Manage.DAL.Globals.UserName & "_ExhaustGas_Card.gxl")

                Else

                    Dim xstream As System.IO.Stream
                    xstream = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\" & "1032" & "\" & Fleet_Manage.DAL.Globals.UserName & "_ExhaustGas_Card.gxl")
                    Try
                        GridEX1.SaveLayoutFile(xstream)
                        xstream.Flush()
                        xstream.Close()
                    Catch
                        xstream.Close()
                        File.Delete(System.Windows.Forms.Application.StartupPath & "\" & "1032" & "\" & Fleet_Manage.DAL.Globals.UserName & "_ExhaustGas_Card.gxl")
                    End Try

                End If

            Else
                File.Delete(System.Windows.Forms.Application.StartupPath & "\" & "1032" & "\" & Fleet_Manage.DAL.Globals.UserName & "_ExhaustGas_Card.gxl")
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close path (toolbar, Escape, window close), so the layout is always saved or
    ''' discarded here.
    ''' </summary>
    Private Sub frm_SearchExhaustGas_Card_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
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
    ''' Column under the pointer at the last mouse-up on the grid, or Nothing if there was none;
    ''' Hide_Column acts on it.
    ''' </summary>
    Private colDropDown As Janus.Windows.GridEX.GridEXColumn

    Private Sub Hide_Column(ByVal sender As System.Object, ByVal s As EventArgs)
        If Not colDropDown Is Nothing Then colDropDown.Visible = False
    End Sub

    Private Sub GridEX1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GridEX1.MouseUp
        colDropDown = GridEX1.ColumnFromPoint(e.X, e.Y)
    End Sub

End Class
