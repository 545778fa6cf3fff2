Imports System.Data.SqlClient
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

''' <summary>
''' The Globals rules the jobs rest on, Update.lfw's version, and the error paths: a delete the
''' foreign keys refuse, a duplicate A/A, a wrong password, an unknown database.
''' </summary>
Public Class GlobalsDbTests
    Inherits DbTest

    ''' <summary>
    ''' Each test here gets the shared fixture through DbTest, whose constructor sets the Greek
    ''' culture, points Globals at the main database and turns tracing off before every test.
    ''' </summary>
    Public Sub New(ByVal fx As DbFixture)
        MyBase.New(fx)
    End Sub

    <Fact>
    Public Sub Vehicle_Exists_MatchesThePlateExactly()
        ' Uniq gives a plate no other test in this run uses, so the exact-match checks cannot meet
        ' a vehicle another test added to the shared database.
        Dim plate As String = Uniq("ΝΙΚ-")
        DataJobsTests.NewVehicle(plate)
        Assert.True(Globals.Vehicle_Exists(plate))
        ' Appending one character must give no match, so a stored plate that only starts with the
        ' searched text does not count.
        Assert.False(Globals.Vehicle_Exists(plate & "9"))
        ' The server compares without case (the search form finds it), the program's own check then with it.
        Assert.Equal(1, Load_Data.LoadAllVehicleFromDb("", "", "", "", plate.ToLower(), "", "", "", -1).Count)
        Assert.False(Globals.Vehicle_Exists(plate.ToLower()))
    End Sub

    <Fact>
    Public Sub Get_R_AA_And_Check_R_AA_Exist_FollowTheHighestNumber()
        Dim vid As Long = DataJobsTests.NewVehicle()
        ' Get_R_AA is read before any repair uses it, so the number it returns is not yet taken.
        Dim aa As Integer = Globals.Get_R_AA()
        Assert.False(Globals.Check_R_AA_Exist(aa))
        ' Skipping ten numbers shows that Get_R_AA follows the highest A/A rather than counting
        ' rows: with aa = 5 the repair takes 15, and the next number offered is 16.
        Provide_Data.AddSqlRepair(New Repair With {.Vehicle_ID = vid, .R_AA = aa + 10})
        Assert.True(Globals.Check_R_AA_Exist(aa + 10))
        Assert.Equal(aa + 11, Globals.Get_R_AA())
    End Sub

    <Fact>
    Public Sub Licence_Expired_ComparesBothDatesWithTheExpiryDay()
        ' The licence ends on 30 June 2030. A date on that day is not expired, 1 July is, and an
        ' empty date is not checked, so two empty dates give False.
        Dim did As Long = DataJobsTests.NewDriver(New Date(2030, 6, 30))
        Assert.False(Globals.Licence_Expired(CStr(did), "2030-06-01", "2030-06-30"))
        Assert.False(Globals.Licence_Expired(CStr(did), "2030-06-01", ""))
        Assert.True(Globals.Licence_Expired(CStr(did), "2030-06-01", "2030-07-01"))
        Assert.True(Globals.Licence_Expired(CStr(did), "", "2030-07-01"))
        Assert.False(Globals.Licence_Expired(CStr(did), "", ""))
    End Sub

    <Fact>
    Public Sub Insurance_HasExpired_NeedsBothDatesInsideOneContract()
        Dim vid As Long = DataJobsTests.NewVehicle()
        ' A single contract covers 1 January to 30 June 2024.
        Provide_Data.AddSqlInsurance(New Insurance With {.Vehicle_ID = vid, .Ins_FromDate = New Date(2024, 1, 1), .Ins_ToDate = New Date(2024, 6, 30)})
        Assert.False(Globals.Insurance_HasExpired(CStr(vid), "2024-01-01", "2024-06-30"))
        ' The span 30 June to 1 July crosses the contract's end, so it counts as expired even
        ' though its first day is covered.
        Assert.True(Globals.Insurance_HasExpired(CStr(vid), "2024-06-30", "2024-07-01"))
        ' A start date one day before the contract is already outside it when no end date is
        ' given. With both dates empty the result is False.
        Assert.True(Globals.Insurance_HasExpired(CStr(vid), "2023-12-31", ""))
        Assert.False(Globals.Insurance_HasExpired(CStr(vid), "", ""))
    End Sub

    <Fact>
    Public Sub Demo_Count_SeesAtMostTwentyRows()
        Assert.Equal(0.0F, Globals.Demo_Count("elataaddress"))
        For i As Integer = 1 To 21
            ' Twenty-one rows go in but Demo_Count returns 20, so its result is capped and does
            ' not follow the real number of rows.
            Exec("INSERT INTO elataaddress (street, no, zip) VALUES ('Κύπρου', @p0, 41222)", CStr(i))
        Next
        Assert.Equal(20.0F, Globals.Demo_Count("elataaddress"))
    End Sub

    <Fact>
    Public Sub Trace_WritesOneRowPerChangedColumn_WhenTracingIsOn()
        Dim before As New Department With {.Dep_Descr = "Κίνησης"}
        Dim after As New Department With {.Dep_Descr = "Καθαριότητας"}
        ' The department is stored first so that its identity becomes the Trace_RecID the query
        ' below filters on. Before takes the same id, so the update compares one record.
        after.Dep_ID = Provide_Data.AddSqlDepartment(after)
        before.Dep_ID = after.Dep_ID
        Globals.User_ID = 1
        ' DbTest's constructor set Do_Trace to False, so this call must write nothing, as the zero
        ' count shows.
        Globals.Trace("Insert", Nothing, after)
        Assert.Equal(0, CInt(Scalar("select count(*) from Trace_Activity where Trace_Procedure like '%: Department' and Trace_RecID = @p0", after.Dep_ID)))

        ' Tracing is switched on by storing the setting and then reading it back with
        ' Check_Trace_State, and the assert confirms that Do_Trace follows it.
        Globals.Enable_Trace(1)
        Globals.Check_Trace_State()
        Assert.True(Globals.Do_Trace)
        Globals.Trace("Insert", Nothing, after)
        ' The four calls yield three rows. The insert gives one, this update gives one for
        ' Dep_Descr (the only column that differs), the update of a record with itself gives none,
        ' and the delete gives one.
        Globals.Trace("UpDate", before, after)
        Globals.Trace("UpDate", after, after)
        Globals.Trace("Delete", Nothing, after)
        ' The setting is switched off again so that it does not stay on for later tests on the
        ' shared database.
        Globals.Enable_Trace(0)
        Globals.Check_Trace_State()
        Assert.False(Globals.Do_Trace)
        Dim ds As DataSet = GetDataSet("select Trace_Procedure, Trace_Column_Name, Trace_Old_Value, Trace_New_Value, Trace_UserID from Trace_Activity where Trace_Procedure like '%: Department' and Trace_RecID = @p0 order by TraceID", after.Dep_ID)
        Dim rows As DataRowCollection = ds.Tables(0).Rows
        Assert.Equal(3, rows.Count)
        ' The procedure text is the Greek for "insert into table" or "delete in table" followed by
        ' the class name, which the '%: Department' filter matches.
        Assert.Equal("ΕΙΣΑΓΩΓΗ ΣΕ ΠΙΝΑΚΑ: Department", rows(0)("Trace_Procedure"))
        Assert.Equal("Dep_Descr", rows(1)("Trace_Column_Name"))
        Assert.Equal("Κίνησης", rows(1)("Trace_Old_Value"))
        Assert.Equal("Καθαριότητας", rows(1)("Trace_New_Value"))
        Assert.Equal("ΔΙΑΓΡΑΦΗ ΣΕ ΠΙΝΑΚΑ: Department", rows(2)("Trace_Procedure"))
        ' The user comes from Globals.User_ID, which was set to 1 before tracing.
        Assert.Equal(1, CInt(rows(2)("Trace_UserID")))
    End Sub

    <Fact>
    Public Sub Vehicle_Km_TakesTheLastMovement()
        Dim vid As Long = DataJobsTests.NewVehicle()
        ' A vehicle with no movements gives Nothing, not an empty string.
        Assert.Null(Globals.Get_Vehicles_LastAction_Km(CStr(vid)))
        ' Each movement takes a fresh order number from Get_AA_Kinisis, because a repeated one is
        ' refused by a unique key, as the duplicate test below shows.
        Provide_Data.AddSqlF_Action(New F_Action With {.Vehicle_ID = vid, .Action_Date_End = New Date(2024, 2, 2), .Action_End_Km = "2200", .Action_Order_No = Globals.Get_AA_Kinisis()})
        Provide_Data.AddSqlF_Action(New F_Action With {.Vehicle_ID = vid, .Action_Date_End = New Date(2024, 2, 1), .Action_End_Km = "2100", .Action_Order_No = Globals.Get_AA_Kinisis()})
        ' This movement has no end date and is entered last. So 2300 is the newest by entry, while
        ' 2200 (2 February) ends latest among the dated ones, ahead of 2100 (1 February).
        Provide_Data.AddSqlF_Action(New F_Action With {.Vehicle_ID = vid, .Action_End_Km = "2300", .Action_Order_No = Globals.Get_AA_Kinisis()})
        ' The last one entered, whatever its date.
        Assert.Equal("2300", Globals.Get_Vehicles_LastAction_Km(CStr(vid)))
        ' The one that ended last, among those with an end date.
        Globals.Update_Vehicle_EndKm(CStr(vid))
        Assert.Equal("2200", Load_Data.LoadVehicleFromDb(vid).Vehicle_End_Km)
    End Sub

    <Fact>
    Public Sub MaxUpdateVersion_OfUpdateLfw_IsTheVersionANewDatabaseHas()
        ' The highest version in Update.lfw must equal the one FleetManage.sql writes, so a
        ' database made from the script is already at the latest version.
        Dim ver As Integer = Globals.MaxUpdateVersion("")
        Assert.True(ver > 0)
        Assert.Equal(ver, CInt(Scalar("select Version_No from Torlafen_db_Version")))
    End Sub

    <Fact>
    Public Sub Delete_RefusedByForeignKey_NamesTheConstraintTheFormsLookFor()
        Dim vid As Long = DataJobsTests.NewVehicle()
        ' The event hangs on the movement and the movement on the vehicle, so each of the two
        ' deletes below is blocked by a different foreign key.
        Dim aid As Long = Provide_Data.AddSqlF_Action(New F_Action With {.Vehicle_ID = vid, .Action_Order_No = Globals.Get_AA_Kinisis()})
        Provide_Data.AddSqlEvent(New F_Event With {.Action_ID = aid, .Event_Text = "Βλάβη"})
        ' frm_EditVehicles: a vehicle with movements.
        Dim ex As SqlException = Assert.Throws(Of SqlException)(Sub() Provide_Data.DeleteSqlVehicle(vid))
        Assert.Contains("FK", ex.Message)
        ' frm_EditF_Action: a movement with events.
        ex = Assert.Throws(Of SqlException)(Sub() Provide_Data.DeleteSqlF_Action(aid))
        Assert.Contains("constraint 'Event", ex.Message)
        ' The refused delete leaves the movement in place, and it still loads with its Action_ID.
        Assert.NotNull(Load_Data.LoadF_ActionFromDb(aid).Action_ID)
    End Sub

    <Fact>
    Public Sub Duplicate_AA_IsRefusedWithTheNamesTheFormsLookFor()
        Dim vid As Long = DataJobsTests.NewVehicle()
        ' Adding the same object twice repeats its A/A. The fuel and repair messages name their
        ' unique indexes, while the movement's message is matched only as a UNIQUE KEY constraint.
        Dim f As New Fuel_Purchase With {.Vehicle_ID = vid, .F_AA = Globals.Get_F_AA()}
        Provide_Data.AddSqlFuel_Purchase(f)
        Assert.Contains("IX_F_AA_Fuel_Purchase", Assert.Throws(Of SqlException)(Sub() Provide_Data.AddSqlFuel_Purchase(f)).Message)
        Dim r As New Repair With {.Vehicle_ID = vid, .R_AA = Globals.Get_R_AA()}
        Provide_Data.AddSqlRepair(r)
        Assert.Contains("IX_R_AA_Repair", Assert.Throws(Of SqlException)(Sub() Provide_Data.AddSqlRepair(r)).Message)
        Dim a As New F_Action With {.Vehicle_ID = vid, .Action_Order_No = Globals.Get_AA_Kinisis()}
        Provide_Data.AddSqlF_Action(a)
        Assert.Contains("UNIQUE KEY constraint", Assert.Throws(Of SqlException)(Sub() Provide_Data.AddSqlF_Action(a)).Message)
    End Sub

    <Fact>
    Public Sub Login_FindsTheFirstUserOnlyWithItsPassword()
        ' User 1 exists in every database made from FleetManage.sql, and its stored password comes
        ' back in UserPass as typed.
        Dim u As AppUser = Load_Data.LoadAppUserFromDbWithUserName("admin", "admin")
        Assert.Equal(1, CInt(u.UserID))
        Assert.Equal("admin", u.UserPass)
        ' A wrong name or a wrong password gives Nothing rather than an exception.
        Assert.Null(Load_Data.LoadAppUserFromDbWithUserName("wrong", "admin"))
        Assert.Null(Load_Data.LoadAppUserFromDbWithUserName("admin", "nobody"))
    End Sub

    <Fact>
    Public Sub UnknownDatabase_GivesAClosedConnection()
        ' The Finally puts the main string back, so later tests on the shared fixture are not left
        ' pointing at a missing database.
        Globals.SetConString(Fx.ConString("NoSuchDatabase"))
        Try
            ' GetNewConnection returns the connection unopened instead of throwing, and only the
            ' load that follows fails, with InvalidOperationException.
            Assert.Equal(ConnectionState.Closed, Globals.GetNewConnection().State)
            Assert.Throws(Of InvalidOperationException)(Sub() Load_Data.LoadAllVehicleFromDb(-1))
        Finally
            Globals.SetConString(Fx.MainConString)
        End Try
    End Sub

End Class
