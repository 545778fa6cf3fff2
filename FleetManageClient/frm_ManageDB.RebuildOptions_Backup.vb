' Builds a database backup and keeps the backup-related option boxes consistent. The checkbox
' handlers force chk_BackUp_ReCon on whenever FK, Ind or Rep is chosen, and keep V and RV from
' both being checked. BackUp_DB takes the database name from ConString and asks the server for its
' data-file folder and machine name. It then chooses a .bak path, runs a T-SQL BACKUP DATABASE
' through SetDataSet and, when the file went to a server share, copies it into the chosen folder
' and deletes the share copy. Status, cursor and button updates go through Invoke using shared
' fields (Str_State, oCursor, pVisible, Button_Enabled), and Work_State is read and then cleared
' at the end.
Imports Fleet_Manage.DAL
Imports Fleet_Manage.DAL.Globals
Imports Fleet_Manage.Objects
Imports System.IO
Imports System.Data.SqlClient
Imports Microsoft.SqlServer.Management.Smo
Imports System.Management

Partial Public Class frm_ManageDB
    Inherits System.Windows.Forms.Form

#Region "Members"

    ' Table Checked changed 
    Private Sub Chk_V_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_V.CheckedChanged
        ' Checking V forces the backup option on and clears RV; unchecking V leaves the backup
        ' option as it is.
        If Chk_V.Checked Then
            chk_BackUp_ReCon.Checked = True
            chk_BackUp_ReCon.Enabled = True
            Chk_RV.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Only the checked case is handled here; unchecking FK leaves the backup option untouched.
    ''' </summary>
    Private Sub chk_FK_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_FK.CheckedChanged
        If chk_FK.Checked Then
            chk_BackUp_ReCon.Checked = True
            chk_BackUp_ReCon.Enabled = True
        End If
    End Sub

    Private Sub chk_Cons_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Cons.CheckedChanged
        ' Recomputes from FK, Ind and Rep without looking at chk_Cons itself: with FK off and Ind
        ' on the backup option stays checked, and with all three off it is cleared and disabled.
        If chk_FK.Checked Or chk_Ind.Checked Or Chk_Rep.Checked Then
            chk_BackUp_ReCon.Checked = True
            chk_BackUp_ReCon.Enabled = True
        Else
            chk_BackUp_ReCon.Checked = False
            chk_BackUp_ReCon.Enabled = False
        End If
    End Sub

    Private Sub chk_Ind_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chk_Ind.CheckedChanged
        If chk_Ind.Checked Then
            chk_BackUp_ReCon.Checked = True
            chk_BackUp_ReCon.Enabled = True
        End If
    End Sub

    Private Sub Chk_Rep_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_Rep.CheckedChanged
        If Chk_Rep.Checked = True Then
            chk_BackUp_ReCon.Checked = True
            chk_BackUp_ReCon.Enabled = True
        End If
    End Sub

    Private Sub Chk_RV_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Chk_RV.CheckedChanged
        ' RV is undone at once while V is checked; setting it False raises this handler again,
        ' which sets False once more with no further change event.
        If Chk_V.Checked = True Then
            Chk_RV.Checked = False
        Else
            ' Same recompute as the chk_Cons handler, so unchecking RV with FK, Ind and Rep all
            ' off disables the backup option.
            If chk_FK.Checked Or chk_Ind.Checked Or Chk_Rep.Checked Then
                chk_BackUp_ReCon.Checked = True
                chk_BackUp_ReCon.Enabled = True
            Else
                chk_BackUp_ReCon.Checked = False
                chk_BackUp_ReCon.Enabled = False
            End If
        End If
    End Sub

    Private Sub BackUp_DB()

        Dim oManagementClass As ManagementObjectSearcher = New ManagementObjectSearcher

        Dim oManagementObject As ManagementObject = New ManagementObject

        Dim bDir As Boolean

        Dim pdbName, server_machine_name, server_machine_name_bar_bar, server_name_bar_bar, Path_of_db, sBackup_File_Name As String

        server_machine_name_bar_bar = "" : pdbName = "" : server_machine_name = "" : Path_of_db = "" : sBackup_File_Name = "" : server_name_bar_bar = ""

        Dim oArrayStr() As String

        Dim dsUpd As New DataSet

        Try

            ' The connection string is split on ";" into "key=value" segments, from which the
            ' database name is taken.
            oArrayStr = Strings.Split(ConString, ";")

            If oArrayStr.Length > 0 Then

                ' The loop never exits early, so the last segment containing "Database"
                ' (case-sensitive) wins. "Database = Fleet" yields "Fleet", as the value is trimmed.
                For i = 0 To oArrayStr.Length - 1

                    If InStr(oArrayStr(i), "Database") > 0 Then

                        pdbName = Mid(oArrayStr(i).Trim, InStr(oArrayStr(i).Trim, "=") + 1).Trim

                    End If

                Next

            End If

            ' If no row matches, Path_of_db stays "" and the fallback name becomes
            ' "\<name>_BackUp_...", a rooted path on the server's current drive.
            dsUpd = GetDataSet("select [filename] from master.dbo.sysdatabases where [name] = '" & pdbName.Replace("'", "''") & "'")


            If dsUpd.Tables.Count > 0 Then
                If dsUpd.Tables(0).Rows.Count > 0 Then
                    Path_of_db = dsUpd.Tables(0).Rows(0).Item("filename")
                    ' Keeps the folder up to and including the last backslash, e.g.
                    ' "D:\Data\Fleet.mdf" becomes "D:\Data\".
                    Path_of_db = Mid(Path_of_db, 1, InStrRev(Path_of_db, "\"))
                End If
            End If

            dsUpd = New DataSet
            ' The server's machine name decides below whether the chosen folder can be written by
            ' SQL Server directly.
            dsUpd = GetDataSet("select ServerProperty('MachineName') as mn")
            If dsUpd.Tables.Count > 0 Then
                If dsUpd.Tables(0).Rows.Count > 0 Then
                    server_machine_name = dsUpd.Tables(0).Rows(0).Item("mn")
                End If
            End If

            ' Empty path, or the client and server being the same machine, or a path already under
            ' \\server, lets SQL Server write straight to the target; otherwise a share on the
            ' server is looked up.
            If txt_SaveTo_Path.Text <> "" Then
                If SystemInformation.ComputerName <> server_machine_name Then
                    If txt_SaveTo_Path.Text.StartsWith("\\" & server_machine_name) = False Then
                        Try
                            oManagementClass = New ManagementObjectSearcher("\\" & server_machine_name & "\root\CIMV2", "SELECT * FROM Win32_Share")

                            Using oShares As ManagementObjectCollection = oManagementClass.Get()
                            For Each oManagementObject In oShares
                            Using oManagementObject

                                ' InStr returns 0 when the text is absent, so this matches the
                                ' first share whose name contains "SHARE" in any case, e.g.
                                ' "MyShare"; Exit For keeps that first one.
                                If InStr(UCase(oManagementObject("Name")), UCase("Share")) <> Nothing Then

                                    ' The name is the executable's name plus unpadded day, month,
                                    ' year and time, e.g. day 5, month 3, 14:07:09 gives
                                    ' "_BackUp_5_3_<year>__14_7_9.bak".
                                    sBackup_File_Name = IIf(oManagementObject("Path").ToString.EndsWith("\"), oManagementObject("Path").ToString, oManagementObject("Path").ToString & "\") & _
                                                        IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly.Location) & "_BackUp_" & Now.Day & "_" & Now.Month & "_" & Now.Year & _
                                                        "__" & Now.TimeOfDay.Hours & "_" & Now.TimeOfDay.Minutes & "_" & Now.TimeOfDay.Seconds & ".bak"

                                    server_name_bar_bar = oManagementObject("Name").ToString
                                    bDir = True
                                    Exit For

                                End If

                            End Using
                            Next
                            End Using

                        Catch ex As System.Exception
                            ' Any WMI failure, such as an unreachable machine or denied access,
                            ' becomes this exception, which the outer Catch reports, so no backup
                            ' is taken.
                            Throw New Exception("Για να ολοκληρώσετε την δημιουργία του αντίγραφου βάσης," & ControlChars.NewLine & "επιλέξτε έναν φάκελο που να βρίσκεται στον υπολογιστή του SQL Server, υπολογιστής " & server_machine_name)
                        Finally
                            oManagementClass.Dispose()
                        End Try

                        ' Without a share the backup goes to the database folder and bDir stays
                        ' False, so no copy to the chosen folder is attempted.
                        If bDir = False Then

                            MessageBox.Show("Το Αντίγραφο θα αποθηκευτεί στον φάκελο της βάσης, επειδή δεν" & ControlChars.NewLine & "υπάρχει κοινόχρηστος φάκελος 'Share' στον υπολογιστή του SQL Server.", "Αποθήκευση αντίγραφου...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)

                            sBackup_File_Name = IIf(Path_of_db.EndsWith("\"), Path_of_db, Path_of_db & "\") & _
                                            IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly.Location) & "_BackUp_" & Now.Day & "_" & Now.Month & "_" & Now.Year & _
                                            "__" & Now.TimeOfDay.Hours & "_" & Now.TimeOfDay.Minutes & "_" & Now.TimeOfDay.Seconds & ".bak"

                        End If
                    Else
                        sBackup_File_Name = IIf(txt_SaveTo_Path.Text.EndsWith("\"), txt_SaveTo_Path.Text, txt_SaveTo_Path.Text & "\") & _
                                            IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly.Location) & "_BackUp_" & Now.Day & "_" & Now.Month & "_" & Now.Year & _
                                            "__" & Now.TimeOfDay.Hours & "_" & Now.TimeOfDay.Minutes & "_" & Now.TimeOfDay.Seconds & ".bak"
                    End If
                Else
                    sBackup_File_Name = IIf(txt_SaveTo_Path.Text.EndsWith("\"), txt_SaveTo_Path.Text, txt_SaveTo_Path.Text & "\") & _
                                        IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly.Location) & "_BackUp_" & Now.Day & "_" & Now.Month & "_" & Now.Year & _
                                        "__" & Now.TimeOfDay.Hours & "_" & Now.TimeOfDay.Minutes & "_" & Now.TimeOfDay.Seconds & ".bak"
                End If
            Else
                sBackup_File_Name = IIf(Path_of_db.EndsWith("\"), Path_of_db, Path_of_db & "\") & _
                                        IO.Path.GetFileNameWithoutExtension(Reflection.Assembly.GetExecutingAssembly.Location) & "_BackUp_" & Now.Day & "_" & Now.Month & "_" & Now.Year & _
                                        "__" & Now.TimeOfDay.Hours & "_" & Now.TimeOfDay.Minutes & "_" & Now.TimeOfDay.Seconds & ".bak"
            End If

            ' The path is read by SQL Server on its own machine; single quotes in the file name
            ' and "]" in the database name are doubled so they do not break the literal or the
            ' bracketed identifier.
            server_machine_name_bar_bar = "use master" & ControlChars.NewLine &
            "declare @dt as nvarchar(100)" & ControlChars.NewLine &
            "declare @d as datetime" & ControlChars.NewLine &
            "declare @name_of_bk as nvarchar(500)" & ControlChars.NewLine &
            "set @d = getdate()" & ControlChars.NewLine &
            "set @dt = cast(day(@d) as varchar(5)) + '_' + cast(month(@d) as varchar(5)) + '_' + cast(year(@d) as varchar(5)) + '__' + cast(datepart(hour, @d) as varchar(5)) + '_' + cast(datepart(minute, @d) as varchar(5)) + '_' + cast(datepart(second, @d) as varchar(5))" & ControlChars.NewLine &
            "set @name_of_bk = '" & sBackup_File_Name.Replace("'", "''") & "'" & ControlChars.NewLine &
            "backup database [" & pdbName.Trim.Replace("]", "]]") & "] to Disk = @name_of_bk"

            ' A failed BACKUP raises here and is reported by the outer Catch.
            SetDataSet(server_machine_name_bar_bar)

            If bDir Then

                ' The copy is skipped when the chosen folder is the share itself (compared
                ' case-insensitively), since copying onto the same file and then deleting it would
                ' lose the backup.
                If UCase(IIf(txt_SaveTo_Path.Text.EndsWith("\"), txt_SaveTo_Path.Text, txt_SaveTo_Path.Text & "\") & Path.GetFileName(sBackup_File_Name)) <> UCase("\\" & server_machine_name & "\" & server_name_bar_bar & "\" & Path.GetFileName(sBackup_File_Name)) Then

                    Try
                        ' File.Copy without overwrite fails if the target exists; the error box
                        ' then names the share holding the file, and bDir is cleared so that file
                        ' is kept.
                        File.Copy("\\" & server_machine_name & "\" & server_name_bar_bar & "\" & Path.GetFileName(sBackup_File_Name), IIf(txt_SaveTo_Path.Text.EndsWith("\"), txt_SaveTo_Path.Text, txt_SaveTo_Path.Text & "\") & Path.GetFileName(sBackup_File_Name))
                    Catch ex As Exception
                        MessageBox.Show("Το Αντίγραφο θα το βρείτε στον κοινόχρηστο φάκελο '" & server_name_bar_bar & "' στον SQL Server, υπολογιστής " & server_machine_name & "." & ControlChars.NewLine & "[" & ex.Message & "]", "Αδύνατη Mετακίνηση Αντίγραφου στον Τοπικό Φάκελο...", MessageBoxButtons.OK, MessageBoxIcon.Error)
                        bDir = False
                    End Try

                    If bDir Then
                    Try
                        ' Delete errors are ignored; at worst a second copy stays on the share.
                        File.Delete("\\" & server_machine_name & "\" & server_name_bar_bar & "\" & Path.GetFileName(sBackup_File_Name))
                    Catch ex As Exception

                    End Try
                    End If

                End If

            End If

            ' Success is only reported for Work_State "B"; other states leave status and cursor to
            ' their caller.
            If Work_State = "B" Then
                Str_State = "Το αντίγραφο δημιουργήθηκε επιτυχώς."
                Invoke(New MethodInvoker(AddressOf Set_State))
                oCursor = Cursors.Default
                Invoke(New MethodInvoker(AddressOf Set_CursorVal))
            End If

        Catch ex As Exception

            ' The cursor is reset before the modal error box so the user is not left with a wait
            ' cursor.
            oCursor = Cursors.Default
            Invoke(New MethodInvoker(AddressOf Set_CursorVal))

            Str_State = "Η δημιουργία του αντίγραφου απέτυχε."
            Invoke(New MethodInvoker(AddressOf Set_State))

            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την δημιουργία του αντίγραφου" & ControlChars.NewLine & _
                           "της βάσης. Αδύνατη ολοκλήρωση διαδικασίας." & ControlChars.NewLine & "[" & ex.Message & "]", "Δημιουργία αντίγραφου...", MessageBoxButtons.OK, MessageBoxIcon.Error)

        End Try

        ' The picture boxes are hidden and buttons re-enabled only for a "B" run started from
        ' TabPage4, whether the backup succeeded or failed.
        If TabPage_Name = "TabPage4" And Work_State = "B" Then
            pVisible = False
            Invoke(New MethodInvoker(AddressOf Set_PictureBox2_3_Visible))
            Button_Enabled = True
            Invoke(New MethodInvoker(AddressOf Set_Buttons_Enable))
        End If

        ' Work_State is cleared after every run, success or failure, so the next operation starts
        ' with no state.
        Work_State = ""

    End Sub
#End Region

End Class
