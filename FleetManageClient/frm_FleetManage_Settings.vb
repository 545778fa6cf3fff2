' Edits one stored row of parameters: a place, a days-before-expiration value and a default gas
' station. On load the row is read through the data layer and copied into the fields. Saving
' updates the row, or inserts it when no row exists, then closes the form. Button2 and Escape
' close the form without saving.
Imports System.Windows.Forms
Imports System.Data.SqlClient
Imports Fleet_Manage.Objects

Public Class frm_FleetManage_Settings

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' ExecuteNonQuery needs an open connection, and this method never opens one, so
        ' GetNewConnection must return it already open.
        Dim cn As SqlClient.SqlConnection = Fleet_Manage.DAL.Globals.GetNewConnection()
        Dim MyCommand As New SqlClient.SqlCommand
        Dim W_Ota_Params As New Ota_Params
        Dim MySQL As String = ""

        W_Ota_Params.Place = txt_Place.Text
        W_Ota_Params.Days_B_Expiration = txt_Days_B_Expiration.Num_Text

        W_Ota_Params.Def_GazSt_ID = cmd_GazStation.BoundID

        Try
            MyCommand = New SqlClient.SqlCommand
            MyCommand.Connection = cn

            ' There is no WHERE clause, so every row of Torlafen_OTA_Params is overwritten; this
            ' relies on the table holding a single parameters row.
            MySQL = "update Torlafen_OTA_Params " & _
                    "set " & _
                    "Place = @Place" & _
                    ", Days_B_Expiration = @Days_B_Expiration" & _
                    ", Def_GazSt_ID = @Def_GazSt_ID"

            MyCommand.CommandText = MySQL
            MyCommand.Parameters.AddWithValue("@Place", W_Ota_Params.Place)
            ' A missing day count is sent as an empty string rather than NULL.
            MyCommand.Parameters.AddWithValue("@Days_B_Expiration", IIf(W_Ota_Params.Days_B_Expiration Is Nothing, "", W_Ota_Params.Days_B_Expiration))
            ' AddWithValue cannot pass Nothing as a value, so an unchosen station is sent as
            ' DBNull and stored as NULL.
            MyCommand.Parameters.AddWithValue("@Def_GazSt_ID", IIf(W_Ota_Params.Def_GazSt_ID Is Nothing, DBNull.Value, W_Ota_Params.Def_GazSt_ID))
            ' Zero affected rows means the table is empty, so the same command and its parameters
            ' are reused for the insert.
            If MyCommand.ExecuteNonQuery() = 0 Then
                MyCommand.CommandText = "insert into Torlafen_OTA_Params (Place, Days_B_Expiration, Def_GazSt_ID) " & _
                                        "values (@Place, @Days_B_Expiration, @Def_GazSt_ID)"
                MyCommand.ExecuteNonQuery()
            End If

            MessageBox.Show("Τα στοιχεία αποθηκεύτηκαν.", "Αποθήκευση...")
            Me.Close()

        Catch ex As Exception

            ' On failure the form stays open with the values still typed in, so the user can
            ' retry.
            MessageBox.Show( _
                "Παρουσιάστηκε πρόβλημα κατά την αποθήκευση." & vbNewLine & _
                "[" & ex.Message & "]", "Αποθήκευση...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' This runs on both success and failure, so the connection is released even when the
            ' save throws.
            MyCommand.Dispose()
            cn.Close()
            cn.Dispose()
        End Try
    End Sub


    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub frm_FleetManage_Settings_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim W_Ota_Params As New Ota_Params

        cmd_GazStation.Init("Gaz_Station", False, "", "", "")

        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If

        W_Ota_Params = Fleet_Manage.DAL.Load_Data.LoadAll_OTA_Params()
        ' With no parameters row the fields stay blank, and saving then inserts the row.
        If W_Ota_Params Is Nothing Then
            Exit Sub
        End If
        txt_Place.Text = W_Ota_Params.Place

        ' Days_B_Expiration goes through Num_Text both here and when saving.
        txt_Days_B_Expiration.Num_Text = W_Ota_Params.Days_B_Expiration
        cmd_GazStation.BoundText = W_Ota_Params.Def_GazSt_Descr
        cmd_GazStation.BoundID = W_Ota_Params.Def_GazSt_ID

    End Sub

    Private Sub frm_FleetManage_Settings_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        End If
    End Sub
End Class
