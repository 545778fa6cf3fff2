' Restores a SQL Server database from a .bak file and provides the form's connection screen for
' picking a server, login mode and database. Restore_DB reads the database name from ConString and
' asks the server for its machine name. It then connects to master, ends every session on the
' target database and runs RESTORE WITH REPLACE, first copying the backup to wherever the server
' can read it. Progress text, cursor, buttons and the progress picture go through small setter
' methods that read shared form fields (Str_State, oCursor, Button_Enabled, pVisible), and
' Work_State ("B" or "R") picks which label or picture box they touch. The remaining handlers fill
' the server and database lists through SMO and toggle the credential boxes.
Imports Microsoft.SqlServer.Management.Common
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports System.IO
Imports Fleet_Manage.DAL

Partial Public Class frm_ManageDB
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' When checked, the connect button uses a Windows login (LoginSecure) instead of the typed
    ''' user name and password.
    ''' </summary>
    Private WithEvents rdbWindowsAuthentication As System.Windows.Forms.RadioButton
    ''' <summary>
    ''' Shows the connect result, green on success and red on failure, and is cleared before each
    ''' attempt.
    ''' </summary>
    Private WithEvents Lbl_Conn_Info As System.Windows.Forms.Label
#End Region


    '****************************
    '* Database Functions
    '****************************
    Private Sub Restore_DB()

        ' Becomes True only when a remote share whose name contains "Share" is found; the remote
        ' restore path runs only when it is True.
        Dim mBool_Local_DB As Boolean

        Dim Data_DIR, Database_Name, sConString, Server_Name As String
        Dim cn_DB As New SqlConnection
        Dim cmd_DB As New SqlCommand
        Dim SQLtextSysProc, SQLtextDB As String
        Dim comps() As String
        Dim ds As DataSet

        ' Used only when the SQL Server runs on another machine, to list that machine's shares
        ' through WMI.
        Dim wmi_RemoteReg As New Management.ManagementObjectSearcher
        Dim wmi_LogRes As New Management.ManagementObject

        Data_DIR = ""
        sConString = ""
        Server_Name = ""
        Database_Name = ""
        SQLtextSysProc = ""
        SQLtextDB = ""
        comps = Nothing
        ds = New DataSet

        '*****************************************************
        '*Take DB name from Connection String
        '*****************************************************
        comps = Split(ConString, ";")
        ' Process each piece.
        If comps.Length > 0 Then
            ' Every piece containing "Database" is parsed and the last one wins, e.g. " Database =
            ' Fleet " is trimmed, "=" is found at position 10, and Mid from 11 gives " Fleet",
            ' which trims to "Fleet".
            For i = 0 To comps.Length - 1
                'Database...
                If InStr(comps(i), "Database") > 0 Then Database_Name = Mid(comps(i).Trim, InStr(comps(i).Trim, "=") + 1).Trim

            Next
        End If
        '####################################################
        '#Check if it's local
        '####################################################

        ds = New DataSet
        ' ServerProperty('MachineName') gives the server's Windows machine name, which is compared
        ' with this PC's name below to tell a local server from a remote one.
        ds = GetDataSet("select ServerProperty('MachineName') as mn")

        If ds.Tables.Count > 0 Then
            If ds.Tables(0).Rows.Count > 0 Then
                ' If no row comes back, Server_Name stays "" and the server is treated as remote.
                Server_Name = ds.Tables(0).Rows(0).Item("mn")
            End If
        End If

        ' RESTORE cannot run while this session is using the target database, so the connection
        ' goes to master. Only the database part of the string is swapped, e.g.
        ' "Server=S;Database=Fleet" becomes "Server=S;Database=master".
        Dim csb As New SqlConnectionStringBuilder(ConString)
        csb.InitialCatalog = "master"
        sConString = csb.ConnectionString

        Try
            cn_DB = New SqlConnection(sConString)
            cn_DB.Open()
            ' 1800 seconds (30 minutes), shared by the session-kill batch and the RESTORE, since
            ' large backups can run long.
            cmd_DB.CommandTimeout = 1800
            cmd_DB.Connection = cn_DB
            ' @DbName is added once and reused by both batches on this command; @BakFile is added
            ' in exactly one branch below.
            cmd_DB.Parameters.AddWithValue("@DbName", Database_Name)

            Str_State = "Βήμα 2 από 3: Κλείσιμο συνδέσεων σε Βάση Δεδομένων..."
            Set_State()
            ' DoEvents lets the label repaint before the long blocking SQL calls.
            Application.DoEvents()

            ' Walks the session ids on the target database in ascending order, killing each in
            ' turn. KILL needs a literal id, so the command is built as a string and run through
            ' execute. The loop stops when no larger id remains.
            SQLtextSysProc = "Declare @spid as int" & vbCrLf _
                            & "select @spid = min(spid) from sysprocesses" & vbCrLf _
                            & "where dbid = db_id(@DbName)" & vbCrLf _
                            & "while @spid is not Null" & vbCrLf _
                                & "Begin" & vbCrLf _
                                & "execute('KILL ' + CAST(@spid AS varchar(10)))" & vbCrLf _
                                & "select @spid = min(spid) from sysprocesses" & vbCrLf _
                                & "where dbid = db_id(@DbName) AND spid > @spid" & vbCrLf _
                                & "End"

            cmd_DB.CommandText = SQLtextSysProc
            cmd_DB.ExecuteNonQuery()


            Str_State = "Βήμα 3 από 3: Επαναφορά Βάσης από Αντίγραφο Ασφαλείας..."
            Set_State()
            Application.DoEvents()


            ' A differing machine name means the backup must be reachable from the server's own
            ' disk, so a share on that machine is used.
            If SystemInformation.ComputerName <> Server_Name Then

                wmi_RemoteReg = New Management.ManagementObjectSearcher("\\" & Server_Name & "\root\CIMV2", "SELECT * FROM Win32_Share")

                For Each wmi_LogRes In wmi_RemoteReg.Get()
                    ' Takes the first share whose upper-cased name contains "SHARE", so
                    ' "FleetShare" or "SHARE2" also qualify.
                    If InStr((UCase(wmi_LogRes("Name"))), UCase("Share")) <> 0 Then
                        ' The trailing backslash is trimmed, e.g. "D:\Data\Share\" becomes
                        ' "D:\Data\Share", so that Path.GetFileName returns "Share" and the later
                        ' "\" & file name adds a single separator.
                        Data_DIR = IIf(wmi_LogRes("Path").ToString.EndsWith("\"), _
                                       Mid(wmi_LogRes("Path").ToString, 1, wmi_LogRes("Path").ToString.Length - 1), _
                                       wmi_LogRes("Path").ToString)
                        mBool_Local_DB = True
                        Exit For
                    End If
                Next

                If Not mBool_Local_DB Then
                    Throw New Exception("Δεν υπάρχει κοινόχρηστος φάκελος 'Share' στον" & vbCrLf _
                                     & "υπολογιστή του SQL Server, υπολογιστής " & Server_Name)
                Else

                    ' A Bak_Path already under \\SERVER (compared in upper case) is handed to
                    ' RESTORE unchanged in the Else branch.
                    If UCase(Bak_Path).StartsWith("\\" & UCase(Server_Name)) = False Then
                        ' The file is written through \\server\<last folder of the share path>,
                        ' e.g. "\\SRV\Share\x.bak", and RESTORE then reads it as
                        ' "D:\Data\Share\x.bak". A file that already has that name is only kept
                        ' when its last write time matches the chosen backup.
                        If File.Exists("\\" & Server_Name & "\" & Path.GetFileName(Data_DIR) & "\" & Path.GetFileName(Bak_Path)) = False _
                            OrElse File.GetLastWriteTimeUtc("\\" & Server_Name & "\" & Path.GetFileName(Data_DIR) & "\" & Path.GetFileName(Bak_Path)) <> File.GetLastWriteTimeUtc(Bak_Path) Then
                            Try
                                File.Copy(Bak_Path, "\\" & Server_Name & "\" & Path.GetFileName(Data_DIR) & "\" & Path.GetFileName(Bak_Path), True)

                            Catch ex As Exception
                                ' Any copy error is replaced by a message asking the user to copy
                                ' the .bak to the server machine by hand; the outer Catch shows
                                ' it.
                                Throw New Exception( _
                                    "Για να μπορέσετε να εκτελέσετε την επαναφορά αντιγράψτε" & vbCrLf _
                                    & "το αρχείο (*.bak) στον υπολογιστή που βρίσκεται ο SQL Server.")
                            End Try

                        End If

                        ' RESTORE runs on the server, so it gets the share's local path, e.g.
                        ' "D:\Data\Share\x.bak", not the UNC path used for the copy.
                        cmd_DB.Parameters.AddWithValue("@BakFile", Data_DIR & "\" & Path.GetFileName(Bak_Path))
                        SQLtextDB = "Restore Database @DbName " _
                                    & "From Disk = @BakFile" & _
                                " WITH REPLACE"

                        cmd_DB.CommandText = SQLtextDB
                        cmd_DB.ExecuteNonQuery()

                    Else
                        cmd_DB.Parameters.AddWithValue("@BakFile", Bak_Path)
                        SQLtextDB = "Restore Database @DbName " _
                                    & "From Disk = @BakFile" & _
                                " WITH REPLACE"
                        cmd_DB.CommandText = SQLtextDB
                        cmd_DB.ExecuteNonQuery()

                    End If

                End If

            Else
                ' With a local server, a UNC backup is first copied to this machine's Program
                ' Files folder so RESTORE reads a local file.
                If Bak_Path.StartsWith("\\") Then

                    Dim sLocal_Bak As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\" & Path.GetFileName(Bak_Path)
                    ' A file that already has this name is left alone and the copy gets a unique name.
                    If File.Exists(sLocal_Bak) Then sLocal_Bak = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles) & "\" & Guid.NewGuid().ToString("N") & "_" & Path.GetFileName(Bak_Path)

                    ' Copy without overwrite, since the name chosen above is normally new.
                    If File.Exists(sLocal_Bak) = False Then
                        Try
                            File.Copy(Bak_Path, sLocal_Bak)

                        Catch ex As Exception
                            Throw New Exception( _
                                    "Για να μπορέσετε να εκτελέσετε την επαναφορά αντιγράψτε" & vbCrLf _
                                    & "το αρχείο (*.bak) στον υπολογιστή σας.")
                        End Try

                    End If

                    cmd_DB.Parameters.AddWithValue("@BakFile", sLocal_Bak)
                    SQLtextDB = "Restore Database @DbName " _
                                    & "From Disk = @BakFile" & _
                                " WITH REPLACE"
                    cmd_DB.CommandText = SQLtextDB
                    cmd_DB.ExecuteNonQuery()

                    Try
                        ' The temporary copy is removed only after a successful restore; if
                        ' RESTORE throws, this line is skipped and the copy stays. A failed delete
                        ' is ignored.
                        File.Delete(sLocal_Bak)
                    Catch ex As Exception
                    End Try


                Else

                    ' A local path is handed to RESTORE unchanged.
                    cmd_DB.Parameters.AddWithValue("@BakFile", Bak_Path)
                    SQLtextDB = "Restore Database @DbName " _
                                & "From Disk = @BakFile" & _
                            " WITH REPLACE"
                    cmd_DB.CommandText = SQLtextDB
                    cmd_DB.ExecuteNonQuery()

                End If

            End If

            Application.DoEvents()

            Str_State = "Η Επαναφορά ολοκληρώθηκε επιτυχώς."
            ' Invoke runs the setter on the form's UI thread.
            Me.Invoke(New MethodInvoker(AddressOf Set_State))

            oCursor = Cursors.Default
            Me.Invoke(New MethodInvoker(AddressOf Set_CursorVal))

            '@@@@@@@@@@@@@@ Execute SQL query for testing Connection @@@@@@@@@@@@@
            Try
                ' The result is discarded and any error is swallowed, so a failing probe cannot
                ' turn a finished restore into a failure message.
                GetDataSet("select getdate()")
            Catch ex As Exception
            End Try
            '@@@@@@@@@@@@@@ Execute SQL query for testing Connection @@@@@@@@@@@@@

        Catch excThr As Exception

            ' Any failure above, including the share and copy messages, ends here; the cursor and
            ' label are reset before the message box.
            oCursor = Cursors.Default
            Me.Invoke(New MethodInvoker(AddressOf Set_CursorVal))

            Str_State = "Η Επαναφορά απέτυχε."
            Me.Invoke(New MethodInvoker(AddressOf Set_State))

            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την επαναφορά" & vbCrLf _
                            & "της βάσης. Αδύνατη ολοκλήρωση διαδικασίας." & vbCrLf _
                            & "[" & excThr.Message & "]", "Επαναφορά...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on success and failure, so the master connection is always closed.
            cmd_DB.Dispose()
            cn_DB.Close()
            cn_DB.Dispose()
        End Try

        ' Buttons are re-enabled and the progress picture hidden on both outcomes.
        Button_Enabled = True
        Me.Invoke(New MethodInvoker(AddressOf Set_Buttons_Enable))

        pVisible = False
        Me.Invoke(New MethodInvoker(AddressOf Set_PictureBox2_3_Visible))

        ' Cleared last because Set_State and Set_PictureBox2_3_Visible switch on Work_State;
        ' clearing it earlier would make those calls do nothing.
        Work_State = ""

    End Sub

    '***************************************
    '* Setting Label's State
    '***************************************
    Private Sub Set_State()
        ' Any Work_State other than "B" or "R", including "", leaves both labels unchanged.
        Select Case Work_State
            Case "B"
                lbl_Exec_BackUp.Text = Str_State
            Case "R"
                lbl_Exec_Restore.Text = Str_State
        End Select
    End Sub

    '***************************************
    '* Setting Cursor Value
    '***************************************
    Private Sub Set_CursorVal()
        ' Applies the cursor stored in oCursor, so callers set oCursor first and then invoke this
        ' method.
        Me.Cursor = oCursor
    End Sub

    '***************************************
    '* Setting PictureBox's Visible value
    '***************************************
    Private Sub Set_PictureBox2_3_Visible()
        ' Shows or hides only the picture box of the running operation, using pVisible set by the
        ' caller.
        Select Case Work_State
            Case "B"
                PictureBox_Exec_BackUp.Visible = pVisible
            Case "R"
                PictureBox_Exec_Restore.Visible = pVisible
        End Select
    End Sub

    '****************************************
    '* Enabling - Disabling Buttons
    '****************************************
    Private Sub Set_Buttons_Enable()
        ' All five buttons follow Button_Enabled together, so none can start a second operation or
        ' close the form while one runs.
        ubt_Exec_BackUp.Enabled = Button_Enabled
        ubt_Exec_Restore.Enabled = Button_Enabled
        ubt_Exec_Close.Enabled = Button_Enabled
        ubt_Bak_Path.Enabled = Button_Enabled
        ubt_Exec_SaveTo.Enabled = Button_Enabled
    End Sub

    Private Sub ubt_Exec_SaveTo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Exec_SaveTo.Click

        Dim mShowDialog As New FolderBrowserDialog

        With mShowDialog
            .ShowNewFolderButton = True
            ' The dialog opens at the current path when one is typed; only OK replaces the text,
            ' so Cancel keeps the old value.
            If txt_SaveTo_Path.Text <> "" Then
                .SelectedPath = txt_SaveTo_Path.Text
            End If

            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                txt_SaveTo_Path.Text = .SelectedPath
            End If

        End With
    End Sub

    Private Sub frm_ManageDB_HelpRequested(ByVal sender As System.Object, ByVal hlpevent As System.Windows.Forms.HelpEventArgs) Handles Me.HelpRequested

        ' Marking the event handled keeps it from passing on to parent controls; "manage" is then
        ' passed to API.ShowHelp.
        hlpevent.Handled = True
        API.ShowHelp("manage")

    End Sub

    Private Sub TabControl1_Selected(ByVal sender As Object, ByVal e As System.Windows.Forms.TabControlEventArgs) Handles TabControl1.Selected

        ' SelectedTab can be Nothing, e.g. when no tab remains, and the last name is then kept.
        If TabControl1.SelectedTab IsNot Nothing Then
            TabPage_Name = TabControl1.SelectedTab.Name
        End If

    End Sub

    Private Sub ubt_Refresh_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Refresh.Click

        Dim DtSQLServers As DataTable
        Dim i As Integer

        Try

            Me.Cursor = Cursors.WaitCursor
            Application.DoEvents()

            ' False asks SMO for servers across the network, not only local instances; the
            ' DataTable's "Name" column fills the list.
            DtSQLServers = Microsoft.SqlServer.Management.Smo.SmoApplication.EnumAvailableSqlServers(False)

            txt_SQLServer.Items.Clear()
            For i = 0 To DtSQLServers.Rows.Count - 1
                ' Items are added to the list after clearing it first.
                txt_SQLServer.Items.Add(DtSQLServers.Rows(i)("Name"))
            Next

            Me.Cursor = Cursors.Default
            ' Focus and selection return to the server box so the user can pick from the refreshed
            ' list.
            txt_SQLServer.Focus()
            txt_SQLServer.Select()
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            ' The inner message is appended when present because enumeration errors often carry
            ' the real cause there.
            If ex.InnerException IsNot Nothing Then
                MessageBox.Show(ex.Message & vbCrLf & ex.InnerException.Message)
            Else
                MessageBox.Show(ex.Message & vbCrLf)
            End If
        End Try

    End Sub

    Private Sub ubt_ServerConnect_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_ServerConnect.Click

        Dim i As Integer

        ' An empty or whitespace-only server name stops here before any SMO object is built.
        If txt_SQLServer.Text.Trim = "" Then
            MessageBox.Show("Παρακαλώ επιλέξτε ή πληκτρολογήστε έναν SQL Server στη λίστα.", _
                            "Σύνδεση με SQL Server...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txt_SQLServer.Focus()
        Else

            Lbl_Conn_Info.Text = ""
            Application.DoEvents()

            Me.Cursor = Cursors.WaitCursor


            '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
            '## Windows Authentication Method
            '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@

            If rdbWindowsAuthentication.Checked Then

                ' A new Server object replaces any earlier one in pServer, so each click connects
                ' afresh with the chosen login mode.
                pServer = New Microsoft.SqlServer.Management.Smo.Server(txt_SQLServer.Text)

                If pServer.ConnectionContext.IsOpen = True Then
                    pServer.ConnectionContext.Disconnect()
                End If

                pServer.ConnectionContext.LoginSecure = True


                '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
                '## SQL Server Authentication Method 
                '@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@@
            Else

                pServer = New Microsoft.SqlServer.Management.Smo.Server(txt_SQLServer.Text)
                If pServer.ConnectionContext.IsOpen = True Then
                    pServer.ConnectionContext.Disconnect()
                End If

                pServer.ConnectionContext.LoginSecure = False
                ' The typed user name and password are used only in this branch.
                pServer.ConnectionContext.Login = txt_UserName.Text
                pServer.ConnectionContext.Password = txt_Passwd.Text

            End If


            Try
                ' The database list is emptied before connecting, so a failed connection leaves it
                ' empty.
                txt_Database.Items.Clear()
                txt_Database.Text = ""

                If Not pServer Is Nothing Then
                    ' SMO connects on first use, so a bad server name or login surfaces as an
                    ' exception here, inside the Try.
                    For i = 0 To pServer.Databases.Count - 1
                        txt_Database.Items.Add(pServer.Databases(i).Name)
                    Next
                End If

                Lbl_Conn_Info.ForeColor = Color.Green
                Lbl_Conn_Info.Text = "Επιτυχής Σύνδεση"
                ' The database box is enabled only after a successful listing.
                txt_Database.Enabled = True

                Me.Cursor = Cursors.Default

            Catch excThr As Exception

                Me.Cursor = Cursors.Default

                Lbl_Conn_Info.ForeColor = Color.Red
                Lbl_Conn_Info.Text = "Αδύνατη Σύνδεση..."

                MessageBox.Show("Πρόβλημα Σύνδεσης με SQL Server." & vbCrLf & vbCrLf _
                                    & "[" & excThr.Message & "]", "Σύνδεση...", _
                                 MessageBoxButtons.OK, MessageBoxIcon.Error)

                ' Returns early after the error message; txt_Database keeps its previous enabled
                ' state.
                Exit Sub
            End Try

        End If
    End Sub

    Private Sub rdbServerAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbServerAuthentication.CheckedChanged

        ' CheckedChanged also fires on the button being unchecked, so each handler acts only for
        ' the newly checked button.
        If rdbServerAuthentication.Checked Then
            txt_UserName.Enabled = True
            txt_Passwd.Enabled = True
        End If

    End Sub

    Private Sub rdbWindowsAuthentication_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rdbWindowsAuthentication.CheckedChanged

        ' A Windows login needs no credentials, so both boxes are disabled; their text is left
        ' unchanged.
        If rdbWindowsAuthentication.Checked Then
            txt_UserName.Enabled = False
            txt_Passwd.Enabled = False
        End If

    End Sub

End Class
