Imports Fleet_Manage.Objects
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Client.API

Public Class frm_LookUpVehicle
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Set by Init and copied into the public Obj when the form loads.
    ''' </summary>
    Dim ObjectName As String
    ''' <summary>
    ''' Filled by bt_OK_Click for the caller to read after the form closes with DialogResult.OK.
    ''' RetSecondaryObject is always set to Nothing there.
    ''' </summary>
    Public RetID As Object, RetText As String, RetObject, RetSecondaryObject As Object
    ''' <summary>
    ''' Makes the Activated handler move focus to the grid on the first activation only.
    ''' </summary>
    Dim HasBeenActivated As Boolean = False
    ''' <summary>
    ''' Set by Init. When True, RetText joins two grid cells instead of one.
    ''' </summary>
    Dim sDouble As Boolean = False
    Public Obj As String
#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
        
    End Sub

#End Region
    ''' <summary>
    ''' Init must be called before the form is shown, because it fills the filters and the category
    ''' list and runs the first search. An sFilter that contains "%" goes to txt_Filter, which
    ''' Search sends as the vehicle number, so "AB%" ends up there. Any other non-empty text, such
    ''' as "Truck", goes to txt_Descr instead.
    ''' </summary>
    Public Sub Init(ByVal sObjectName As String, ByVal I_Double As Boolean, ByVal sFilter As String)

        Dim I_Filt As Integer = 0
        ObjectName = sObjectName
        If sFilter = "" OrElse InStr(sFilter, "%") <= 0 Then
            I_Filt = 0
        Else
            I_Filt = 1
        End If
        If I_Filt Then
            txt_Filter.Text = sFilter
        Else
            If Not sFilter = "" Then
                txt_Descr.Text = sFilter
            End If
        End If
        sDouble = I_Double
        Try
            ' Categories are loaded with empty filters and -1. SelectedIndex -1 leaves no category
            ' chosen, so the first search sends an empty category filter.
            Dim VehicleCategs() As Vehicle_Categ = Load_Data.LoadAllVehicle_CategFromDb("", "", "", -1).ToArray
            cmb_Categ.ValueMember = "Vehicle_Categ_ID"
            cmb_Categ.DisplayMember = "Vehicle_Categ_Descr"
            cmb_Categ.DataSource = VehicleCategs
            cmb_Categ.SelectedIndex = -1

            Search()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
        ' This call runs whether or not category loading succeeded, so when loading succeeds the
        ' search runs twice.
        Search()
        Me.bttnNew.ToolTipText = "Νέα Εγγραφή"
        ' Image index 3 refers to the button's image list.
        Me.bttnNew.ImageIndex = 3
    End Sub

    ''' <summary>
    ''' Each filter control is read, with empty text kept as "". Description, category text and
    ''' vehicle number go to LoadAllVehicleFromDb with the other arguments empty and -1, and the
    ''' result becomes the grid's data source.
    ''' </summary>
    Public Sub Search()
        Dim Categ_Descr, Descr, Vehicle_Num As String

        If cmb_Categ.SelectedItem Is Nothing Then
            Categ_Descr = ""
        Else
            ' The category filter uses the selected item's Text, not its Vehicle_Categ_ID value.
            Categ_Descr = cmb_Categ.SelectedItem.Text
        End If

        If txt_Descr.Text = "" Then
            Descr = ""
        Else
            Descr = txt_Descr.Text
        End If

        If txt_Filter.Text = "" Then
            Vehicle_Num = ""
        Else
            Vehicle_Num = txt_Filter.Text
        End If
        Dim vehicles As VehicleCollection

        Try

            vehicles = Load_Data.LoadAllVehicleFromDb("", Descr, Categ_Descr, "", Vehicle_Num, "", "", "", -1)

            GridEX1.DataSource = vehicles

            ' The grid takes focus only when rows exist, so Enter and Escape then reach
            ' GridEX1_KeyDown.
            If GridEX1.RowCount > 0 Then
                GridEX1.Focus()

            End If

        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try


    End Sub

    ''' <summary>
    ''' Repeats the constructor's reset of a maximized window when the form loads.
    ''' </summary>
    Private Sub frm_LookUpVehicle_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
        Obj = ObjectName

    End Sub

    ''' <summary>
    ''' Escape closes without setting DialogResult, F1 opens help, and Enter accepts the current row
    ''' exactly as the OK button does.
    ''' </summary>
    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        Else
            If e.KeyCode = Keys.F1 Then
                ShowHelp("look_up_vehicles")
            Else
                If e.KeyCode = Keys.Enter Then
                    Call bt_OK_Click(Nothing, Nothing)
                End If
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lets the caller check how many rows the search returned.
    ''' </summary>
    Public Function GetCount() As Integer
        Return GridEX1.RowCount
    End Function

    Private Sub frm_LookUpVehicle_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If HasBeenActivated Then Exit Sub
        HasBeenActivated = True
        If GridEX1.RowCount > 0 Then GridEX1.Focus()

    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        Call bt_OK_Click(Nothing, Nothing)
    End Sub


    ''' <summary>
    ''' The editor opens non-modally, and the grid is not refreshed afterwards, so new vehicles
    ''' appear only after another search.
    ''' </summary>
    Private Sub EditNew()
        Dim frm As frm_EditVehicles = New frm_EditVehicles()
        frm.Show()
    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        Search()
    End Sub

    Private Sub bt_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OK.Click
        ' With no current row nothing happens and the dialog stays open.
        If GridEX1.GetRow Is Nothing Then Exit Sub
        If sDouble Then
            ' Cells are read by position, with cell 0 as the ID. For example, "ABC-123" in cell 1
            ' and "Truck" in cell 2 give RetText "ABC-123 - Truck".
            RetText = GridEX1.GetRow.Cells(1).Value & " - " & GridEX1.GetRow.Cells(2).Value
        Else
            RetText = GridEX1.GetRow.Cells(1).Value
        End If
        RetID = GridEX1.GetRow.Cells(0).Value
        RetObject = GridEX1.GetRow().DataRow
        RetSecondaryObject = Nothing
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub bttnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bttnNew.Click
        EditNew()
    End Sub

    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub bt_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Help.Click
        ShowHelp("look_up_vehicles")
    End Sub

    ''' <summary>
    ''' Enter in any of the three filter controls runs the same search as the Search button.
    ''' </summary>
    Private Sub txt_Filter_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Filter.KeyDown
        If e.KeyCode = Keys.Enter Then
            Search()
        End If
    End Sub

    Private Sub txt_Descr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Descr.KeyDown
        If e.KeyCode = Keys.Enter Then
            Search()
        End If

    End Sub
    Private Sub cmb_Categ_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles cmb_Categ.KeyDown
        If e.KeyCode = Keys.Enter Then
            Search()
        End If

    End Sub

End Class
