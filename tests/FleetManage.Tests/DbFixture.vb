Imports System.Collections
Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports System.Globalization
Imports System.IO
Imports System.Linq
Imports System.Threading
Imports Fleet_Manage.DAL

''' <summary>
''' One SQL Server stand-in for all database tests: started in-process on a free loopback port
''' with a fresh data folder, holding the main database made from FleetManage.sql and the Oik
''' database made from Oik.sql (plus the pre-invoice tables the program adds to it).
''' </summary>
Public Class DbFixture
    Implements IDisposable

    Public Const MainDb As String = "FleetTest"
    Public Const OikDb As String = "OikTest"
    Public ReadOnly DataFolder As String
    Public ReadOnly Port As Integer
    Public ReadOnly MainConString As String
    Private ReadOnly Server As SqlServerStandIn.TdsServer

    Public Sub New()
        DataFolder = Path.Combine(Path.GetTempPath(), "fleet_tests_" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(DataFolder)
        SqlServerStandIn.TdsServer.CreateDatabase(DataFolder, MainDb, RepoFile("FleetManageClient/FleetManage.sql"))
        SqlServerStandIn.TdsServer.CreateDatabase(DataFolder, OikDb, RepoFile("stubs/SqlServer/Oik.sql"))
        Server = New SqlServerStandIn.TdsServer(0, DataFolder, "sa", "sa")
        Server.Start()
        Port = Server.Port
        MainConString = ConString(MainDb)
        RunScript(ConString(OikDb), ProTimolTables)

        Globals.SetConString(MainConString)
        Globals.Oik_ConString = ConString(OikDb)
        Globals.Update_ConString = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & RepoFile("FleetManageClient/Update.lfw")
        ' As the program starts: no key file, so the tests run in demo mode.
        Fleet_Manage.Client.Start.Check_Licence()
        If Not Globals.Mode_Demo Then Throw New InvalidOperationException("The tests must run without a licence key.")
    End Sub

    ''' <summary>
    ''' A new main database made from FleetManage.sql, for tests that add through the forms more
    ''' rows than demo mode lets one database hold.
    ''' </summary>
    Public Function FreshConString() As String
        Dim db As String = MainDb & "_" & Guid.NewGuid().ToString("N").Substring(0, 8)
        SqlServerStandIn.TdsServer.CreateDatabase(DataFolder, db, RepoFile("FleetManageClient/FleetManage.sql"))
        Return ConString(db)
    End Function

    Public Function ConString(ByVal db As String) As String
        Return "Persist Security Info=False;Server=127.0.0.1," & Port & ";Database=" & db & ";User ID=sa;Password=sa"
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        SqlConnection.ClearAllPools()
        If Server IsNot Nothing Then Server.Stop()
        Try
            Directory.Delete(DataFolder, True)
        Catch
        End Try
    End Sub

    ''' <summary>A file of the repository, found from the test assembly's folder upwards.</summary>
    Public Shared Function RepoFile(ByVal relative As String) As String
        For Each start As String In {AppDomain.CurrentDomain.BaseDirectory, Environment.CurrentDirectory}
            Dim d As New DirectoryInfo(start)
            Do While d IsNot Nothing
                Dim f As String = Path.Combine(d.FullName, relative.Replace("/"c, Path.DirectorySeparatorChar))
                If File.Exists(f) Then Return f
                d = d.Parent
            Loop
        Next
        Throw New FileNotFoundException(relative)
    End Function

    ''' <summary>Runs a script batch by batch; a batch ends at a line holding only GO.</summary>
    Public Shared Sub RunScript(ByVal cs As String, ByVal script As String)
        Dim batch As New Text.StringBuilder
        For Each line As String In script.Replace(vbCr, "").Split(ControlChars.Lf).Concat({"GO"})
            If line.Trim().ToUpperInvariant() = "GO" Then
                If batch.ToString().Trim() <> "" Then Exec(cs, batch.ToString())
                batch.Length = 0
            Else
                batch.AppendLine(line)
            End If
        Next
    End Sub

    ''' <summary>Runs a statement; the values are bound in order as @p0, @p1, ...</summary>
    Public Shared Sub Exec(ByVal cs As String, ByVal sql As String, ByVal ParamArray values As Object())
        Using cn As New SqlConnection(cs)
            cn.Open()
            Using cmd As SqlCommand = Command(sql, cn, values)
                cmd.ExecuteNonQuery()
            End Using
        End Using
    End Sub

    ''' <summary>A command whose values are bound in order as @p0, @p1, ...</summary>
    Public Shared Function Command(ByVal sql As String, ByVal cn As SqlConnection, ByVal ParamArray values As Object()) As SqlCommand
        Dim cmd As New SqlCommand(sql, cn)
        For i As Integer = 0 To values.Length - 1
            cmd.Parameters.AddWithValue("@p" & i, If(values(i), DBNull.Value))
        Next
        Return cmd
    End Function

    ' The pre-invoice tables the program itself adds to the financial database (frm_ManageDB,
    ' "activate pre-invoicing"), in plain form.
    Private Const ProTimolTables As String =
        "CREATE TABLE Pro_Timol_Cat_KA (P_ID int IDENTITY (1, 1) NOT NULL, P_App_ID int NULL, P_Cat_Descr varchar (250) NULL, P_KA varchar (100) NULL)" & vbLf &
        "CREATE TABLE Pro_OikTimol (TimolID int IDENTITY (1, 1) NOT NULL, Xrisi smallint NULL, TimolNum varchar (50) NULL, TimolSeira varchar (50) NULL, " &
        "TimolDateEkdos datetime NULL, TimoldateParal datetime NULL, TimolTmimaID int NULL, TimolYpirID int NULL, TimolTypeID int NULL, TimolPromithID int NULL, " &
        "TimolKatigID int NULL, TimolPerigr varchar (255) NULL, OikExodaID int NULL, OmadKratisID int NULL, TimolSxolia text NULL, TimolApothID int NULL, " &
        "OikTimolAnathID tinyint NULL, TimolApofasi varchar (50) NULL, P_ID int NULL, Extra_ID int NULL, Extra_Descr varchar (255) NULL)" & vbLf &
        "CREATE TABLE Pro_OikTimolDetail (TimolDetailID int IDENTITY (1, 1) NOT NULL, TimolID int NULL, OikEidosID int NULL, TimolDetailPerigr varchar (100) NULL, " &
        "MonadaMetris varchar (50) NULL, Posotita real NULL, TimiMonados float NULL, EkptosiPerc real NULL, EkptosiPoso float NULL, KatharoPoso float NULL, " &
        "FPAPoso float NULL, TimolDKatigID smallint NULL, FPAPerc float NULL)" & vbLf &
        "ALTER TABLE Pro_Timol_Cat_KA ADD CONSTRAINT PK_Pro_Timol_Cat_KA PRIMARY KEY CLUSTERED (P_ID)" & vbLf &
        "ALTER TABLE Pro_OikTimol ADD CONSTRAINT Pro_OikTimol_PK PRIMARY KEY NONCLUSTERED (TimolID)" & vbLf &
        "ALTER TABLE Pro_OikTimolDetail ADD CONSTRAINT Pro_OikTimolDetail_PK PRIMARY KEY NONCLUSTERED (TimolDetailID)" & vbLf &
        "ALTER TABLE Pro_OikTimolDetail ADD CONSTRAINT FK_Pro_OikTimolDetail_Pro_OikTimol FOREIGN KEY (TimolID) REFERENCES Pro_OikTimol (TimolID)"

End Class

<CollectionDefinition("db")>
Public Class DbCollection
    Implements ICollectionFixture(Of DbFixture)
End Class

''' <summary>
''' Base of the database tests: they run one at a time on the shared fixture, under the Greek
''' culture the program's users have.
''' </summary>
<Collection("db")>
Public MustInherit Class DbTest
    Protected ReadOnly Fx As DbFixture
    Private Shared Counter As Integer

    Protected Sub New(ByVal fx As DbFixture)
        Me.Fx = fx
        Thread.CurrentThread.CurrentCulture = New CultureInfo("el-GR")
        Globals.SetConString(fx.MainConString)
        Globals.Do_Trace = False
    End Sub

    ''' <summary>A text no other test uses, starting with the given prefix.</summary>
    Protected Shared Function Uniq(ByVal prefix As String) As String
        Return prefix & Interlocked.Increment(Counter).ToString("000")
    End Function

    ''' <summary>The first value of a query on the main database; the values are bound as @p0, @p1, ...</summary>
    Protected Function Scalar(ByVal sql As String, ByVal ParamArray values As Object()) As Object
        Using cn As New SqlConnection(Globals.ConString)
            cn.Open()
            Using cmd As SqlCommand = DbFixture.Command(sql, cn, values)
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    ''' <summary>The rows of a query on the main database; the values are bound as @p0, @p1, ...</summary>
    Protected Function GetDataSet(ByVal sql As String, ByVal ParamArray values As Object()) As DataSet
        Using cn As New SqlConnection(Globals.ConString)
            Using da As New SqlDataAdapter(DbFixture.Command(sql, cn, values))
                Dim ds As New DataSet
                da.Fill(ds)
                Return ds
            End Using
        End Using
    End Function

    ''' <summary>Runs a statement on the main database; the values are bound as @p0, @p1, ...</summary>
    Protected Sub Exec(ByVal sql As String, ByVal ParamArray values As Object())
        DbFixture.Exec(Globals.ConString, sql, values)
    End Sub

    ''' <summary>The item of a loaded collection whose key property has the given value, or Nothing.</summary>
    Protected Shared Function Find(ByVal col As IEnumerable, ByVal key As String, ByVal id As Long) As Object
        For Each o As Object In col
            If CLng(CallByName(o, key, CallType.Get)) = id Then Return o
        Next
        Return Nothing
    End Function

    Protected Shared Function Count(ByVal col As IEnumerable) As Integer
        Dim n As Integer
        For Each o As Object In col
            n += 1
        Next
        Return n
    End Function

    Protected Shared Function AllControls(ByVal p As System.Windows.Forms.Control) As List(Of System.Windows.Forms.Control)
        Dim l As New List(Of System.Windows.Forms.Control)
        For Each c As System.Windows.Forms.Control In p.Controls
            l.Add(c)
            l.AddRange(AllControls(c))
        Next
        Return l
    End Function

    ''' <summary>Answers Mono's message box with a button (OK, Cancel, Yes, No) and returns its text.</summary>
    Protected Shared Function AnswerBox(ByVal box As System.Windows.Forms.Form, ByVal answer As System.Windows.Forms.DialogResult) As String
        Dim flags As Reflection.BindingFlags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        Dim text As String = CStr(box.GetType().GetField("msgbox_text", flags).GetValue(box))
        Dim handler As String = If(answer = System.Windows.Forms.DialogResult.OK, "Ok", answer.ToString()) & "Click"
        box.GetType().GetMethod(handler, flags).Invoke(box, New Object() {Nothing, EventArgs.Empty})
        Return text
    End Function
End Class
