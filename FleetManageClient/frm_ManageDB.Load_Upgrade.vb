' Holds the database-management form's load logic, its script upgrade runner and its
' connection-settings save. On load it picks which tabs to show from the owner form and fills the
' backup paths from a stored default. If the startup folder holds Update.lfw, it reads the pending
' upgrade scripts from that file through OLE DB into the form-level data set ds. It also splits
' the current connection strings into the text boxes and tests the SQL Server link. Update_Scripts
' later replays either those ds rows or rows from a query the caller gives, one GO batch at a
' time. The save handler writes a new config file and restarts the application.
Imports System.IO
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Threading
Imports Microsoft.SqlServer.Management.Smo
Imports Microsoft.SqlServer.Management.Common
Imports System.Text
Imports System.Text.RegularExpressions
Imports System.Runtime.InteropServices

Partial Public Class frm_ManageDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' rdbServerAuthentication is checked on load whenever the current connection string has a User
    ''' ID part. The save handler reads txt_UserName and txt_Passwd to choose between integrated and
    ''' user/password security.
    ''' </summary>
    Private WithEvents rdbServerAuthentication As System.Windows.Forms.RadioButton
    Private WithEvents txt_Passwd As System.Windows.Forms.TextBox
    Private WithEvents txt_UserName As System.Windows.Forms.TextBox

    Private Sub ubt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Me.Close()
    End Sub
    ''' <summary>
    ''' Sets up the tabs, the default paths, the upgrade state and the connection fields. Most of it
    ''' sits in one Try, so the first exception shows a message and skips every step after it.
    ''' </summary>
    Private Sub frm_ManageDB_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim build_path As String
        Dim Create_da As OleDbDataAdapter = New OleDbDataAdapter()
        Dim Con_ As OleDbConnection = New OleDbConnection()
        Dim con As String
        Dim s() As String
        Dim f As Integer
        Dim Cn As SqlConnection
        Dim DefVal As DefaultValueCollection

        ' A form that opens maximized is put back to a normal window.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If

        TabControl1.TabPages.Clear()
        ' sender is this form, so this tests its Owner. The owner is matched by type name inside
        ' its ToString text. Opened from the login form, only the first tab shows. Any other
        ' owner, or no owner, gets all five tabs.
        If sender.owner IsNot Nothing Then
            If InStr(sender.owner.ToString, "frm_Login") > 0 Then
                TabControl1.TabPages.Add(TabPage1)
            ElseIf InStr(sender.owner.ToString, "frm_Main") > 0 Then
                ' From the main form, the second tab shows only if the connection returned by
                ' Globals.GetNewConnection is already open; otherwise the first tab shows.
                Cn = Globals.GetNewConnection()

                If Cn.State = ConnectionState.Open Then
                    TabControl1.TabPages.Add(TabPage2)
                Else
                    TabControl1.TabPages.Add(TabPage1)
                End If
                Cn.Close()
                Cn.Dispose()
            Else
                TabControl1.TabPages.Add(TabPage1)
                TabControl1.TabPages.Add(TabPage2)
                TabControl1.TabPages.Add(TabPage3)
                TabControl1.TabPages.Add(TabPage4)
                TabControl1.TabPages.Add(TabPage5)
            End If
        Else
            TabControl1.TabPages.Add(TabPage1)
            TabControl1.TabPages.Add(TabPage2)
            TabControl1.TabPages.Add(TabPage3)
            TabControl1.TabPages.Add(TabPage4)
            TabControl1.TabPages.Add(TabPage5)
        End If
        Try
            ' Both path boxes get the stored backup folder only when exactly one default value
            ' matches. Zero matches, several matches or an exception leave both boxes empty.
            DefVal = Load_Data.LoadAllDefaultValueFromDb("", Globals.App_ID, "Def_BackRestore_Folder", "", -1)
            If DefVal.Count = 1 Then
                txt_SaveTo_Path.Text = DefVal(0).DefValue
                txt_Bak_Path.Text = DefVal(0).DefValue
            Else
                txt_SaveTo_Path.Text = ""
                txt_Bak_Path.Text = ""
            End If
        Catch ex As Exception
            txt_SaveTo_Path.Text = ""
            txt_Bak_Path.Text = ""
        End Try

        Try
            ' Update.lfw in the startup folder is what turns on the upgrade and rebuild features.
            ' Without it, both buttons and both flags stay off.
            If System.IO.File.Exists(System.Windows.Forms.Application.StartupPath & "\Update.lfw") Then
                txt_User_Update.Text = Globals.UserName

                Con_.ConnectionString = Globals.Update_ConString

                Con_.Open()

                ' Picks this application's scripts newer than the current database version, in
                ' ascending S_ID order so they run in sequence. Example: with Database_Ver 120 and
                ' scripts 118 to 123 stored, rows 121, 122 and 123 come back.
                build_path = "select * from Scripts where S_ID > " & CStr(Globals.Database_Ver) & " and S_Data = -1 and (S_Statement <> '' or S_Statement is not Null) and S_App_ID = " & CStr(Globals.App_ID) & " order by S_ID asc"
                Create_da = New OleDbDataAdapter(build_path, Con_)
                ' ds is shared with Update_Scripts, whose no-query path runs exactly these rows.
                ' That path depends on this load step having filled ds first.
                Create_da.Fill(ds)
                Create_da.Dispose()
                ' With no pending rows, the update button and the credential boxes are disabled
                ' and f_UpDate stays False.
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        lbl_Updates_No.Text = "Αρ. Ενημερώσεων :  " & ds.Tables(0).Rows.Count
                        lbl_Curr_Ver.Text = "Έκδοση Βάσης :     " & CStr(Globals.Database_Ver)
                        f_UpDate = True
                        txt_User_Update.Enabled = True
                        txt_Passwd_Update.Enabled = True
                        Label7.Text = "ΠΡΟΣΟΧΗ:   " & "Όλοι οι χρήστες της εφαρμογής πρέπει να αποσυνδεθούν, για να είναι επιτυχής η αναβάθμιση της βάσης."
                    Else
                        lbl_Updates_No.Text = "Δεν υπάρχουν ενημερώσεις για την Βάση."
                        lbl_Curr_Ver.Text = "Έκδοση Βάσης :     " & CStr(Globals.Database_Ver)
                        Label7.Text = ""
                        f_UpDate = False
                        ubt_Update.Enabled = False
                        txt_User_Update.Enabled = False
                        txt_Passwd_Update.Enabled = False
                    End If
                Else
                    lbl_Updates_No.Text = "Δεν υπάρχουν ενημερώσεις για την Βάση."
                    lbl_Curr_Ver.Text = "Έκδοση Βάσης :     " & CStr(Globals.Database_Ver)
                    Label7.Text = ""
                    f_UpDate = False
                    ubt_Update.Enabled = False
                    txt_User_Update.Enabled = False
                    txt_Passwd_Update.Enabled = False
                End If

                con = Globals.ConString
                ' Each ";" part that contains "Database" shows the text after its first "=".
                ' Example: "Database=Fleet" shows Fleet. If several parts match, the last one
                ' wins.
                s = Split(con, ";")
                If s.Length > 0 Then
                    For f = 0 To s.Length - 1
                        If InStr(s(f), "Database") > 0 Then
                            lbl_App_Base.Text = "Όνομα Βάσης: " & " " & vbCrLf & Mid(s(f), InStr(s(f), "=") + 1)
                        End If
                    Next
                End If
                lbl_MDB_Base.Text = "Εξωτερική Βάση: " & " " & vbCrLf & "Update.lfw"
                ' f_Reconstruct becomes True only on this branch, where Update.lfw exists.
                f_Reconstruct = True
            Else
                lbl_MDB_Base.Text = "Το αρχείο 'Update.lfw' δεν υπάρχει στον φάκελο" & vbCrLf & "εκτέλεσης της εφαρμογής."
                ubt_Reconstr.Enabled = False
                ubt_Update.Enabled = False
                f_Reconstruct = False
                f_UpDate = False
            End If

            '' CONNECT SQL SERVER 
            con = Globals.ConString
            s = Split(con, ";")

            If s.Length > 0 Then
                For f = 0 To s.Length - 1
                    ' Same parsing as above. Example: "Server=HOST\SQL" fills HOST\SQL. The
                    ' password is never read back into the form.
                    If InStr(s(f), "Server") > 0 Then
                        txt_SQLServer.Text = Mid(s(f), InStr(s(f), "=") + 1)
                    End If
                    If InStr(s(f), "Database") > 0 Then
                        txt_Database.Text = Mid(s(f), InStr(s(f), "=") + 1)
                    End If
                    ' A User ID part means server authentication is in use, so the radio button is
                    ' checked to match.
                    If InStr(s(f), "User ID") > 0 Then
                        txt_UserName.Text = Mid(s(f), InStr(s(f), "=") + 1)
                        rdbServerAuthentication.Checked = True
                    End If
                Next
            End If

            ' The status text this writes includes txt_Database, so the connection test must run
            ' after the parsing above.
            Check_SQL_Conn(Globals.ConString)

            Fill_ConString(Globals.Oik_ConString)

            ' The second connection's state decides the button and the two menu items. The menu
            ' items are enabled only when that connection works and Pro_Timol_Activated is set,
            ' and that same case disables the create button.
            If Globals.Oik_Connected Then
                lbl_Status_Oik.Text = "Επιτυχής σύνδεση με βάση Οικονομικής."
                If Globals.Pro_Timol_Activated Then
                    ubt_Create_Pro_Timol.Enabled = False
                    ' The menu items are picked by fixed index, so reordering the parent menu
                    ' changes what is enabled. Opened without an MdiParent, there is no menu to set.
                    If Me.MdiParent IsNot Nothing Then
                        Me.MdiParent.Menu.MenuItems(1).MenuItems(20).Enabled = True
                        Me.MdiParent.Menu.MenuItems(0).MenuItems(13).Enabled = True
                    End If
                Else
                    ubt_Create_Pro_Timol.Enabled = True
                    If Me.MdiParent IsNot Nothing Then
                        Me.MdiParent.Menu.MenuItems(1).MenuItems(20).Enabled = False
                        Me.MdiParent.Menu.MenuItems(0).MenuItems(13).Enabled = False
                    End If
                End If
            Else
                lbl_Status_Oik.Text = "Αδύνατη σύνδεση με βάση Οικονομικής."
                ubt_Create_Pro_Timol.Enabled = False
                If Me.MdiParent IsNot Nothing Then
                    Me.MdiParent.Menu.MenuItems(1).MenuItems(20).Enabled = False
                    Me.MdiParent.Menu.MenuItems(0).MenuItems(13).Enabled = False
                End If
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        Finally
            ' Runs whether or not the steps above failed, releasing the adapter and the OLE DB
            ' connection.
            Create_da.Dispose()
            Con_.Dispose()
            Con_.Close()
        End Try

    End Sub
    ''' <summary>
    ''' Splits con on ";" the same way Load does and fills the three boxes for the second
    ''' connection. A key that is absent leaves its box unchanged.
    ''' </summary>
    Private Sub Fill_ConString(ByVal con As String)
        Dim s() As String
        Dim f As Integer

        s = Split(con, ";")

        If s.Length > 0 Then
            For f = 0 To s.Length - 1
                If InStr(s(f), "Server") > 0 Then
                    txt_Oik_Server.Text = Mid(s(f), InStr(s(f), "=") + 1)
                End If
                If InStr(s(f), "Database") > 0 Then
                    txt_Oik_Base.Text = Mid(s(f), InStr(s(f), "=") + 1)
                End If
                If InStr(s(f), "User ID") > 0 Then
                    txt_Oik_User.Text = Mid(s(f), InStr(s(f), "=") + 1)
                End If
            Next
        End If

    End Sub
    ''' <summary>
    ''' Opens a throwaway connection only to set the status label. Any exception on open is caught
    ''' and becomes the failure text, and the wait cursor is restored on both paths.
    ''' </summary>
    Private Sub Check_SQL_Conn(ByVal cs As String)
        Dim cn As SqlConnection = New SqlConnection(cs)

        Try
            Me.Cursor = Cursors.WaitCursor
            cn.Open()
            lbl_Status_SQL.Text = "Επιτυχής σύνδεση με βάση: " & " " & txt_Database.Text
            cn.Close()
            cn.Dispose()
            Me.Cursor = Cursors.Default
        Catch ex As Exception
            If Not cn Is Nothing Then
                cn.Dispose()
            End If
            Me.Cursor = Cursors.Default
            lbl_Status_SQL.Text = "Αδύνατη σύνδεση με βάση: " & " " & txt_Database.Text
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when every batch ran and False on the first exception. S_Type only decides
    ''' which progress bar and labels get updated. A non-empty SQL1 runs that query's rows from
    ''' Update.lfw; an empty SQL1 runs the rows Load put in ds.
    ''' </summary>
    Public Function Update_Scripts(ByVal S_Type As String, Optional ByVal SQL1 As String = "", Optional ByVal pBackUp As Boolean = False) As Boolean
        Dim li, lj As Integer
        Dim cn As SqlConnection = Globals.GetNewConnection()
        Dim Con_ As OleDbConnection = New OleDbConnection()
        Dim Create_da As OleDbDataAdapter = New OleDbDataAdapter()
        Dim lds As DataSet = New DataSet()
        Dim s() As String
        Dim tr As Thread
        Dim m As String

        Try
            ' The backup runs only if the user answers Yes. An exception during the backup just
            ' resets the cursor and label, and the upgrade still goes on.
            If pBackUp Then
                m = "ΠΡΟΣΟΧΗ" & vbCrLf & vbCrLf & Space(6)
                m = m & "Ενδέχεται το μέγεθος της Βάσης Δεδομένων σας να είναι πολύ μεγάλο και η" & vbCrLf
                m = m & "διαδικασία δημιουργίας αντίγραφου να διαρκέσει από μερικά λεπτά έως και 1 ώρα." & vbCrLf
                m = m & Space(6)
                m = m & "Εάν δεν γνωρίζετε κάθε πότε δημιουργείται αντίγραφο της βάσης σας, παρακαλώ" & vbCrLf
                m = m & "επικοινωνήστε με τον Διαχειριστή - Μηχανογράφο σας." & vbCrLf & vbCrLf & vbCrLf
                m = m & "Θέλετε να συνεχίσετε την αναβάθμιση της βάσης μαζί με τη 'Δημιουργία Αντίγραφου Ασφαλείας';"
                If MessageBox.Show(m, "Αναβάθμιση Βάσης Δεδομένων...", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation) = DialogResult.Yes Then
                    Label7.Text = "Δημιουργία Αντίγραφου Ασφαλείας της Βάσης Δεδομένων. Παρακαλώ Περιμένετε..."
                    System.Windows.Forms.Application.DoEvents()
                    Me.Cursor = Cursors.WaitCursor
                    ProgressBar1.Value = 1

                    tr = New Thread(AddressOf Me.BackUp_DB)
                    tr.Start()
                    ' Join keeps the calling thread waiting until BackUp_DB finishes, so the
                    ' upgrade never starts before the backup ends.
                    tr.Join()

                    Me.Cursor = Cursors.Default
                    Label7.Text = "Αναβάθμιση..."
                    System.Windows.Forms.Application.DoEvents()
                End If
            End If
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            Label7.Text = ""
        End Try

        Con_.ConnectionString = Globals.Update_ConString

        Try
            If Not SQL1 = "" Then
                Con_.Open()

                Create_da = New OleDbDataAdapter(SQL1, Con_)

                lds = New DataSet()
                Create_da.Fill(lds)
                Create_da.Dispose()

                If lds.Tables.Count > 0 Then
                    If lds.Tables(0).Rows.Count > 0 Then

                        ' The maximum is set for every non-empty S_Type except GoTo_S_ID. The
                        ' value below is not advanced for Only_Importants.
                        If Not S_Type = "" And Not S_Type = "GoTo_S_ID" Then
                            ProgressBar2.Maximum = lds.Tables(0).Rows.Count
                        End If

                        For li = 0 To lds.Tables(0).Rows.Count - 1
                            ' Column 1 holds the script text, which is split on the standalone
                            ' word GO with case-sensitive matching. Example: "CREATE TABLE A (X
                            ' INT) GO CREATE INDEX ..." becomes two batches.
                            s = Regex.Split(CStr(lds.Tables(0).Rows(li).Item(1)), "\bGO\b")
                            For lj = 0 To s.Length - 1

                                ' TrimStart(Nothing) removes leading white space, so pieces that
                                ' are only white space become empty and are skipped.
                                s(lj) = s(lj).TrimStart(Nothing)
                                If Not s(lj) = "" Then
                                    Globals.SetDataSet(s(lj))
                                End If

                            Next

                            If Not S_Type = "" And Not S_Type = "Only_Importants" And Not S_Type = "GoTo_S_ID" Then
                                ProgressBar2.Value = li + 1
                            End If
                        Next
                    End If
                End If

                ' The success text appears only in rebuild mode and only after every row has run.
                ' An exception jumps to the failure text instead.
                If Not S_Type = "" And Not S_Type = "Only_Importants" And Not S_Type = "GoTo_S_ID" Then
                    lbl_Reconst_Info.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Bold)
                    lbl_Reconst_Info.ForeColor = Color.Black
                    lbl_Reconst_Info.Text = "Επιτυχής Ανακατασκευή"
                End If
            Else
                ' Upgrade path: runs the pending rows loaded into ds, in their S_ID order.
                If ds.Tables.Count > 0 Then
                    If ds.Tables(0).Rows.Count > 0 Then
                        For i = 0 To ds.Tables(0).Rows.Count - 1
                            ProgressBar1.Maximum = ds.Tables(0).Rows.Count
                            Curr_S_ID = CInt(ds.Tables(0).Rows(i).Item(0))
                            s = Regex.Split(CStr(ds.Tables(0).Rows(i).Item(1)), "\bGO\b")

                            For j = 0 To s.Length - 1
                                s(j) = s(j).TrimStart(Nothing)
                                If Not s(j) = "" Then
                                    ' A batch that contains GoTo_S_ID runs another stored script.
                                    ' The text after the first space is taken as its S_ID.
                                    ' Example: "GoTo_S_ID 57" becomes a query for S_ID 57, run
                                    ' through a nested call. If that call fails, the whole upgrade
                                    ' stops and returns False.
                                    If Not InStr(s(j), "GoTo_S_ID") = 0 Then
                                        s(j) = "select * from scripts where S_ID = " & Mid(s(j), InStr(s(j), " ") + 1)
                                        If Update_Scripts("GoTo_S_ID", s(j)) = False Then
                                            Return (False)
                                        End If
                                    Else
                                        Globals.SetDataSet(s(j))
                                    End If
                                End If
                            Next
                            ProgressBar1.Value = i + 1
                            Lbl_Comp.Text = "Ολοκληρώθηκαν: " & i + 1 & " από " & ds.Tables(0).Rows.Count
                            ' The stored version is written after each script, so a later failure
                            ' leaves the database at the last script that finished. Example: a
                            ' failure in 123 after 121 and 122 finished leaves version 122.
                            Globals.GetDataSet("update Torlafen_db_Version set Version_No='" & ds.Tables(0).Rows(i).Item(0) & "'")
                            Globals.Database_Ver = CInt(ds.Tables(0).Rows(i).Item(0))
                        Next
                        ' Once every row has run, the in-memory version is set to Update_MaxVer,
                        ' which need not equal the last S_ID run.
                        Globals.Database_Ver = Globals.Update_MaxVer
                    End If
                End If

            End If

            Me.lbl_Curr_Ver.Text = "Έκδοση Βάσης :     " & CStr(Globals.Database_Ver)

            Return (True)

        Catch ex As Exception
            If Not Con_ Is Nothing Then
                If Not Con_.State = ConnectionState.Closed Then
                    Con_.Close()
                End If
                Con_.Dispose()
            End If

            ' In GoTo_S_ID mode, the error names the S_ID and a batch number counted from 1.
            ' Example: the second batch of script 57 gives "Error #57 - 2".
            ErrorProvider1.SetError(Lbl_Info, ex.Message)
            If Not S_Type = "" And Not S_Type = "Only_Importants" And Not S_Type = "GoTo_S_ID" Then
                lbl_Reconst_Info.Font = New Font("Microsoft Sans Serif", 8, FontStyle.Italic)
                lbl_Reconst_Info.ForeColor = Color.Red
                ' This reports the position of the failing rebuild script and batch, counted
                ' from 1.
                lbl_Reconst_Info.Text = "Πρόβλημα Ανακατασκευής: " & vbCrLf & " Error #" & CStr(li + 1) & " - " & CStr(lj + 1)
            Else
                If S_Type = "GoTo_S_ID" Then
                    ErrorProvider1.SetError(Lbl_Info, " Error #" & lds.Tables(0).Rows(li).Item(0) & " - " & lj + 1 & vbCrLf & "[" & ex.Message & "]")
                End If
            End If

            Return (False)

        Finally
            ' Runs on success and on failure. It closes the OLE DB connection and disposes the
            ' connection taken at the start.
            Con_.Close()
            Con_.Dispose()
            If cn IsNot Nothing Then
                cn.Dispose()
            End If
        End Try

    End Function

    ''' <summary>
    ''' An empty server or database name sets DialogResult to Retry and writes nothing. Otherwise
    ''' the config file is rebuilt and the application restarts.
    ''' </summary>
    Private Sub ubt_SQL_Save_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_SQL_Save.Click
        Dim app_dir As String
        Dim sb As StringBuilder
        Dim constring As String

        If txt_SQLServer.Text = "" Or txt_Database.Text = "" Then
            Me.DialogResult = System.Windows.Forms.DialogResult.Retry
            Exit Sub
        End If

        app_dir = System.Reflection.Assembly.GetExecutingAssembly().Location
        app_dir = System.IO.Path.GetDirectoryName(app_dir)

        sb = New StringBuilder(1024)

        sb.Append("<?xml version=""1.0"" encoding=""utf-8"" ?>" & vbCrLf)
        sb.Append("<configuration>" & vbCrLf)
        sb.Append(vbTab & "<appSettings>" & vbCrLf)

        constring = vbTab & vbTab & "<add key=" & """" & "ConString" & """" & " value=" & """" _
          & "Persist Security Info=False;"

        ' With both user name and password empty, integrated security is used. Otherwise the user
        ' ID and password are written into the string. In both cases the text built so far goes
        ' through Globals.Encrypt_Constring before the element is closed.
        If txt_UserName.Text = "" AndAlso txt_Passwd.Text = "" Then
            constring &= "Integrated Security=SSPI;"
            constring &= ("Server=" & txt_SQLServer.Text & ";Database=" & txt_Database.Text & "")
            constring = Globals.Encrypt_Constring(constring) & """>" & "</add>"
        Else
            constring &= ("Server=" & txt_SQLServer.Text & ";Database=" & txt_Database.Text & ";")
            constring &= ("User ID=" & txt_UserName.Text & ";Password=" & txt_Passwd.Text & "")
            constring = Globals.Encrypt_Constring(constring) & """>" & "</add>"
        End If

        sb.Append(constring & vbCrLf)

        sb.Append(vbTab & "</appSettings>" & vbCrLf)
        sb.Append("</configuration>" & vbCrLf)
        ' Overwrites the config file beside the executable, named after it with ".config" added,
        ' e.g. App.exe.config. The new file holds only this one appSettings key.
        Dim sw As StreamWriter = System.IO.File.CreateText(app_dir & "\" & _
         System.IO.Path.GetFileName(System.Reflection.Assembly.GetExecutingAssembly().Location) & ".config")
        sw.Write(sb.ToString)
        sw.Close()

        MessageBox.Show("Επανεκκίνηση εφαρμογής για ενεργοποίηση νέων ρυθμίσεων.", "Επανεκκίνηση Εφαρμογής...")

        ' Exit is requested first, then a new copy of the same executable is started so it reads
        ' the new settings.
        System.Windows.Forms.Application.Exit()
        System.Diagnostics.Process.Start(IO.Path.Combine(System.Windows.Forms.Application.StartupPath, IO.Path.GetFileName(Reflection.Assembly.GetExecutingAssembly().Location)))

    End Sub

End Class
