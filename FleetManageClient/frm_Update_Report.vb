Imports System.Data.OleDb
Imports Fleet_Manage.DAL

''' <summary>
''' Lists this application's upgrade scripts in Update.lfw (the data-upgrade chain, S_Data = -1)
''' in S_ID order, each marked applied (S_ID up to the database version) or pending, with the
''' start of its statement. Opened from frm_ManageDB's upgrade tab.
''' </summary>
Public Class frm_Update_Report

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Every path binds the three-column table to the grid: it is empty when Update.lfw is missing,
    ''' and it holds whatever rows were added before any read error.
    ''' </summary>
    Private Sub frm_Update_Report_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_Version.Text = "Έκδοση Βάσης :     " & Globals.Database_Ver
        Dim t As New DataTable
        t.Columns.Add("Αναβάθμιση", GetType(Integer))
        t.Columns.Add("Κατάσταση", GetType(String))
        t.Columns.Add("Εντολές", GetType(String))
        ' With no update file the form shows a note beside the version, binds the empty table and
        ' returns without opening a connection.
        If Not System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Update.lfw") Then
            lbl_Version.Text &= "     (δεν βρέθηκε το αρχείο ενημερώσεων Update.lfw)"
            grd_Scripts.DataSource = t
            Exit Sub
        End If

        Dim Con_ As New OleDbConnection()
        Try
            Con_.ConnectionString = Globals.Update_ConString
            Con_.Open()
            Dim ds As New DataSet()
            Dim da As New OleDbDataAdapter("select S_ID, S_App_ID, S_Statement from Scripts where S_Data = -1 order by S_ID asc", Con_)
            da.Fill(ds)
            da.Dispose()
            For Each r As DataRow In ds.Tables(0).Rows
                ' The query filters only on S_Data, so scripts for other applications, or with no
                ' application ID, are dropped here.
                If r("S_App_ID") Is DBNull.Value OrElse CInt(r("S_App_ID")) <> Globals.App_ID Then Continue For
                If r("S_Statement") Is DBNull.Value OrElse CStr(r("S_Statement")) = "" Then Continue For
                Dim sText As String = CStr(r("S_Statement")).Trim()
                ' The statement is trimmed before the length check, so a 250-character statement
                ' becomes its first 200 characters plus " ...".
                If sText.Length > 200 Then sText = sText.Substring(0, 200) & " ..."
                ' With Database_Ver 12, script 12 shows as applied and 13 as pending. CRLF is
                ' replaced before LF, so each line break becomes one space.
                t.Rows.Add(CInt(r("S_ID")), _
                           IIf(CInt(r("S_ID")) <= Globals.Database_Ver, "Εφαρμόστηκε", "Εκκρεμεί"), _
                           sText.Replace(vbCrLf, " ").Replace(vbLf, " "))
            Next
        Catch ex As Exception
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την ανάγνωση των ενημερώσεων : " & vbCrLf & vbCrLf & ex.Message)
        Finally
            ' Close runs even when Open failed.
            Con_.Close()
        End Try
        grd_Scripts.DataSource = t
        ' Column 2 holds the statement text, and the grid has that column only once the table is
        ' bound.
        grd_Scripts.Columns(2).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
    End Sub

    Private Sub bt_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Close.Click
        Me.Close()
    End Sub

End Class
