' Event handlers for a database-management form. They rebuild selected groups of schema scripts,
' run a pending database upgrade after verifying a user, test and save SQL Server connection
' strings, and control when the form may close. Both rebuild and upgrade go through
' Update_Scripts, which takes a category, a query over the scripts table and a backup flag, and
' returns True or False. The connection buttons build their strings the same way: integrated
' security when user and password are both blank, SQL login otherwise. Closing is refused while
' the backup or restore thread is running. It ends the whole application while Database_Ver is
' still below Update_MaxVer.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects
Imports System.Drawing.Color
Imports System.Threading

Partial Public Class frm_ManageDB
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Each checked category runs on its own, so a False result or an exception in one never stops
    ''' the later ones. Only FK, Ind and Rep honour the backup checkbox; Cons, V and RV always pass
    ''' False. For example, if FK fails, Ind succeeds and Cons is unchecked, only chk_FK ends up
    ''' red.
    ''' </summary>
    Private Sub ubt_Reconstr_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ubt_Reconstr.Click
        lbl_Reconst_Info.Text = ""
        ProgressBar2.Value = 0

        ' Booleans start as False, so a category that was unchecked or threw keeps False; the
        ' colouring step below separates these cases by also testing the checkbox.
        Dim dAllesFine_FK As Boolean
        Dim dAllesFine_Ind As Boolean
        Dim dAllesFine_Cons As Boolean
        Dim dAllesFine_V As Boolean
        Dim dAllesFine_RV As Boolean
        Dim dAllesFine_Reps As Boolean

        If chk_FK.Checked Then
            Dim eError As Exception
            Try
                ' Only script rows for the current App_ID whose S_FKs column equals -1 and whose
                ' statement is non-empty and non-null are selected; App_ID is concatenated
                ' directly into the query text.
                If Update_Scripts("FK", "select * from scripts where S_FKs = -1 and " & _
                "S_App_ID = " & App_ID & " and S_Statement <> '' and S_Statement is not Null", IIf(chk_BackUp_ReCon.Checked = True, True, False)) = False Then
                    dAllesFine_FK = False
                Else
                    dAllesFine_FK = True
                End If
            Catch ex1 As Exception
                ' The exception is caught here only so that the remaining categories still run;
                ' the failure shows up later as a red checkbox.
                eError = ex1
                dAllesFine_FK = False
            End Try
        End If

        If chk_Ind.Checked Then
            Dim eError As Exception
            Try
                If Update_Scripts("Ind", "select * from scripts where S_Indexes = -1 and " & _
                "S_App_ID = " & App_ID & " and S_Statement <> '' and S_Statement is not Null", IIf(chk_BackUp_ReCon.Checked = True, True, False)) = False Then
                    dAllesFine_Ind = False
                Else
                    dAllesFine_Ind = True
                End If
            Catch ex2 As Exception
                eError = ex2
                dAllesFine_Ind = False
            End Try
        End If

        If chk_Cons.Checked Then
            Dim eError As Exception
            Try
                ' Unlike FK and Ind, this category passes a fixed False for backup, whatever
                ' chk_BackUp_ReCon says.
                If Update_Scripts("Cons", "select * from scripts where S_Cons = -1 and " & _
                "S_App_ID = " & App_ID & " and S_Statement <> '' and S_Statement is not Null", False) = False Then
                    dAllesFine_Cons = False
                Else
                    dAllesFine_Cons = True
                End If
            Catch ex3 As Exception
                eError = ex3
                dAllesFine_Cons = False
            End Try
        End If

        If Chk_V.Checked Then
            Dim eError As Exception
            Try
                If Update_Scripts("V", "select * from scripts where S_Views = -1 and " & _
                "S_App_ID = " & App_ID & " and S_Statement <> '' and S_Statement is not Null", False) = False Then
                    dAllesFine_V = False
                Else
                    dAllesFine_V = True
                End If
            Catch ex4 As Exception
                eError = ex4
                dAllesFine_V = False
            End Try
        End If

        If Chk_RV.Checked Then
            Dim eError As Exception
            Try
                If Update_Scripts("RV", "select * from scripts where S_RefreshViews = -1 and " & _
                "S_App_ID = " & App_ID & " and S_Statement <> '' and S_Statement is not Null", False) = False Then
                    dAllesFine_RV = False
                Else
                    dAllesFine_RV = True
                End If
            Catch ex5 As Exception
                eError = ex5
                dAllesFine_RV = False
            End Try
        End If

        If Chk_Rep.Checked Then
            Dim eError As Exception
            Try
                ' Reports, like FK and Ind, follow the backup checkbox.
                If Update_Scripts("Rep", "select * from scripts where S_Reports = -1 and " & _
                "S_App_ID = " & App_ID & " and S_Statement <> '' and S_Statement is not Null", _
                IIf(chk_BackUp_ReCon.Checked = True, True, False)) = False Then
                    dAllesFine_Reps = False
                Else
                    dAllesFine_Reps = True
                End If
            Catch ex6 As Exception
                eError = ex6
                dAllesFine_Reps = False
            End Try
        End If

        ' Red marks a category that was checked and failed; every other case is reset to black,
        ' which also clears colours left by an earlier run.
        If dAllesFine_FK = False And chk_FK.Checked = True Then
            chk_FK.ForeColor = Color.Red
        Else
            chk_FK.ForeColor = Color.Black
        End If
        If dAllesFine_Ind = False And chk_Ind.Checked = True Then
            chk_Ind.ForeColor = Color.Red
        Else
            chk_Ind.ForeColor = Color.Black
        End If
        If dAllesFine_Cons = False And chk_Cons.Checked = True Then
            chk_Cons.ForeColor = Color.Red
        Else
            chk_Cons.ForeColor = Color.Black
        End If
        If dAllesFine_V = False And Chk_V.Checked = True Then
            Chk_V.ForeColor = Color.Red
        Else
            Chk_V.ForeColor = Color.Black
        End If
        If dAllesFine_RV = False And Chk_RV.Checked = True Then
            Chk_RV.ForeColor = Color.Red
        Else
            Chk_RV.ForeColor = Color.Black
        End If
        If dAllesFine_Reps = False And Chk_Rep.Checked = True Then
            Chk_Rep.ForeColor = Color.Red
        Else
            Chk_Rep.ForeColor = Color.Black
        End If
    End Sub

#Region "Code As VB.NET"

    ''' <summary>
    ''' A user must be verified before the upgrade runs. The first lookup compares UserPass with
    ''' EncryptText of the typed password. If no row matches, or no table comes back, a second
    ''' lookup compares it with the typed text as is.
    ''' </summary>
    Private Sub ubt_Update_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ubt_Update.Click
        Dim dtGoOn As Boolean
        Dim ds As New DataSet
        Dim ustr_User As String = ""
        Dim ustr_Pwd As String = ""
        ustr_User = txt_User_Update.Text
        ustr_Pwd = EncryptText(txt_Passwd_Update.Text)

        ' Single quotes are doubled so the name and password stay inside the SQL string literals;
        ' the first matching row sets the shared User_ID.
        ds = GetDataSet("select * from Torlafen_User where UserName = '" & ustr_User.Replace("'", "''") & "' and UserPass = '" & ustr_Pwd.Replace("'", "''") & "'")
        If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                dtGoOn = True
                User_ID = ds.Tables(0).Rows(0)("UserID")
            Else
                ' Fallback lookup with the unencrypted password, used when the encrypted one
                ' matched no row.
                ds = New DataSet
                ds = GetDataSet("select * from Torlafen_User where UserName = '" & ustr_User.Replace("'", "''") & "' and UserPass = '" & txt_Passwd_Update.Text.Replace("'", "''") & "'")
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        dtGoOn = True
                        User_ID = ds.Tables(0).Rows(0)("UserID")
                    Else
                        dtGoOn = False
                    End If
                Else
                    dtGoOn = False
                End If

            End If
        Else
            ' The same fallback, for the case where the first query returned no table at all.
            ds = New DataSet
            ds = GetDataSet("select * from Torlafen_User where UserName = '" & ustr_User.Replace("'", "''") & "' and UserPass = '" & txt_Passwd_Update.Text.Replace("'", "''") & "'")
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    dtGoOn = True
                    User_ID = ds.Tables(0).Rows(0)("UserID")
                Else
                    dtGoOn = False
                End If
            Else
                dtGoOn = False
            End If

        End If

        If dtGoOn = False Then
            MessageBox.Show("Αδύνατη επιβεβαίωση χρήστη", "Εκτέλεση...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
        Else
            ' When the database is already at or above Update_MaxVer the handler returns silently,
            ' with no message and no script run.
            If Database_Ver = Update_MaxVer Then
                Exit Sub
            ElseIf Database_Ver > Update_MaxVer Then

                Exit Sub
            End If

            Me.Cursor = Cursors.WaitCursor
            ' Called with an empty category and empty query, unlike the rebuild handler, which
            ' always names a category and a selection.
            If Update_Scripts("", "", IIf(chk_BackUp_Update.Checked = True, True, False)) = True Then
                Me.Cursor = Cursors.Default
                Lbl_Info.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Regular)
                Lbl_Info.ForeColor = Color.Black
                Lbl_Info.Text = "Η αναβάθμιση ολοκληρώθηκε με επιτυχία"
                Label7.Text = ""
                ' Disabling the button after success stops the upgrade from being started again
                ' from this form instance.
                ubt_Update.Enabled = False
            Else
                Me.Cursor = Cursors.Default
                Lbl_Info.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Italic)
                Lbl_Info.ForeColor = Color.Red
                ' The failure message embeds the shared values Curr_S_ID and j, the latter shown
                ' plus one.
                Lbl_Info.Text = "Η αναβάθμιση απέτυχε. (Error #" & Curr_S_ID & " - " & (j + 1) & ")"
            End If
        End If
        Me.Cursor = Cursors.Default
    End Sub

#End Region

#Region " Check SQL Connection "

    ''' <summary>
    ''' Refuses only when both server and database are blank; if just one is filled, a string with
    ''' the other empty is still built and tested. Integrated security is chosen only when user and
    ''' password are both empty, so entering just one of them selects SQL login with the other
    ''' blank.
    ''' </summary>
    Private Sub ubt_Check_SQLConn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles ubt_Check_SQLConn.Click
        Dim cs As String = ""
        If txt_Database.Text = "" AndAlso txt_SQLServer.Text = "" Then
            lbl_Status_SQL.Text = "Αδύνατη δημιουργία σύνδεσης."
            Exit Sub
        End If
        cs = "Persist Security Info=False;"
        If txt_UserName.Text = "" AndAlso txt_Passwd.Text = "" Then
            cs += "Integrated Security=SSPI;" & "Server=" & txt_SQLServer.Text _
            & ";Database=" & txt_Database.Text
        Else
            cs += "Server=" & txt_SQLServer.Text & ";Database=" & txt_Database.Text & ";" _
            & "User ID=" & txt_UserName.Text & ";Password=" & txt_Passwd.Text
        End If
        Check_SQL_Conn(cs)
    End Sub

#End Region

#Region "On_KeyDown"
    ''' <summary>
    ''' F1 help is matched against the tab's displayed caption, so changing that caption text
    ''' disables this help call.
    ''' </summary>
    Private Sub TabControl1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TabControl1.KeyDown
        If e.KeyCode = Keys.F1 Then
            If TabControl1.SelectedTab.Text = "Επανακαθορισμός" Then
                ShowHelp("enter")
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' These buttons only close the form, which triggers the Closing checks below.
    ''' </summary>
    Private Sub UiButton2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton2.Click
        Close()
    End Sub

    Private Sub UiButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton1.Click
        Close()
    End Sub

    Private Sub UiButton3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UiButton3.Click
        Close()
    End Sub

    ''' <summary>
    ''' The report form is modal; Refresh repaints this form once it is dismissed.
    ''' </summary>
    Private Sub ubt_Update_Report_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Update_Report.Click
        Dim ffrm As New frm_Update_Report
        ffrm.ShowDialog()
        Refresh()
    End Sub

    ''' <summary>
    ''' The checks run in order: a running backup or restore thread blocks closing, the folder path
    ''' is saved, an unfinished upgrade forces a choice, and a Retry dialog result keeps the form
    ''' open.
    ''' </summary>
    Private Sub frm_ManageDB_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        If BackUp_DB_Thread IsNot Nothing Then
            ' Only a thread whose state compares equal to Running blocks closing here.
            If BackUp_DB_Thread.ThreadState = ThreadState.Running Then
                e.Cancel = True
                Exit Sub
            End If
        End If
        If Restore_DB_Thread IsNot Nothing Then
            If Restore_DB_Thread.ThreadState = ThreadState.Running Then
                e.Cancel = True
                Exit Sub
            End If
        End If

        Try
            ' Saving the folder is best effort; any error is swallowed so that closing continues.
            SetDefaultValue(App_ID, "Def_BackRestore_Folder", txt_SaveTo_Path.Text)
        Catch ex As Exception

        End Try


        ' With the database below the update maximum, Cancel keeps the form open and OK exits the
        ' whole application, not just this form.
        If Database_Ver < Update_MaxVer Then
            If MessageBox.Show("Η ενημέρωση της Βάσης Δεδομένων δεν ολοκληρώθηκε." & vbCrLf & "Η εφαρμογή θα τερματιστεί.", _
                               "Τερματισμός Εφαρμογής...", MessageBoxButtons.OKCancel, MessageBoxIcon.Warning) = Windows.Forms.DialogResult.Cancel Then
                e.Cancel = True
                Exit Sub
            End If
            System.Windows.Forms.Application.Exit()
        End If
        ' A form whose DialogResult is Retry refuses to close.
        If DialogResult = Windows.Forms.DialogResult.Retry Then
            e.Cancel = True
        End If
    End Sub

    Private Sub ubt_Dim_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Dim_Close.Click
        Close()
    End Sub

    ''' <summary>
    ''' Builds the string with the same rules as the SQL check. It stores it in the shared
    ''' Oik_ConString before testing, so the shared value changes even when the test then fails.
    ''' </summary>
    Private Sub ubt_Dim_CheckConn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Dim_CheckConn.Click
        Dim cs As String = ""
        If txt_Oik_Base.Text = "" AndAlso txt_Oik_Server.Text = "" Then
            lbl_Status_Oik.Text = "Αδύνατη σύνδεση με βάση Οικονομικής."
            Exit Sub
        End If
        cs = "Persist Security Info=False;"
        If txt_Oik_User.Text = "" AndAlso txt_Oik_Passwd.Text = "" Then
            cs += "Integrated Security=SSPI;" & "Server=" & txt_Oik_Server.Text _
            & ";Database=" & txt_Oik_Base.Text
        Else
            cs += "Server=" & txt_Oik_Server.Text & ";Database=" & txt_Oik_Base.Text & ";" _
            & "User ID=" & txt_Oik_User.Text & ";Password=" & txt_Oik_Passwd.Text
        End If

        Oik_ConString = cs
        Check_Oik_Conn(cs)
    End Sub

    ''' <summary>
    ''' Opens the connection, sets Oik_Connected, then looks in sysobjects for an object named
    ''' Pro_OikTimol. If found, Pro_Timol_Activated is set, the create button is disabled and two
    ''' parent-menu items are enabled; if not, the reverse. The menu items are reached by fixed
    ''' positions (child 20 of top item 1, child 13 of top item 0), so reordering the parent menu
    ''' changes what is toggled. Any exception, even after a successful open, reports failure and
    ''' sets Oik_Connected to False.
    ''' </summary>
    Private Function Check_Oik_Conn(ByVal cs As String) As Boolean
        Dim fcn_Oik As New SqlClient.SqlConnection(cs)
        Dim lcmd As SqlClient.SqlDataAdapter
        Dim ds As DataSet

        Try
            Me.Cursor = Cursors.WaitCursor
            fcn_Oik.Open()
            lbl_Status_Oik.Text = "Επιτυχής σύνδεση με βάση Οικονομικής."
            Oik_Connected = True

            ds = New DataSet
            lcmd = New SqlClient.SqlDataAdapter("select * from sysobjects where [name] = 'Pro_OikTimol'", fcn_Oik)
            lcmd.Fill(ds)
            If ds.Tables.Count > 0 Then
                If ds.Tables(0).Rows.Count > 0 Then
                    Pro_Timol_Activated = True
                    ubt_Create_Pro_Timol.Enabled = False
                    Me.MdiParent.Menu.MenuItems(1).MenuItems(20).Enabled = True
                    Me.MdiParent.Menu.MenuItems(0).MenuItems(13).Enabled = True
                Else
                    Pro_Timol_Activated = False
                    ubt_Create_Pro_Timol.Enabled = True
                    Me.MdiParent.Menu.MenuItems(1).MenuItems(20).Enabled = False
                    Me.MdiParent.Menu.MenuItems(0).MenuItems(13).Enabled = False
                End If
            Else
                Pro_Timol_Activated = False
                ubt_Create_Pro_Timol.Enabled = True
                Me.MdiParent.Menu.MenuItems(1).MenuItems(20).Enabled = False
                Me.MdiParent.Menu.MenuItems(0).MenuItems(13).Enabled = False
            End If
            Me.Cursor = Cursors.Default

            fcn_Oik.Close()
            fcn_Oik.Dispose()
            Return True
        Catch er As Exception
            ' In the failure path the connection is closed only if it is not already closed, then
            ' disposed.
            If fcn_Oik Is Nothing = False Then
                If Not fcn_Oik.State = ConnectionState.Closed Then
                    fcn_Oik.Close()
                End If
                fcn_Oik.Dispose()
            End If
            Me.Cursor = Cursors.Default
            lbl_Status_Oik.Text = "Αδύνατη σύνδεση με βάση Οικονομικής."
            Oik_Connected = False
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Blank server and database produce an empty string, which is still tested and saved. One
    ''' DefaultValue object is reused for both updates: first the connection string, then the
    ''' connection flag.
    ''' </summary>
    Private Sub ubt_DimConn_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_DimConn_Save.Click
        Dim DefVal As New DefaultValue
        Dim cs As String = ""
        If txt_Oik_Base.Text = "" AndAlso txt_Oik_Server.Text = "" Then
            cs = ""
        Else
            cs = "Persist Security Info=False;"
            If txt_Oik_User.Text = "" AndAlso txt_Oik_Passwd.Text = "" Then
                cs += "Integrated Security=SSPI;" & "Server=" & txt_Oik_Server.Text _
                & ";Database=" & txt_Oik_Base.Text
            Else
                cs += "Server=" & txt_Oik_Server.Text & ";Database=" & txt_Oik_Base.Text & ";" _
                & "User ID=" & txt_Oik_User.Text & ";Password=" & txt_Oik_Passwd.Text
            End If
        End If
        Oik_ConString = cs
        ' The return value is ignored; the outcome is read back through the shared Oik_Connected
        ' that the check sets. An empty string makes Open fail inside the check, so the flag is
        ' saved as 0.
        Check_Oik_Conn(cs)

        Try
            'Saving New Value to Database.
            DefVal.DefValue = cs
            DefVal.DefValueName = "Oik_ConString"
            Call UpdateSqlDefaultValue_ByValName(DefVal)

            ' The flag is stored as the text "1" or "0".
            DefVal.DefValue = IIf(Oik_Connected = True, "1", "0")
            DefVal.DefValueName = "Oik_Connected"
            Call UpdateSqlDefaultValue_ByValName(DefVal)

            ' The form closes only when both updates succeed; on an exception its message is shown
            ' and the form stays open.
            MessageBox.Show("Τα στοιχεία αποθηκεύτηκαν.", "Αποθήκευση...")
            Close()
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

End Class
