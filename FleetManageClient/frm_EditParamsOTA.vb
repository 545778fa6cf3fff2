' Edits the single stored Ota_Params record together with the shift ("Vardia") default values and
' the FPA default. On load the form reads the parameters through Load_Data, fills the text boxes
' and the TorlafenSelectOtaDD1 selector, and keeps the loaded object in OLD_o. It then fills
' cmb_Vardies and txt_Num_FPA from the default-values table. Saving builds a fresh Ota_Params from
' the controls, writes it through Provide_Data, traces the old record against the new one, and
' writes every combo item and the FPA value back as defaults. The add and delete buttons change
' shift rows directly with SQL on a new connection from Globals.
Imports System.Data.SqlClient
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects
Public Class frm_EditParamsOTA
    ''' <summary>
    ''' Holds the record shown at load so Globals.Trace can compare it with the saved one. It stays
    ''' a blank Ota_Params when nothing was stored.
    ''' </summary>
    Dim OLD_o As New Ota_Params

    Public Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Turns a maximized start back into a normal window centred on the parent. The Load
        ' handler repeats the same check.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
        ' Add any initialization after the InitializeComponent() call
    End Sub

    Private Sub frm_EditParamsOTA_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        ' Escape closes the form without saving, just as Button2 does.
        If e.KeyCode = Keys.Escape Then Me.Close()
    End Sub

    Private Sub Button2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button2.Click
        Me.Close()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Dim o As New Ota_Params
        ' Only the OTA selection is required. Leaving it empty stops the save before anything is
        ' written, while the other fields may be blank.
        If TorlafenSelectOtaDD1.OtaID Is Nothing Then
            MessageBox.Show("Πρέπει να δώσετε τιμή στo πεδίo 'ΟΤΑ'.")
            TorlafenSelectOtaDD1.Focus()
            Exit Sub
        End If
        o.Ota_DD_ID = TorlafenSelectOtaDD1.DDID
        o.Ota_ID = TorlafenSelectOtaDD1.OtaID
        o.Ota_IsDImos = chkB_IsDimos.Checked
        o.Ota_Name = txt_Onomastiki.Text
        o.Ota_Name_Gen = txt_Geniki.Text
        o.Ota_Nomarxia = txt_Nomarxia.Text
        o.Ota_Perifereia = txt_Perifereia.Text
        o.Ota_Text = txt_OTAPerigr.Text

        ' The update and the trace sit outside the Try, so an exception from either leaves this
        ' handler without the message below.
        Provide_Data.UpdateSqlOta_Params(o)
        Globals.Trace("UpDate", OLD_o, o)
        Try
            Dim i As Integer
            Dim Pano As Integer
            Pano = cmb_Vardies.Items.Count - 1
            For i = 0 To Pano
                ' Each item is written with its Value first and its Text second. These are the
                ' DefValue and DefValueName that the Load handler put into the combo.
                Globals.SetDefaultValue(Globals.App_ID, cmb_Vardies.Items(i).Value, cmb_Vardies.Items(i).Text)
            Next
            Globals.SetDefaultValue(Globals.App_ID, "FPA", txt_Num_FPA.Num_Text)
            ' Updating Globals.FPA after storing it means later reads in the application see the
            ' new rate without a reload.
            Globals.FPA = txt_Num_FPA.Num_Text
            MessageBox.Show("Τα στοιχεία αποθηκεύτηκαν.", "Αποθήκευση...")
            ' The form closes only after every default is stored. On an exception the message is
            ' shown and the form stays open.
            Me.Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try

    End Sub

    Private Sub frm_EditParamsOTA_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Dim o As New Ota_Params
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If

        ' Nothing means no parameters are stored yet. The form then shows defaults and still
        ' loads shifts and VAT below.
        o = Load_Data.LoadAll_OTA_Params()
        If o Is Nothing Then
            chkB_IsDimos.Checked = True
            txt_OTAPerigr.Text = "ΔΗΜΟΣ"
        Else
        txt_Onomastiki.Text = o.Ota_Name
        txt_Geniki.Text = o.Ota_Name_Gen
        txt_Nomarxia.Text = o.Ota_Nomarxia
        txt_Perifereia.Text = o.Ota_Perifereia
        txt_OTAPerigr.Text = o.Ota_Text
        TorlafenSelectOtaDD1.OtaName = o.OtaDescr
        TorlafenSelectOtaDD1.OtaID = o.Ota_ID
        TorlafenSelectOtaDD1.DDName = o.OtaDDDescr
        TorlafenSelectOtaDD1.DDID = o.Ota_DD_ID
        chkB_IsDimos.Checked = o.Ota_IsDImos
        ' OLD_o is replaced only when a record exists.
        OLD_o = o
        End If

        Try
            cmb_Vardies.Items.Clear()
            Dim Record As DefaultValueCollection

            ' Each matching row becomes a combo item, with DefValue as the value and DefValueName
            ' as the text. The first item is then selected.
            Record = Load_Data.LoadAllDefaultValueFromDb("", CStr(Globals.App_ID), "Vardia%", "", -1)
            If Record.Count > 0 Then
                Dim i As Integer
                For i = 0 To Record.Count - 1
                    cmb_Vardies.Items.Add(Record(i).DefValue, Record(i).DefValueName)
                Next
                cmb_Vardies.SelectedIndex = 0
            End If
            Record = Load_Data.LoadAllDefaultValueFromDb("", CStr(Globals.App_ID), "FPA", "", -1)
            If Record.Count > 0 Then
                ' Only the first FPA row is used, even if several match.
                txt_Num_FPA.Num_Text = Record(0).DefValue
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
            ' If loading fails, saving is disabled, so a partly filled combo is never written
            ' back.
            Button1.Enabled = False
        End Try
    End Sub


    Private Sub ubt_Add_Vardia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Add_Vardia.Click
        Dim cn As SqlConnection = Globals.GetNewConnection()
        Dim cm As New SqlCommand
        ' With no shifts listed, no query is run and the first shift is named Vardia_1. The
        ' connection is disposed unused.
        If cmb_Vardies.Items.Count = 0 Then
            cmb_Vardies.Items.Add(Me.cmb_Vardies.SelectedValue, "Vardia_1")
            Globals.SetDefaultValue(Globals.App_ID, cmb_Vardies.Items(0).Value, cmb_Vardies.Items(0).Text)
            cm.Dispose()
            cn.Close()
            cn.Dispose()
        Else

            Try
                cm = New SqlCommand
                cm.Connection = cn
                ' Takes what follows the first underscore of each shift name, compared as a number,
                ' and returns the largest. With Vardia_1 and Vardia_2 stored, this returns 2, and
                ' the next shift is Vardia_3.
                cm.CommandText = "select max(cast(substring(defvaluename, charindex('_', defvaluename) + 1, len(defvaluename)) as int)) from Torlafen_DefaultValues where defvaluename like 'Vardia%'"
                ' A suffix that is not a number makes the query or this conversion throw, and the
                ' Catch below reports it.
                Dim Num As Integer = CType(cm.ExecuteScalar(), Integer)
                ' The new item reuses the currently selected value. The maximum is taken over
                ' every row whose name matches, regardless of App_ID.
                cmb_Vardies.Items.Add(cmb_Vardies.SelectedValue, "Vardia_" & CStr(Num + 1))
                Globals.SetDefaultValue(Globals.App_ID, "Vardia_" & CStr(Num + 1), cmb_Vardies.SelectedValue)

            Catch ex As Exception
                MessageBox.Show("Αδύνατη προσθήκη εγγραφής" & vbCrLf & _
                "[" & ex.Message & "]", "Προσθήκη...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                cm.Dispose()
                cn.Close()
                cn.Dispose()
            End Try
        End If
        ' Selection returns to the first item after every add attempt, including a failed one.
        cmb_Vardies.SelectedIndex = 0
    End Sub

    Private Sub ubt_Del_Vardia_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Del_Vardia.Click
        Dim cn As SqlConnection = Globals.GetNewConnection()
        Dim cm As SqlCommand = Nothing
        If cmb_Vardies.Items.Count = 0 Then
            cmb_Vardies.Text = ""
            cn.Close()
            cn.Dispose()
        Else
            Try
                cm = New SqlCommand
                cm.Connection = cn
                cm.CommandText = "Delete FROM Torlafen_DefaultValues WHERE DefValueName = @DefValueName"
                ' Concatenating with "" turns a Nothing value into an empty string for the
                ' parameter. The delete matches by name across every App_ID.
                cm.Parameters.AddWithValue("@DefValueName", "" & cmb_Vardies.SelectedItem.Value)
                cm.ExecuteNonQuery()
                ' The item leaves the combo only after the delete succeeds, so a database failure
                ' keeps the list unchanged.
                cmb_Vardies.Items.Remove(cmb_Vardies.SelectedItem)
                If cmb_Vardies.Items.Count = 0 Then
                    cmb_Vardies.Text = ""
                    cmb_Vardies.SelectedIndex = -1
                Else
                    cmb_Vardies.SelectedIndex = 0
                End If
            Catch ex As Exception
                MessageBox.Show("Αδύνατη διαγραφή εγγραφής" & vbCrLf & _
            "[" & ex.Message & "]", "Διαγραφή...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Finally
                If cm IsNot Nothing Then cm.Dispose()
                cn.Close()
                cn.Dispose()
            End Try
        End If
    End Sub

End Class
