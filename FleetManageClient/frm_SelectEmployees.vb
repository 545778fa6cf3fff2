' Lets the user choose which employees are linked to one action and stores that choice. Init must
' set the action ID before the form loads, because Load reads the existing links for that ID,
' ticks the matching grid rows and records their IDs in pTrace. OK deletes every stored link for
' the action and inserts one per ticked row. It writes a delete trace for each recorded ID and an
' insert trace for each new link, and leaves the chosen IDs in IDs. The grid layout is kept per
' user in a file under the startup folder, read on load and rewritten or deleted on close.
Imports Fleet_Manage.DAL
Public Class frm_SelectEmployees

    ''' <summary>
    ''' If the designer state is maximized, the form is switched to a normal window centred on its
    ''' parent; Load repeats the same check.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    ''' <summary>
    ''' Result read by the caller after OK: "-1" when no row is ticked, otherwise the ticked IDs
    ''' joined by commas, e.g. "5,9,12".
    ''' </summary>
    Private _IDs As String
    Public Property IDs() As String
        Get
            Return Me._IDs
        End Get
        Set(ByVal Value As String)
            Me._IDs = Value
        End Set
    End Property
    ''' <summary>
    ''' Stays 0 unless Init is called before the form loads.
    ''' </summary>
    Private Action_ID As Integer

    Private Sub frm_SelectEmployees_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim _AllEmployees() As Objects.Employee = Load_Data.LoadAllEmployeeFromDb("", "", "", "", "", "", -1).ToArray
        Dim _Employee_Action() As Objects.Employee_Action

        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If

        OLD_No_GrideExColumns = GridEX2.Tables(0).Columns.Count
        ' Snapshot of the columns taken before any saved layout is applied, so Save_Gridex_Layout
        ' can compare the columns against it on close.
        OLD_RootTable = GridEX2.RootTable.Columns

        ' Dir$ returns an empty string when the file is missing, so a saved layout is applied only
        ' if one exists for this user.
        If Dir$(Application.StartupPath & "\1032\" & Globals.UserName & "_SelectEmployee.gxl") <> "" Then
            Dim gxLay As IO.Stream
            gxLay = IO.File.OpenRead(Application.StartupPath & "\1032\" & Globals.UserName & "_SelectEmployee.gxl")
            Try
                GridEX2.LoadLayoutFile(gxLay)
            Finally
                ' Closing in Finally releases the file even if LoadLayoutFile throws.
                gxLay.Close()
            End Try
            'Αν απουσιάζει έστω και μία στήλη επαναφέρουμε την default κατάσταση  του gridex
            If Not GridEX2.RootTable.Columns(0).Visible AndAlso GridEX2.RootTable.Columns(0).ShowInFieldChooser Then
                ' Runs only when column 0 is hidden but still offered in the field chooser; it
                ' then removes from the chooser every column in that state.
                For I As Integer = 0 To GridEX2.RootTable.Columns.Count - 1
                    If Not GridEX2.RootTable.Columns(I).Visible AndAlso GridEX2.RootTable.Columns(I).ShowInFieldChooser Then
                        GridEX2.RootTable.Columns(I).ShowInFieldChooser = False
                    End If
                Next
            End If
        End If

        GridEX2.DataSource = _AllEmployees

        _Employee_Action = Load_Data.LoadEmployee_ActionFromDb(Action_ID).ToArray

        ' One slot per grid row, and only index 1 is used: it holds the Empl_ID of a row that was
        ' already linked, and stays Nothing otherwise. With zero rows the upper bound is -1, so
        ' the loops in OK do nothing.
        ReDim pTrace(Me.GridEX2.RowCount - 1, 3)

        For h As Integer = 0 To GridEX2.RowCount - 1
            For k As Integer = 0 To _Employee_Action.Length - 1
                ' Compares each row's first cell with every stored link, ticking the row and
                ' recording its ID on a match.
                If GridEX2.GetRows(h).Cells(0).Value = _Employee_Action(k).Empl_ID Then
                    GridEX2.GetRows(h).IsChecked = True
                    pTrace(h, 1) = _Employee_Action(k).Empl_ID
                End If
            Next
        Next
    End Sub

    Private Sub ubt_Clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Clear.Click
        GridEX2.UnCheckAllRecords()
    End Sub

    Private Sub ubt_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_OK.Click
        Dim pEmployee_Action As New Objects.Employee_Action
        Dim pTr1 As Objects.Trace

        If Me.GridEX2.GetCheckedRows.Length = 0 Then  'Δεν τσεκάρει κανένα σταφ
            ' All links for the action are removed first; the loop then writes one delete trace
            ' per recorded ID.
            Provide_Data.DeleteSqlEmployee_Action(Action_ID)
            For r As Integer = 0 To pTrace.GetUpperBound(0)
                If pTrace(r, 1) IsNot Nothing Then
                    pTr1 = New Objects.Trace
                    pTr1.Trace_App_ID = Globals.App_ID
                    pTr1.Trace_UserID = Globals.User_ID
                    pTr1.Trace_RecID = Action_ID
                    pTr1.Trace_Procedure = "ΔΙΑΓΡΑΦΗ ΣΕ ΠΙΝΑΚΑ '" & 
                    "Employee_Action" & "'"
                    pTr1.Trace_Column_Name = "Empl_ID"
                    pTr1.Trace_Old_Value = pTrace(r, 1)
                    pTr1.Trace_New_Value = ""
                    Provide_Data.AddSqlTrace(pTr1)
                End If
            Next
            ' "-1" tells the caller that nothing was chosen.
            IDs = "-1"
        Else
            ' Both branches clear every link and rebuild from the ticked rows. An employee who
            ' stays ticked therefore gets a delete trace and then an insert trace.
            Provide_Data.DeleteSqlEmployee_Action(Action_ID) 'Διαγραφή προηγυμένων pTrace(k, 1)
            Dim k As Integer = 0
            ' Writes one removal trace for every slot that holds a recorded ID.
            Do While k <= pTrace.GetUpperBound(0)
                If pTrace(k, 1) IsNot Nothing Then
                pTr1 = New Objects.Trace
                pTr1.Trace_App_ID = Globals.App_ID
                pTr1.Trace_UserID = Globals.User_ID
                pTr1.Trace_RecID = Action_ID
                pTr1.Trace_Procedure = "ΔΙΑΓΡΑΦΗ ΣΕ ΠΙΝΑΚΑ '" & 
                "Employee_Action" & "'"
                pTr1.Trace_Column_Name = "Empl_ID"
                pTr1.Trace_Old_Value = pTrace(k, 1)
                pTr1.Trace_New_Value = ""
                Provide_Data.AddSqlTrace(pTr1)
                End If
                k += 1
            Loop
            ' The zero case is handled above, so this branch means exactly one ticked row.
            If Me.GridEX2.GetCheckedRows.Length < 2 Then           'Αν τσεκαριστεί ένα μονο σταφ
                'Δημιουργία Νέου pTrace(k, 1)
                pEmployee_Action.Action_ID = Me.Action_ID
                pEmployee_Action.Empl_ID = Me.GridEX2.GetCheckedRows(0).Cells(0).Value
                Provide_Data.AddSqlEmployee_Action(pEmployee_Action)
                Dim pTr2 As New Objects.Trace
                pTr2.Trace_App_ID = Globals.App_ID
                pTr2.Trace_UserID = Globals.User_ID
                pTr2.Trace_RecID = Action_ID
                pTr2.Trace_Procedure = "ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ '" & 
                "Employee_Action" & "'"
                pTr2.Trace_Column_Name = "Empl_ID"
                pTr2.Trace_Old_Value = ""
                pTr2.Trace_New_Value = Me.GridEX2.GetCheckedRows(0).Cells(0).Value
                Provide_Data.AddSqlTrace(pTr2)
                IDs = Me.GridEX2.GetCheckedRows(0).Cells(0).Value
            Else
                ' IDs starts with the first ticked ID, and the loop appends ",ID" for each further
                ' row. For ticked 5, 9 and 12 this gives "5", then "5,9", then "5,9,12".
                IDs = Me.GridEX2.GetCheckedRows(0).Cells(0).Value
                pEmployee_Action.Action_ID = Me.Action_ID
                pEmployee_Action.Empl_ID = Me.GridEX2.GetCheckedRows(0).Cells(0).Value
                Provide_Data.AddSqlEmployee_Action(pEmployee_Action)
                Dim pTr2 As New Objects.Trace
                pTr2.Trace_App_ID = Globals.App_ID
                pTr2.Trace_UserID = Globals.User_ID
                pTr2.Trace_RecID = Action_ID
                pTr2.Trace_Procedure = "ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ '" & 
                "Employee_Action" & "'"
                pTr2.Trace_Column_Name = "Empl_ID"
                pTr2.Trace_Old_Value = ""
                pTr2.Trace_New_Value = Me.GridEX2.GetCheckedRows(0).Cells(0).Value
                Provide_Data.AddSqlTrace(pTr2)
                ' Reuses k and starts at 1 because row 0 was inserted above. The same
                ' pEmployee_Action object has its fields overwritten before each insert.
                For k = 1 To Me.GridEX2.GetCheckedRows.Length - 1
                    pEmployee_Action.Action_ID = Me.Action_ID
                    pEmployee_Action.Empl_ID = Me.GridEX2.GetCheckedRows(k).Cells(0).Value
                    Provide_Data.AddSqlEmployee_Action(pEmployee_Action)
                    Dim pTr3 As New Objects.Trace
                    pTr3.Trace_App_ID = Globals.App_ID
                    pTr3.Trace_UserID = Globals.User_ID
                    pTr3.Trace_RecID = Action_ID
                    pTr3.Trace_Procedure = "ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ '" & 
                    "Employee_Action" & "'"
                    pTr3.Trace_Column_Name = "Empl_ID"
                    pTr3.Trace_Old_Value = ""
                    pTr3.Trace_New_Value = Me.GridEX2.GetCheckedRows(k).Cells(0).Value
                    Provide_Data.AddSqlTrace(pTr3)
                    IDs = IDs & "," & Me.GridEX2.GetCheckedRows(k).Cells(0).Value
                Next
            End If
        End If
    End Sub

    ''' <summary>
    ''' Filled during Load and read by OK, linking the IDs linked at load time to the delete traces.
    ''' </summary>
    Private pTrace(,) As String

    ''' <summary>
    ''' Must run before the form is shown, since Load reads the links for this ID.
    ''' </summary>
    Public Sub Init(ByVal pID As Integer)
        Action_ID = pID
    End Sub

    Private Sub ubt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Cancel.Click
        Me.Close()
    End Sub

    Private OLD_No_GrideExColumns As Integer
    Private OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection
    Private Sub Save_Gridex_Layout()
        Try
            ' A different column count deletes the layout file, so the next load starts from the
            ' designer layout.
            If Me.GridEX2.RootTable.Columns.Count = Me.OLD_RootTable.Count Then
                Dim NoChange As Boolean
                For I As Integer = 0 To Me.OLD_RootTable.Count - 1
                    ' Any column whose DataMember differs from the snapshot sets NoChange, and
                    ' that leads to deleting the file rather than saving it.
                    If Me.GridEX2.RootTable.Columns(I).DataMember <> Me.OLD_RootTable(I).DataMember Then
                        NoChange = True
                    End If
                Next
                If NoChange Then
                    IO.File.Delete(Application.StartupPath & "\1032\" & Globals.UserName & "_SelectEmployee.gxl")
                Else
                    Dim gxLay As IO.Stream
                    gxLay = IO.File.Create(Application.StartupPath & "\1032\" & Globals.UserName & "_SelectEmployee.gxl")
                    Try
                        Me.GridEX2.SaveLayoutFile(gxLay)
                        gxLay.Flush()
                        gxLay.Close()
                    Catch
                        gxLay.Close()
                        IO.File.Delete(Application.StartupPath & "\1032\" & Globals.UserName & "_SelectEmployee.gxl")
                    End Try
                End If
            Else
                IO.File.Delete(Application.StartupPath & "\1032\" & Globals.UserName & "_SelectEmployee.gxl")
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every close, including Cancel, so the layout is saved or dropped however the form
    ''' ends.
    ''' </summary>
    Private Sub frm_SelectEmployees_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Me.Save_Gridex_Layout()
    End Sub

End Class
