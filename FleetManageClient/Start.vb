Imports System.Data.SqlClient
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

''' <summary>
''' The start-up of the program: the values it reads before and after the login. My.Application
''' (below) runs them in this order: Read_Config, Check_Licence, frm_Login, Load_Values, then
''' frm_Main, which runs the database version gate when it is shown.
''' </summary>
Public Module Start

    ''' <summary>The licence key file beside the program, read by Globals.Check_Sn.</summary>
    Public Const Key_File As String = "FleetManage.key"

    ''' <summary>
    ''' Reads the connection string from the program's .exe.config (written by frm_ManageDB with its
    ''' parts obfuscated), names Update.lfw beside the executable and takes the program's version.
    ''' </summary>
    Public Sub Read_Config()
        Dim cs As String = System.Configuration.ConfigurationManager.AppSettings("ConString")
        Globals.SetConString(Globals.Decrypt_Constring(If(cs, "")))
        Globals.Update_ConString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & _
            System.Windows.Forms.Application.StartupPath & "\Update.lfw"
        Globals.Assembly_Ver = System.Reflection.Assembly.GetExecutingAssembly().GetName().Version.ToString()
    End Sub

    ''' <summary>
    ''' The licence: the program's serial (its application ID) and version must be in the key file
    ''' beside the program. Without a valid key the program runs in demo mode.
    ''' </summary>
    Public Sub Check_Licence()
        Try
            Globals.Mode_Demo = Globals.Check_Sn(CStr(Globals.App_ID), Globals.Assembly_Ver, _
                IO.Path.Combine(System.Windows.Forms.Application.StartupPath, Key_File)) <> 2222
        Catch ex As Exception
            ' An unreadable key file counts as no key.
            Globals.Mode_Demo = True
        End Try
    End Sub

    ''' <summary>
    ''' The application-wide values kept in the database: VAT, the link to the financial program's
    ''' database (and whether its pre-invoicing tables exist) and whether changes are traced. A value
    ''' that cannot be read keeps its default.
    ''' </summary>
    Public Sub Load_Values()
        Dim dv As DefaultValueCollection

        Try
            dv = Load_Data.LoadAllDefaultValueFromDb("", CStr(Globals.App_ID), "FPA", "", -1)
            If dv.Count > 0 AndAlso IsNumeric(dv(0).DefValue) Then
                Globals.FPA = CDec(dv(0).DefValue)
            End If
        Catch ex As Exception
        End Try

        Globals.Oik_ConString = ""
        Globals.Oik_Connected = False
        Globals.Pro_Timol_Activated = False
        Try
            ' frm_ManageDB stores both by name only (UpdateSqlDefaultValue_ByValName).
            dv = Load_Data.LoadAllDefaultValueFromDb("", "", "Oik_ConString", "", -1)
            If dv.Count > 0 Then Globals.Oik_ConString = dv(0).DefValue
            dv = Load_Data.LoadAllDefaultValueFromDb("", "", "Oik_Connected", "", -1)
            If dv.Count > 0 Then Globals.Oik_Connected = (dv(0).DefValue = "1")
        Catch ex As Exception
        End Try
        If Globals.Oik_Connected Then
            Try
                Using cn As New SqlConnection(Globals.Oik_ConString)
                    cn.Open()
                    Dim ds As New DataSet
                    Using da As New SqlDataAdapter("select * from sysobjects where [name] = 'Pro_OikTimol'", cn)
                        da.Fill(ds)
                    End Using
                    Globals.Pro_Timol_Activated = ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0
                End Using
            Catch ex As Exception
                ' The financial program's database does not answer: its jobs stay off.
                Globals.Oik_Connected = False
                Globals.Pro_Timol_Activated = False
            End Try
        End If

        Try
            Globals.Check_Trace_State()
        Catch ex As Exception
            Globals.Do_Trace = False
        End Try
    End Sub

    ''' <summary>The version the database has reached (Torlafen_db_Version), 0 when none is recorded.</summary>
    Public Function Database_Version() As Integer
        Dim ds As DataSet = Globals.GetDataSet("select Version_No from Torlafen_db_Version")
        If ds.Tables.Count > 0 AndAlso ds.Tables(0).Rows.Count > 0 AndAlso Not IsDBNull(ds.Tables(0).Rows(0)(0)) Then
            Return CInt(ds.Tables(0).Rows(0)(0))
        End If
        Return 0
    End Function

End Module

Namespace My

    ' The start of the program (MyType WindowsForms): the login runs in Startup, before the main form.
    Partial Friend Class MyApplication

        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = New Global.Fleet_Manage.Client.frm_Main
        End Sub

        Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
            Start.Read_Config()
            Start.Check_Licence()
            Using f As New frm_Login
                If f.ShowDialog() <> System.Windows.Forms.DialogResult.OK Then
                    e.Cancel = True
                    Exit Sub
                End If
            End Using
            Start.Load_Values()
        End Sub

        ' An error no window catches is shown, as the forms show theirs, and the program goes on.
        Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) Handles Me.UnhandledException
            System.Windows.Forms.MessageBox.Show("Παρουσιάστηκε σφάλμα." & vbCrLf & "[" & e.Exception.Message & "]", Globals.App_name, _
                System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Error)
            e.ExitApplication = False
        End Sub

    End Class

End Namespace
