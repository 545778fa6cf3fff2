Imports System.Collections.Generic
Imports System.Data.SqlClient
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

''' <summary>
''' The DAL's calls that no screen of the shipped program uses yet: users, roles and rights,
''' signatures, report definitions, pre-invoices in the financial database, and the
''' municipality lists (Ota, Nomos, Nomarxia, DD).
''' </summary>
Public Class AdminJobsTests
    Inherits DbTest

    ''' <summary>
    ''' Passes the fixture on to the DbTest base class.
    ''' </summary>
    Public Sub New(ByVal fx As DbFixture)
        MyBase.New(fx)
    End Sub

    ''' <summary>
    ''' User 1 must hold every value of the Actions enum. The action IDs loaded for that user are
    ''' gathered into a list, and each enum value is then looked up in it. Adding a value to Actions
    ''' without granting it to user 1 makes this test fail.
    ''' </summary>
    <Fact>
    Public Sub FirstUser_HoldsEveryActionTheScreensCheck()
        Dim ids As New List(Of Integer)
        ' CInt is needed so each ActionID fits the Integer list and compares equal to the Integer
        ' enum values below.
        For Each a As Action In Load_Data.LoadActionsForUser(1)
            ids.Add(CInt(a.ActionID))
        Next
        ' GetValues returns the enum's values as objects; the Integer loop variable converts each
        ' one.
        For Each id As Integer In [Enum].GetValues(GetType(Actions))
            Assert.Contains(id, ids)
        Next
    End Sub

    ''' <summary>
    ''' Round trip of a user, a role linked to that user, and one right of the role. It ends with
    ''' the two ways of deleting a user: the plain delete and the transactional one.
    ''' </summary>
    <Fact>
    Public Sub User_Role_Right_Jobs()
        Dim u As New AppUser With {.UserName = Uniq("user"), .UserPass = "nikos2024", .UserFullName = "Ελένη Κ."}
        ' The id from AddSqlAppUser is stored on u, so the update and the lookups below address
        ' this same row.
        u.UserID = Provide_Data.AddSqlAppUser(u)
        ' The lookup is given the password first and the user name second. Finding the row with
        ' the original password shows the add stored both.
        Assert.Equal(u.UserID, Load_Data.LoadAppUserFromDbWithUserName("nikos2024", u.UserName).UserID)
        u.UserFullName = "Ελένη Καρρά"
        u.UserPass = "κλειδί-Ελένης"
        Provide_Data.UpdateSqlAppUser(u)
        ' The same lookup succeeds with the new password, so UpdateSqlAppUser writes the password
        ' as well as the full name.
        Assert.Equal(u.UserID, Load_Data.LoadAppUserFromDbWithUserName("κλειδί-Ελένης", u.UserName).UserID)
        Assert.Equal("Ελένη Καρρά", Load_Data.LoadAppUserFromDb(u.UserID).UserFullName)

        ' Uniq gives a description that other tests do not use, so the filtered search below is
        ' not confused by their rows.
        Dim r As New Role With {.RoleDescr = Uniq("Γραμματεία "), .AppID = 71}
        r.RoleID = Provide_Data.AddSqlRole(r)
        r.RoleDescr = r.RoleDescr & " Κίνησης"
        Provide_Data.UpdateSqlRole(r)
        ' The search filters by the renamed description and application "71". Find then picks this
        ' RoleID out of the result, so a match shows the update stored the longer description.
        Assert.NotNull(Find(Load_Data.LoadAllRoleFromDb("", r.RoleDescr, "71", -1), "RoleID", r.RoleID))
        Provide_Data.AddSqlUserRole(New UserRole With {.UserID = u.UserID, .RoleID = r.RoleID})
        ' The user is linked only to r, and r holds only action 5. The next asserts depend on
        ' exactly this one path.
        Provide_Data.AddSqlUserRight(New UserRight With {.RoleID = r.RoleID, .ActionID = 5})
        Assert.Equal(r.RoleDescr, Load_Data.LoadUserRoleFromDb(u.UserID, r.RoleID).RoleDescr)
        ' The role id is passed as a string filter. A count of 1 is the single right just added.
        Assert.Equal(1, Load_Data.LoadAllUserRightFromDb(CStr(r.RoleID), "", "71", -1).Count)
        ' LoadActionsForUser reaches actions through the user's roles. With one role carrying one
        ' right, the result is one action whose ID is 5.
        Dim acts As ActionCollection = Load_Data.LoadActionsForUser(CInt(u.UserID))
        Assert.Equal(1, acts.Count)
        Assert.Equal(5, CInt(acts(0).ActionID))

        ' The transactional role delete succeeds even though r still has a user link and a right.
        ' Afterwards the user reaches no action, so the count drops from 1 to 0.
        Provide_Data.DeleteSqlRoleTrans(r.RoleID)
        Assert.Equal(0, Load_Data.LoadActionsForUser(CInt(u.UserID)).Count)

        ' A user who still holds a role cannot go alone; the transactional delete takes the links first.
        Provide_Data.AddSqlUserRole(New UserRole With {.UserID = u.UserID, .RoleID = 1})
        ' The link is to role 1 because r no longer exists. That remaining link is what makes the
        ' plain delete throw.
        Assert.Throws(Of SqlException)(Sub() Provide_Data.DeleteSqlAppUser(u.UserID))
        Provide_Data.DeleteSqlAppUserTrans(u.UserID)
        ' Nothing comes back for the user's name and password, so the transactional delete removed
        ' the user row itself, not only its links.
        Assert.Null(Load_Data.LoadAppUserFromDbWithUserName("κλειδί-Ελένης", u.UserName))
    End Sub

    ''' <summary>
    ''' Application 72 gets one role with a user link and a right. The delete is tried first with
    ''' the right still in place, then again after the right is removed.
    ''' </summary>
    <Fact>
    Public Sub Application_Job_AndItsTransactionalDelete()
        Dim a As New Application With {.AppID = 72, .AppName = "Μισθοδοσία", .AppVer = "1.0", .IsActive = True}
        ' The AppID is chosen by the caller, and the add returns that same value as a Long, 72L.
        Assert.Equal(72L, Provide_Data.AddSqlApplication(a))
        a.AppText = "Μισθοδοσία προσωπικού"
        Provide_Data.UpdateSqlApplication(a)
        Assert.Equal("Μισθοδοσία προσωπικού", Load_Data.LoadApplicationFromDb(72).AppText)
        Dim rid As Long = Provide_Data.AddSqlRole(New Role With {.RoleDescr = "Λογιστήριο", .AppID = 72})
        Provide_Data.AddSqlUserRole(New UserRole With {.UserID = 1, .RoleID = rid})
        Provide_Data.AddSqlUserRight(New UserRight With {.RoleID = rid, .ActionID = 5})
        ' The role's rights are not among what it deletes: the foreign key stops it, and the
        ' transaction takes back the user links already deleted.
        Assert.Throws(Of SqlException)(Sub() Provide_Data.DeleteSqlApplicationTrans(72))
        ' The link of user "1" to the role survives the failed call. That is the rollback the
        ' comment above describes.
        Assert.Equal(1, Load_Data.LoadAllUserRoleFromDb("1", CStr(rid), -1).Count)
        ' Removing the role's rights must come before the second attempt, because the
        ' transactional delete does not remove them itself.
        Provide_Data.DeleteSqlUserRightForRole(rid)
        Provide_Data.DeleteSqlApplicationTrans(72)
        ' Both the application and its roles are gone. Each search takes the AppID "72" as a
        ' string filter.
        Assert.Equal(0, Load_Data.LoadAllApplicationFromDb("72", "", "", "", "", "", -1).Count)
        Assert.Equal(0, Load_Data.LoadAllRoleFromDb("", "", "72", -1).Count)
    End Sub

    ''' <summary>
    ''' The signature is saved with S_Def set. Globals.Get_Def_Signature follows it through the
    ''' update and returns nothing once it is deleted.
    ''' </summary>
    <Fact>
    Public Sub Signature_Job_AndTheDefaultOne()
        Dim s As New Torlafen_Signatures With {.S_Title = Uniq("Ο Δήμαρχος "), .S_Text = "Ιωάννης Παπαδόπουλος", .S_Def = True}
        s.S_ID = Provide_Data.AddSqlTorlafen_Signatures(s)
        s.S_Text = "Ιωάννης Γ. Παπαδόπουλος"
        Provide_Data.UpdateSqlTorlafen_Signatures(s)
        Dim found As Torlafen_Signatures = Find(Load_Data.LoadAllTorlafen_SignaturesFromDb("", s.S_Title, -1), "S_ID", s.S_ID)
        Assert.Equal("Ιωάννης Γ. Παπαδόπουλος", found.S_Text)
        ' Get_Def_Signature returns a DataSet. The first row of its first table carries the
        ' updated S_Text, so it reads this signature's current row.
        Assert.Equal("Ιωάννης Γ. Παπαδόπουλος", CStr(Globals.Get_Def_Signature().Tables(0).Rows(0)("S_Text")))
        Provide_Data.DeleteSqlTorlafen_Signatures(s.S_ID)
        ' Zero rows means no other signature is marked default in the test database at this point.
        Assert.Equal(0, Globals.Get_Def_Signature().Tables(0).Rows.Count)
    End Sub

    ''' <summary>
    ''' Report round trip. It covers the two-digit tag the add assigns and a parameter that the
    ''' report's delete takes with it.
    ''' </summary>
    <Fact>
    Public Sub Report_Job_WithParameters()
        Dim rep As New Report With {.ReportTitle = Uniq("Κινήσεις "), .SQLQuery = "select * from F_Action where Vehicle_ID = @ID",
                                    .ReportType = "GENERAL", .Sequence = 1, .ReportFileName = "rpt_F_Action.rpt", .ReportCategory = "1"}
        ' The tag is read before the add, because the add stores the current MaxReport_TagName
        ' value on the new row.
        Dim tag As String = Globals.MaxReport_TagName()
        rep.ReportID = Provide_Data.AddSqlReport(rep)
        ' Scalar reads the stored Tag_Name straight from Torlafen_Reports for the new ReportID.
        Assert.Equal(tag, CStr(Scalar("select Tag_Name from Torlafen_Reports where ReportID = @p0", rep.ReportID)))
        ' After the add, the next tag is the old one plus one, written with two digits. For
        ' example, "07" becomes "08" and "09" becomes "10".
        Assert.Equal((CInt(tag) + 1).ToString("00"), Globals.MaxReport_TagName())
        rep.Sequence = 2
        Provide_Data.UpdateSqlReport(rep)
        ' The parameter's Name "@ID" is the placeholder used in the report's SQLQuery.
        Provide_Data.AddSqlReportParameter(New ReportParameter With {.ReportID = rep.ReportID, .Caption = "Όχημα", .Name = "@ID",
                                                                     .ParameterType = "Number", .SQLQuery = "select Vehicle_ID, Vehicle_PlateNo from Vehicle", .Sequence = 1})
        ' The sequence filter "2" matches only because UpdateSqlReport stored the new Sequence
        ' value.
        Dim found As Report = Find(Load_Data.LoadAllReportsFromDb("", rep.ReportTitle, "GENERAL", "2", -1), "ReportID", rep.ReportID)
        Assert.Equal("rpt_F_Action.rpt", found.ReportFileName)
        Dim p As ReportParameter = Load_Data.LoadAllReportParametersFromDb("", CStr(rep.ReportID), "", "", "", "", -1)(0)
        Assert.Equal("@ID", p.Name)

        ' DeleteSqlReport is called alone, yet the parameter search by ReportID comes back empty
        ' afterwards.
        Provide_Data.DeleteSqlReport(rep.ReportID)
        Assert.Equal(0, Load_Data.LoadAllReportParametersFromDb("", CStr(rep.ReportID), "", "", "", "", -1).Count)
        Assert.Null(Find(Load_Data.LoadAllReportsFromDb(CStr(rep.ReportID), "", "", "", -1), "ReportID", rep.ReportID))
    End Sub

    ''' <summary>
    ''' Pre-invoice category, header and one detail line in the financial database. It checks the
    ''' joins to supplier and expense kind, and the delete order the foreign keys require.
    ''' </summary>
    <Fact>
    Public Sub PreInvoice_Job_InTheFinancialDatabase()
        Dim cat As New Pro_Timol_Cat_KA With {.P_KA = "20.6641", .P_Cat_Descr = Uniq("Καύσιμα "), .P_App_ID = 71}
        ' The P_ID returned here links the header below to this category.
        cat.P_ID = Provide_Data.AddSqlPro_Timol_Cat_KA(cat)
        cat.P_Cat_Descr = cat.P_Cat_Descr & " οχημάτων"
        Provide_Data.UpdateSqlPro_Timol_Cat_KA(cat)
        Assert.NotNull(Find(Load_Data.LoadAllPro_Timol_Cat_KAFromDb(CStr(cat.P_ID), "", "", -1), "P_ID", cat.P_ID))

        ' TimolPromithID, OikExodaID and TimolTmimaID point at rows with id 1, which the searches
        ' below join to.
        Dim t As New Pro_Timol With {.Xrisi = 2024, .TimolNum = Uniq("Π"), .TimolSeira = "Α", .TimolDateEkdos = New Date(2024, 7, 1),
                                     .TimolPromithID = 1, .OikExodaID = 1, .TimolTmimaID = 1, .P_ID = cat.P_ID, .Extra_ID = 5, .Extra_Descr = "ΚΗΙ-1234"}
        t.TimolID = Provide_Data.AddSqlPro_Timol(t)
        t.TimolPerigr = "Καύσιμα Ιουλίου"
        Provide_Data.UpdateSqlPro_Timol(t)
        ' The line starts at 100 units of 1.5 with FPAPerc 24. The quantity is then raised to 120,
        ' which the read further down must show.
        Dim d As New Pro_Timol_Detail With {.TimolID = t.TimolID, .OikEidosID = 1, .TimolDetailPerigr = "Πετρέλαιο", .Posotita = 100, .TimiMonados = 1.5, .FPAPerc = 24}
        d.TimolDetailID = Provide_Data.AddSqlPro_Timol_Detail(d)
        d.Posotita = 120
        Provide_Data.UpdateSqlPro_Timol_Detail(d)

        ' Filters used: year "2024", issue dates from and to "2024-07-01", series "Α", the unique
        ' number and the category id. Find then selects this header.
        Dim found As Pro_Timol = Find(Load_Data.LoadAllPro_TimolFromDb("", "2024", "", "", "2024-07-01", "2024-07-01", "Α", t.TimolNum, CStr(cat.P_ID), "1", -1), "TimolID", t.TimolID)
        Assert.Equal("Καύσιμα Ιουλίου", found.TimolPerigr)
        ' OikPromEponymia is not stored on the header; it comes from supplier 1 through
        ' TimolPromithID.
        Assert.Equal("ΠΕΤΡΕΛΑΙΑ ΘΕΣΣΑΛΙΑΣ Α.Ε.", found.OikPromEponymia)
        Dim fd As Pro_Timol_Detail = Find(Load_Data.LoadAllPro_Timol_DetailFromDb("", CStr(t.TimolID), "", -1), "TimolDetailID", d.TimolDetailID)
        Assert.Equal(120D, CDec(fd.Posotita))
        ' OikEidosDescr is joined in through OikEidosID 1.
        Assert.Equal("Πετρέλαιο κίνησης", fd.OikEidosDescr)
        ' The lines of a supplier's pre-invoices, by the supplier's tax number (OikProm 1, 094012345).
        Assert.NotNull(Find(Load_Data.LoadAllPro_Timol_DetailFromDb("", "", "094012345", -1), "TimolDetailID", d.TimolDetailID))
        ' Another supplier's tax number finds none of this header's lines, so the third filter
        ' really narrows the result.
        Assert.Null(Find(Load_Data.LoadAllPro_Timol_DetailFromDb("", "", "045678901", -1), "TimolDetailID", d.TimolDetailID))

        ' A header with lines is refused until its lines are gone.
        Assert.Throws(Of SqlException)(Sub() Provide_Data.DeleteSqlPro_Timol(t.TimolID))
        ' The lines are deleted by header id, with the first argument empty. Only after that can
        ' the header go, and then the category it points at.
        Provide_Data.DeleteSqlPro_Timol_Detail("", CStr(t.TimolID))
        Provide_Data.DeleteSqlPro_Timol(t.TimolID)
        Provide_Data.DeleteSqlPro_Timol_Cat_KA(cat.P_ID)
        ' With only the id filter set, a count of 0 confirms the header is gone.
        Assert.Equal(0, Load_Data.LoadAllPro_TimolFromDb(CStr(t.TimolID), "", "", "", "", "", "", "", "", "", -1).Count)
    End Sub

    ''' <summary>
    ''' Existing supplier rows in the financial database are read with their tax office and city
    ''' descriptions joined in.
    ''' </summary>
    <Fact>
    Public Sub Suppliers_AreReadFromTheFinancialDatabase()
        Dim p As OikProm = Load_Data.LoadOikPromFromDb(2)
        Assert.Equal("ΠΑΠΑΔΟΠΟΥΛΟΣ ΙΩΑΝΝΗΣ", p.OikPromEponymia)
        Assert.Equal("Β΄ ΛΑΡΙΣΑΣ", p.OikDoyDescr)
        Assert.Equal("ΤΥΡΝΑΒΟΣ", p.OikPoliDescr)
        ' The name filter "πετρ" matches part of a name and finds exactly one supplier in this
        ' data.
        Assert.Equal(1, Load_Data.LoadAllOikPromFromDb("", "πετρ", "", -1).Count)
        ' The third filter is the tax number, and it selects supplier 3.
        Assert.Equal(3, CInt(Load_Data.LoadAllOikPromFromDb("", "", "998877666", -1)(0).OikPromID))
    End Sub

    ''' <summary>
    ''' Builds the chain Nomos, Nomarxia, Ota, DD, each pointing at the one before. It then deletes
    ''' them from the end back.
    ''' </summary>
    <Fact>
    Public Sub Municipality_Lists_Jobs()
        Dim nomos As New Nomos With {.NomosDescr = Uniq("Λάρισας ")}
        nomos.NomosID = Provide_Data.AddSqlNomos(nomos)
        nomos.NomosDescr = nomos.NomosDescr & "."
        Provide_Data.UpdateSqlNomos(nomos)
        ' Reading by id returns the description with the added period.
        Assert.Equal(nomos.NomosDescr, Load_Data.LoadNomosFromDb(nomos.NomosID).NomosDescr)

        Dim nx As New Nomarxia With {.NomarxDescr = Uniq("Ν.Α. Λάρισας "), .NomosID = nomos.NomosID}
        nx.NomarxID = Provide_Data.AddSqlNomarxia(nx)
        ' The update is made with unchanged values. The search then checks that the Nomarxia row
        ' carries its Nomos description by join.
        Provide_Data.UpdateSqlNomarxia(nx)
        Assert.Equal(nomos.NomosDescr, CType(Find(Load_Data.LoadAllNomarxiaFromDb("", nx.NomarxDescr, CStr(nomos.NomosID), -1), "NomarxID", nx.NomarxID), Nomarxia).NomosDescr)

        Dim ota As New Ota With {.OtaDescr = Uniq("Δήμος Τυρνάβου "), .IsDimos = True, .NomosID = nomos.NomosID, .NomarxID = nx.NomarxID, .OtaPopul = 25000, .Kod_Eklog = "1234"}
        ota.OtaID = Provide_Data.AddSqlOta(ota)
        ota.OtaPopul = 26000
        Provide_Data.UpdateSqlOta(ota)
        ' The result must carry the new population, 26000 rather than 25000, and the Nomos
        ' description joined in.
        Dim fo As Ota = Find(Load_Data.LoadAllOtaFromDb("", "1", ota.OtaDescr, CStr(nomos.NomosID), "", "", "", "12", -1), "OtaID", ota.OtaID)
        Assert.Equal(26000, CInt(fo.OtaPopul))
        Assert.Equal(nomos.NomosDescr, fo.NomosDescr)

        Dim dd As New DD With {.OtaID = ota.OtaID, .DDDescr = Uniq("Δ.Δ. Αμπελώνα "), .DDIsEdra = True, .DDPopul = 7000}
        dd.DDID = Provide_Data.AddSqlDD(dd)
        dd.DDXaraktir = "ΑΜΠ"
        Provide_Data.UpdateSqlDD(dd)
        ' The found DD carries the DDXaraktir set by the update and its Ota's description.
        Dim df As DD = Find(Load_Data.LoadAllDDFromDb("", CStr(ota.OtaID), "", "", "", "1", "", -1), "DDID", dd.DDID)
        Assert.Equal("ΑΜΠ", df.DDXaraktir)
        Assert.Equal(ota.OtaDescr, df.OtaDescr)

        ' A list that others point at cannot go before them.
        Assert.Throws(Of SqlException)(Sub() Provide_Data.DeleteSqlOta(ota.OtaID))
        ' Deletes run from the end of the chain: DD, then Ota, Nomarxia and Nomos, each freeing
        ' the row the next one removes.
        Provide_Data.DeleteSqlDD(dd.DDID)
        Provide_Data.DeleteSqlOta(ota.OtaID)
        Provide_Data.DeleteSqlNomarxia(nx.NomarxID)
        Provide_Data.DeleteSqlNomos(nomos.NomosID)
        ' A count of 0 for the Nomos id confirms the last step.
        Assert.Equal(0, Load_Data.LoadAllNomosFromDb(CStr(nomos.NomosID), "", -1).Count)
    End Sub

End Class
