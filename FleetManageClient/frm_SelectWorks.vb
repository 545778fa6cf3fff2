' Lets the user choose which works belong to one repair and writes that choice back to the
' repair's links with audit traces. Init must set the repair id before the form loads, because
' Load and the new-work button both read that repair's linked works. Loading fills the grid with
' every work, applies the user's saved layout, checks the already linked rows and stores their
' Work_IDs in pTrace. OK deletes every link, traces each remembered Work_ID as deleted, re-inserts
' each checked row with an insertion trace and builds IDs. Closing saves or discards the grid
' layout.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

Public Class frm_SelectWorks
    ''' <summary>
    ''' Backing value for IDs, written only by the OK handler.
    ''' </summary>
    Private _IDs As String
    ''' <summary>
    ''' Repair whose works are edited; set through Init and otherwise left at 0.
    ''' </summary>
    Private Repair_ID As Integer
    ''' <summary>
    ''' One row per grid row; only index 1 is written here, holding the Work_ID of a row that was
    ''' linked when the rows were last loaded.
    ''' </summary>
    Private pTrace(,) As String
    Private OLD_No_GrideExColumns As Integer
    ''' <summary>
    ''' Column collection captured at load, before any saved layout is applied, for comparison in
    ''' Save_Gridex_Layout.
    ''' </summary>
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection

    ''' <summary>
    ''' A maximized start is turned into a normal window centered on the parent; Load repeats the
    ''' same check.
    ''' </summary>
    Public Sub New()
        MyBase.New()
        InitializeComponent()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' After OK, a comma-separated list of the checked rows' first-cell values, or "-1" when none
    ''' was checked; Cancel leaves it unchanged.
    ''' </summary>
    Public Property IDs() As String
        Get
            Return _IDs
        End Get

        Set(ByVal Value As String)
            _IDs = Value
        End Set
    End Property

    Private Sub frm_SelectWorks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim pWorks() As Works = Load_Data.LoadAllWorksFromDb("", "", -1).ToArray
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
        ' Taken before LoadLayoutFile so closing can tell whether the layout's columns still match
        ' the designed ones.
        OLD_No_GrideExColumns = GridEX2.Tables(0).Columns.Count
        OLD_RootTable = GridEX2.RootTable.Columns

        ' Dir returns an empty string when no layout file exists for this user name in the 1032
        ' folder under the startup path, so the designed layout is kept.
        If Dir(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_SelectWorks.gxl") <> "" Then
            Dim GridEXLayoutFile As System.IO.Stream
            GridEXLayoutFile = System.IO.File.OpenRead(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_SelectWorks.gxl")
            ' Finally closes the stream even when the layout file cannot be read.
            Try
                GridEX2.LoadLayoutFile(GridEXLayoutFile)
            Finally
                GridEXLayoutFile.Close()
            End Try
            ' When the first column is hidden but offered in the field chooser, every hidden
            ' column is removed from the chooser.
            If GridEX2.RootTable.Columns(0).Visible = False Then
                If GridEX2.RootTable.Columns(0).ShowInFieldChooser Then
                    For i As Integer = 0 To GridEX2.RootTable.Columns.Count - 1
                        If GridEX2.RootTable.Columns(i).Visible = False Then
                            If GridEX2.RootTable.Columns(i).ShowInFieldChooser Then
                                GridEX2.RootTable.Columns(i).ShowInFieldChooser = False
                            End If
                        End If
                    Next
                End If
            End If
        End If

        GridEX2.DataSource = pWorks

        ' Reads links for Repair_ID, so Init has to run before the form is shown.
        Dim mRepair_Works() As Repair_Works = Load_Data.LoadRepair_WorksFromDb(Repair_ID).ToArray
        ' Sized to the grid's row count so pTrace indexes line up with grid rows.
        ReDim pTrace(0 To GridEX2.RowCount - 1, 0 To 3)
        For i As Integer = 0 To GridEX2.RowCount - 1
            For j As Integer = 0 To mRepair_Works.Length - 1
                ' Matches the first cell against each linked Work_ID; for rows with IDs 3, 7, 8
                ' and one link to 7, only row 1 is checked and pTrace(1, 1) becomes "7".
                If GridEX2.GetRows()(i).Cells(0).Value = mRepair_Works(j).Work_ID Then
                    GridEX2.GetRows()(i).IsChecked = True
                    pTrace(i, 1) = mRepair_Works(j).Work_ID
                End If
            Next
        Next
    End Sub

    Private Sub ubt_Clear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ubt_Clear.Click
        GridEX2.UnCheckAllRecords()
    End Sub

    Private Sub ubt_OK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ubt_OK.Click
        Dim pRepair_Works As New Repair_Works
        Dim ptrace0 As Trace
        Dim ptrace1 As Trace
        Dim ptrace2 As Trace

        ' With nothing checked, all links of the repair are removed, no trace is written and IDs
        ' becomes "-1".
        If GridEX2.GetCheckedRows.Length = 0 Then
            Provide_Data.DeleteSqlRepair_Works(Repair_ID)
            Me.IDs = "-1"
            Exit Sub
        Else
            ' Links are replaced, not diffed: a work that was linked and is still checked gets
            ' both a deletion and an insertion trace.
            Provide_Data.DeleteSqlRepair_Works(Repair_ID)
            'TRACE *********************************************************************************************
            Dim i As Integer
            For i = 0 To pTrace.GetUpperBound(0)
                If pTrace(i, 1) IsNot Nothing Then
                    ptrace0 = New Trace
                    ptrace0.Trace_App_ID = Globals.App_ID
                    ptrace0.Trace_UserID = Globals.User_ID
                    ptrace0.Trace_RecID = Repair_ID
                    ptrace0.Trace_Procedure = "ΔΙΑΓΡΑΦΗ ΣΕ ΠΙΝΑΚΑ 'Repair_Actions'"
                    ptrace0.Trace_Column_Name = "Work_ID"
                    ptrace0.Trace_Old_Value = pTrace(i, 1)
                    ptrace0.Trace_New_Value = ""
                    Provide_Data.AddSqlTrace(ptrace0)
                End If
            Next
            'TRACE *********************************************************************************************
            If GridEX2.GetCheckedRows.Length < 2 Then
                pRepair_Works.Repair_ID = Repair_ID
                pRepair_Works.Work_ID = GridEX2.GetCheckedRows(0).Cells(0).Value
                Provide_Data.AddSqlRepair_Works(pRepair_Works)

                'TRACE *********************************************************************************************
                ptrace1 = New Trace
                ptrace1.Trace_App_ID = Globals.App_ID
                ptrace1.Trace_UserID = Globals.User_ID
                ptrace1.Trace_RecID = Repair_ID
                ptrace1.Trace_Procedure = "ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ 'Repair_Actions'"
                ptrace1.Trace_Column_Name = "Work_ID"
                ptrace1.Trace_Old_Value = ""
                ptrace1.Trace_New_Value = GridEX2.GetCheckedRows(0).Cells(0).Value
                Provide_Data.AddSqlTrace(ptrace1)
                'TRACE *********************************************************************************************
                IDs = GridEX2.GetCheckedRows(0).Cells(0).Value
                Exit Sub
            End If

            ' IDs starts with the first checked row; the loop below appends the rest.
            IDs = GridEX2.GetCheckedRows(0).Cells(0).Value

            pRepair_Works.Repair_ID = Repair_ID
            pRepair_Works.Work_ID = GridEX2.GetCheckedRows(0).Cells(0).Value
            Provide_Data.AddSqlRepair_Works(pRepair_Works)

            'TRACE *********************************************************************************************
            ptrace2 = New Trace
            ptrace2.Trace_App_ID = Globals.App_ID
            ptrace2.Trace_UserID = Globals.User_ID
            ptrace2.Trace_RecID = Repair_ID
            ptrace2.Trace_Procedure = "ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ 'Repair_Actions'"
            ptrace2.Trace_Column_Name = "Work_ID"
            ptrace2.Trace_Old_Value = ""
            ptrace2.Trace_New_Value = GridEX2.GetCheckedRows(0).Cells(0).Value
            Provide_Data.AddSqlTrace(ptrace2)
            'TRACE *********************************************************************************************
            For i = 1 To GridEX2.GetCheckedRows.Length - 1

                ' The same Repair_Works instance is refilled for each insert.
                pRepair_Works.Repair_ID = Repair_ID
                pRepair_Works.Work_ID = GridEX2.GetCheckedRows(i).Cells(0).Value
                Provide_Data.AddSqlRepair_Works(pRepair_Works)

                'TRACE *********************************************************************************************
                ptrace2 = New Trace
                ptrace2.Trace_App_ID = Globals.App_ID
                ptrace2.Trace_UserID = Globals.User_ID
                ptrace2.Trace_RecID = Repair_ID
                ptrace2.Trace_Procedure = "ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ 'Repair_Actions'"
                ptrace2.Trace_Column_Name = "Work_ID"
                ptrace2.Trace_Old_Value = ""
                ptrace2.Trace_New_Value = GridEX2.GetCheckedRows(i).Cells(0).Value
                Provide_Data.AddSqlTrace(ptrace2)
                'TRACE *********************************************************************************************

                IDs = IDs & "," & GridEX2.GetCheckedRows(i).Cells(0).Value

            Next i

        End If
    End Sub

    ''' <summary>
    ''' Must be called before the form loads.
    ''' </summary>
    Public Sub Init(ByVal pID As Integer)
        Me.Repair_ID = pID
    End Sub
    ''' <summary>
    ''' Closes without touching the database or IDs; the Closing handler still saves the layout.
    ''' </summary>
    Private Sub ubt_Cancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles ubt_Cancel.Click
        Me.Close()
    End Sub

    Private Sub GridEX2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX2.KeyDown
    End Sub

    ''' <summary>
    ''' Saves the grid layout per user only when the current columns have the same count and
    ''' DataMember order as those captured at load; otherwise the file is deleted so the next load
    ''' falls back to the designed layout. Any exception is swallowed so closing is not blocked.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Dim is_changed As Boolean
        Try
            If GridEX2.RootTable.Columns.Count = OLD_RootTable.Count Then
                For col As Integer = 0 To OLD_RootTable.Count - 1
                    If GridEX2.RootTable.Columns(col).DataMember <> OLD_RootTable(col).DataMember Then
                        is_changed = True
                    End If
                Next
                If is_changed = True Then
                    System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_SelectWorks.gxl")
                Else
                    Dim GridEXLayoutFile As System.IO.Stream
                    ' File.Create overwrites an existing layout file.
                    GridEXLayoutFile = System.IO.File.Create(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_SelectWorks.gxl")
                    Try
                        GridEX2.SaveLayoutFile(GridEXLayoutFile)
                        GridEXLayoutFile.Flush()
                        GridEXLayoutFile.Close()
                    Catch
                        GridEXLayoutFile.Close()
                        System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_SelectWorks.gxl")
                    End Try
                End If
            Else
                System.IO.File.Delete(System.Windows.Forms.Application.StartupPath & "\1032\" & Globals.UserName & "_SelectWorks.gxl")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, including Cancel.
    ''' </summary>
    Private Sub frm_SelectWorks_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        Save_Gridex_Layout()
    End Sub

    ''' <summary>
    ''' Opens the edit form for a new work (no work, index -1), then reloads all works. The re-check
    ''' loop restores the database links, so checks the user changed before clicking are lost.
    ''' </summary>
    Private Sub ubt_New_Work_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_New_Work.Click
        Me.Refresh()
        Dim frmEW As New frm_EditWorks
        Dim pWork As Works = Nothing
        frmEW.InitData(pWork)
        frmEW.Changed = False
        frmEW.EnableFields(True)
        frmEW.CurrentIndex = -1
        frmEW.ShowDialog()
        frmEW.Dispose()
        Me.Refresh()

        Dim pWorks() As Works = Load_Data.LoadAllWorksFromDb("", "", -1).ToArray
        GridEX2.DataSource = pWorks
        Dim mRepair_Works() As Repair_Works = Load_Data.LoadRepair_WorksFromDb(Repair_ID).ToArray
        ReDim pTrace(0 To GridEX2.RowCount - 1, 0 To 3)
        For i As Integer = 0 To GridEX2.RowCount - 1
            For j As Integer = 0 To mRepair_Works.Length - 1
                If GridEX2.GetRows()(i).Cells(0).Value = mRepair_Works(j).Work_ID Then
                    GridEX2.GetRows()(i).IsChecked = True
                    pTrace(i, 1) = mRepair_Works(j).Work_ID
                End If
            Next
        Next
    End Sub

End Class
