' A lookup dialog that filters Ota records by name and an optional Nomos, lists the matches in the
' grid and hands the chosen row back through public fields. The caller runs Init to seed the name
' filter and fill the Nomos list, and a search runs at once only when a name was given. OK, a
' double-click, or Enter while the grid has focus copies the current row into the Ret fields and
' closes with DialogResult OK. Escape or Cancel closes with Cancel. AcceptButton switches between
' Search and OK as focus enters and leaves the grid.
Imports Fleet_Manage.DAL
Public Class frm_LookUpOta

    ''' <summary>
    ''' These four fields are set together only by bt_OK_Click. They keep their defaults (0 and
    ''' Nothing) when the dialog is cancelled.
    ''' </summary>
    Public RetOtaID As Integer
    Public RetOtaDescr As String
    Public RetNomosID As Integer
    Public RetNomosDescr As String

    Public Sub New()
        InitializeComponent()
        ' The same check runs again in the Load handler, so a maximized design-time state always
        ' opens as a normal window centred on the parent.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        Search()
        GridEX1.Focus()
    End Sub

    Public Sub Init(ByVal sOtaID As String, ByVal sOtaDescr As String)

        ' The name is set and the Nomos list is filled before any search, so Search starts with no
        ' Nomos selected.
        txt_OtaName.Text = sOtaDescr
        FillNomos()
        If txt_OtaName.Text <> "" Then
            Search()
        End If
    End Sub


    Private Sub Search()

        Dim D_OTA() As Fleet_Manage.Objects.Ota
        Dim iNomos As String = ""
        ' SelectedIndex -1 means no Nomos is chosen, and the Nomos argument then stays an empty
        ' string.
        If cmb_Nomos.SelectedIndex <> -1 Then iNomos = cmb_Nomos.SelectedValue
        ' Only the name and Nomos arguments vary. The other filters are always empty strings and
        ' -1.
        D_OTA = Fleet_Manage.DAL.Load_Data.LoadAllOtaFromDb("", "", txt_OtaName.Text, iNomos, "", "", "", "", -1).ToArray

        GridEX1.DataSource = D_OTA
    End Sub

    Private Sub bt_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OK.Click
        ' GetRow is the grid's current row. With an empty grid nothing happens and the dialog
        ' stays open.
        If GridEX1.GetRow Is Nothing = False Then
            RetOtaDescr = GridEX1.GetRow.Cells("OtaDescr").Value
            RetOtaID = GridEX1.GetRow.Cells("OtaID").Value
            RetNomosDescr = GridEX1.GetRow.Cells("NomosDescr").Value
            RetNomosID = GridEX1.GetRow.Cells("NomosID").Value
            Me.DialogResult = System.Windows.Forms.DialogResult.OK

            Me.Close()
        End If
    End Sub

    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub GridEX1_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.Enter
        ' While the grid has focus, Enter confirms the current row instead of searching again.
        Me.AcceptButton = Me.bt_OK
    End Sub

    Private Sub GridEX1_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.Leave
        Me.AcceptButton = Me.bt_Search
    End Sub

    Private Sub frm_LookUpOta_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load


        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If

        txt_OtaName.Focus()
        Me.AcceptButton = bt_Search
        CancelButton = bt_Cancel

    End Sub
    Private Sub FillNomos()
        Dim D_Nomos() As Fleet_Manage.Objects.Nomos

        D_Nomos = Fleet_Manage.DAL.Load_Data.LoadAllNomosFromDb("", "", -1).ToArray
        cmb_Nomos.ValueMember = "NomosID"
        cmb_Nomos.DisplayMember = "NomosDescr"
        cmb_Nomos.DataSource = D_Nomos
        ' Binding a DataSource selects the first item, so the selection is cleared afterwards to
        ' leave the Nomos filter empty.
        cmb_Nomos.SelectedIndex = -1
        cmb_Nomos.Text = ""
    End Sub

    Private Sub frm_LookUpOta_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' Escape cancels exactly like the Cancel button. F1 opens the help topic "LookUpOta".
            bt_Cancel_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.F1 Then
            API.ShowHelp("LookUpOta")
        End If
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        If e.KeyCode = Keys.Escape Then
            ' The grid handles Escape itself too, so it cancels even when the grid has focus.
            bt_Cancel_Click(Nothing, Nothing)
        ElseIf e.KeyCode = Keys.F1 Then
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        bt_OK_Click(Nothing, Nothing)
    End Sub

    Private Sub cmb_Nomos_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles cmb_Nomos.KeyPress
        ' Every typed character is discarded, so a Nomos can only be chosen from the list.
        e.Handled = True
    End Sub
End Class
