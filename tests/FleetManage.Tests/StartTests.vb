Imports System.Collections.Generic
Imports System.Linq
Imports System.Windows.Forms
Imports Fleet_Manage.Client
Imports Fleet_Manage.DAL

''' <summary>
''' The start of the program: the login (accepted and refused), the connection offer when the
''' database cannot be opened, the database version gate and the main window's menu, through the
''' program's own forms.
''' </summary>
Public Class StartTests
    Inherits DbTest

    Public Sub New(ByVal fx As DbFixture)
        MyBase.New(fx)
    End Sub

    <Fact>
    Public Sub Login_Accepted_SetsTheUser()
        ' The three globals are cleared first, so the assertions after the call can only pass if
        ' Check_User itself set them, not an earlier test.
        Globals.UserName = Nothing
        Globals.User_ID = 0
        API.UserActions = Nothing
        Using f As New frm_Login
            ' Check_User is called directly on a form that is never shown; True means the name and
            ' password were accepted.
            Assert.True(f.Check_User("admin", "admin"))
        End Using
        Assert.Equal("admin", Globals.UserName)
        Assert.Equal(1, Globals.User_ID)
        ' UserActions was reset to Nothing above, so True here means the login filled in the
        ' user's actions and they include Add.
        Assert.True(API.HasAction(Actions.Add))
    End Sub

    <Fact>
    Public Sub Login_WrongPassword_Refused()
        ' The same reset as in the accepted case; a refused login must leave all three as they
        ' were.
        Globals.UserName = Nothing
        Globals.User_ID = 0
        API.UserActions = Nothing
        Using f As New frm_Login
            Assert.False(f.Check_User("admin", "λάθος"))
        End Using
        ' The name, id and actions stay at the values set above, so a refusal writes none of them.
        Assert.Null(Globals.UserName)
        Assert.Equal(0, Globals.User_ID)
        Assert.False(API.HasAction(Actions.Add))
    End Sub

    <Fact>
    Public Sub Login_DatabaseUnreachable_OffersTheConnectionTab()
        ' Nothing listens on port 1 of the loopback.
        Globals.SetConString("Persist Security Info=False;Server=127.0.0.1,1;Database=FleetTest;User ID=sa;Password=sa;Connect Timeout=3")
        ' Both versions are set equal before the open attempt.
        Globals.Database_Ver = 0
        Globals.Update_MaxVer = 0
        Dim offered As Form = Nothing
        Dim owner As Form = Nothing
        Dim tabs As New List(Of String)
        Using login As New frm_Login
            ' A Windows Forms timer ticks on the UI thread, including inside the modal loop that
            ' Open_Database enters when it offers frm_ManageDB. That lets this handler find the
            ' form and close it while the call below is still blocked.
            Using t As New System.Windows.Forms.Timer With {.Interval = 200}
                AddHandler t.Tick, Sub()
                                       Dim f As Form = OpenForm("frm_ManageDB")
                                       ' Until the offered form is visible, each 200 ms tick just
                                       ' returns and polls again.
                                       If f Is Nothing Then Return
                                       ' The timer is stopped before closing, so a later tick
                                       ' cannot act on the same form again while it closes.
                                       t.Stop()
                                       offered = f
                                       ' The owner is read before Close, while the form still
                                       ' holds it.
                                       owner = f.Owner
                                       For Each p As TabPage In TabsOf(f).TabPages
                                           tabs.Add(p.Text)
                                       Next
                                       ' Closing the offered form lets Open_Database go on and
                                       ' return.
                                       f.Close()
                                   End Sub
                t.Start()
                ' The connection string points at a port where nothing listens, with a 3-second
                ' connect timeout, so the open fails and the connection form is offered.
                Assert.False(login.Open_Database())
            End Using
            Assert.NotNull(offered)
            ' The login form must own the offered form.
            Assert.Same(login, owner)
        End Using
        ' Only one tab, with this caption, may remain on the offered form.
        Assert.Equal({"Επανακαθορισμός"}, tabs.ToArray())
    End Sub

    <Fact>
    Public Sub DatabaseBehindUpdateLfw_OpensTheUpgradeGate()
        ' Version 0 puts the database behind Update_MaxVer, which the assertion further down
        ' expects to be 1, so showing frm_Main must open the gate.
        Exec("update Torlafen_db_Version set Version_No = 0")
        ' The Finally puts the stored version back to 1 even when an assertion fails, because
        ' later tests share the same database.
        Try
            ' Closed before the upgrade: Cancel on the question keeps the gate open; once upgraded it closes
            ' and the main window stays.
            Dim owner As Form = Nothing
            Dim tabs As New List(Of String)
            Dim asked As New List(Of String)
            Using main As New frm_Main
                ' The first appearance of frm_ManageDB is recorded and closed, which makes the
                ' program ask its question; Cancel brings the form back. The second appearance
                ' ends the run.
                Dim closes As Integer = 0
                Using t As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler t.Tick, Sub()
                                           ' A message box is handled first and alone in a tick;
                                           ' its text goes into asked.
                                           If AnswerMessage(asked, DialogResult.Cancel) Then Return
                                           Dim f As Form = OpenForm("frm_ManageDB")
                                           If f Is Nothing Then Return
                                           closes += 1
                                           ' On the first appearance the owner and tab captions
                                           ' are recorded; on any later one the timer stops and
                                           ' the version is raised.
                                           If closes = 1 Then
                                               owner = f.Owner
                                               For Each p As TabPage In TabsOf(f).TabPages
                                                   tabs.Add(p.Text)
                                               Next
                                           Else
                                               ' Stopping here leaves no tick to answer the
                                               ' question a further close would raise; none
                                               ' follows, because the version now counts as
                                               ' upgraded.
                                               t.Stop()
                                               ' As if the upgrade had run: closing then does not end the program.
                                               Globals.Database_Ver = Globals.Update_MaxVer
                                           End If
                                           ' Closed from the window's own messages, so that this timer answers the question.
                                           f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                       End Sub
                    t.Start()
                    ' Shown runs the gate.
                    main.Show()
                End Using
                ' frm_Main must be the owner of the gate form.
                Assert.Same(main, owner)
                ' The main window was not disposed, so the Cancel path kept the program running.
                Assert.False(main.IsDisposed)
            End Using
            ' Update.lfw holds upgrade script 1; the database says 0.
            Assert.Equal(1, Globals.Update_MaxVer)
            Assert.Equal({"Αναβάθμιση"}, tabs.ToArray())
            ' Exactly one question was asked, after the first close; the second close, made with
            ' the versions equal, asks nothing.
            Assert.Equal({"Η ενημέρωση της Βάσης Δεδομένων δεν ολοκληρώθηκε." & vbCrLf & "Η εφαρμογή θα τερματιστεί."}, asked.ToArray())

            ' OK on the question ends the program: the question once, then every window closed.
            asked.Clear()
            Using main As New frm_Main
                Using t As New System.Windows.Forms.Timer With {.Interval = 200}
                    AddHandler t.Tick, Sub()
                                           ' The first box is answered OK and any later one
                                           ' Cancel, so a second question would show up as a
                                           ' second entry in asked.
                                           If AnswerMessage(asked, If(asked.Count = 0, DialogResult.OK, DialogResult.Cancel)) Then Return
                                           Dim f As Form = OpenForm("frm_ManageDB")
                                           ' Each visible gate form is closed, with no counter, so
                                           ' the OK answer is all that decides the outcome.
                                           If f IsNot Nothing Then f.BeginInvoke(New MethodInvoker(AddressOf f.Close))
                                       End Sub
                    t.Start()
                    main.Show()
                End Using
                Assert.Equal(1, asked.Count)
                ' The disposed main window shows that the OK answer closed the windows.
                Assert.True(main.IsDisposed)
            End Using
            ' Pending window messages from the closed forms are handled before the stored version
            ' is restored.
            System.Windows.Forms.Application.DoEvents()
        Finally
            Exec("update Torlafen_db_Version set Version_No = 1")
        End Try

        ' At the version of Update.lfw there is no gate.
        Using main As New frm_Main
            ' Check_Version is called directly, without showing the window, and must leave
            ' Database_Ver at the stored 1 with no gate form visible.
            main.Check_Version()
        End Using
        Assert.Equal(1, Globals.Database_Ver)
        Assert.Null(OpenForm("frm_ManageDB"))
    End Sub

    ' Answers the message box on top, if any, recording its text.
    Private Shared Function AnswerMessage(ByVal asked As List(Of String), ByVal answer As DialogResult) As Boolean
        ' The first visible form whose type name is MessageBoxForm counts as the box. AnswerBox
        ' answers it, and the string it returns is stored.
        For Each box As Form In System.Windows.Forms.Application.OpenForms
            If box.Visible AndAlso box.GetType().Name = "MessageBoxForm" Then
                asked.Add(AnswerBox(box, answer))
                Return True
            End If
        Next
        ' False tells the timer handlers to go on and look for the gate form in the same tick.
        Return False
    End Function

    <Fact>
    Public Sub EveryMenuEntry_OpensItsForm()
        ' The pre-invoicing entries need the financial database with its pre-invoicing tables (the fixture's).
        Globals.Oik_Connected = True
        Globals.Pro_Timol_Activated = True
        Globals.Update_MaxVer = 0
        Using login As New frm_Login
            ' The menu entries are clicked as the admin user that this login sets.
            Assert.True(login.Check_User("admin", "admin"))
        End Using
        Dim failed As New List(Of String)
        ' A dialog that an entry raises (an error message) is recorded and closed.
        Dim guard As New System.Windows.Forms.Timer With {.Interval = 500}
        AddHandler guard.Tick, Sub()
                                   ' OpenForms is copied into a list first, because closing a form
                                   ' changes that collection while it is being walked.
                                   For Each f As Form In New List(Of Form)(System.Windows.Forms.Application.OpenForms.Cast(Of Form)())
                                       If f.Modal Then
                                           failed.Add("dialog " & f.Text & ": " & String.Join(" ", AllControls(f).Select(Function(c) c.Text)))
                                           f.Close()
                                       End If
                                   Next
                               End Sub
        guard.Start()
        ' An error in a form's Load reaches the program's error handler, not the caller of Show.
        Dim loadFailed As System.Threading.ThreadExceptionEventHandler = Sub(o, e) failed.Add("error " & Describe(e.Exception))
        AddHandler System.Windows.Forms.Application.ThreadException, loadFailed
        Using main As New frm_Main
            main.Show()
            ' DoEvents lets the window's Load and Shown handlers run before its menu is read.
            System.Windows.Forms.Application.DoEvents()
            ' frm_ManageDB switches the two pre-invoicing entries by these positions.
            Assert.Equal("Εκτυπώσεις Προτιμολόγησης", main.Menu.MenuItems(0).MenuItems(13).Text)
            Assert.Equal("Παράμετροι Προτιμολόγησης", main.Menu.MenuItems(1).MenuItems(20).Text)
            For Each top As MenuItem In main.Menu.MenuItems
                ' The MDI window-list menu is skipped; it holds open windows, not forms to open.
                If top.MdiList Then Continue For
                For Each item As MenuItem In top.MenuItems
                    ' Separators and the exit entry are skipped, since clicking exit would close
                    ' the main window under the loop.
                    If item.Text = "-" OrElse item.Text = "Έξοδος" Then Continue For
                    Try
                        item.PerformClick()
                        System.Windows.Forms.Application.DoEvents()
                        ' Each entry must leave exactly one MDI child open; zero or two is
                        ' recorded as a failure with the count.
                        If main.MdiChildren.Length <> 1 Then failed.Add(item.Text & ": " & main.MdiChildren.Length & " windows")
                    Catch ex As Exception
                        failed.Add(item.Text & ": " & Describe(ex))
                    End Try
                    ' Every child is closed and disposed, so the next entry is counted from zero
                    ' windows.
                    For Each child As Form In main.MdiChildren
                        child.Close()
                        child.Dispose()
                    Next
                Next
            Next
            main.Close()
        End Using
        guard.Dispose()
        RemoveHandler System.Windows.Forms.Application.ThreadException, loadFailed
        Globals.Oik_Connected = False
        Globals.Pro_Timol_Activated = False
        ' The failures are joined into the assertion message, so one run reports every broken
        ' entry.
        Assert.True(failed.Count = 0, String.Join(vbLf, failed))
    End Sub

    Private Shared Function OpenForm(ByVal name As String) As Form
        For Each f As Form In System.Windows.Forms.Application.OpenForms
            ' Only a visible form with this Name counts; the result is Nothing when none is open.
            If f.Name = name AndAlso f.Visible Then Return f
        Next
        Return Nothing
    End Function

    ' The error and the program's own line it came from.
    Private Shared Function Describe(ByVal ex As Exception) As String
        Dim at As String = ""
        ' A missing stack trace becomes an empty string, and the trace is split into frames at
        ' line feeds.
        For Each line As String In If(ex.StackTrace, "").Split(ControlChars.Lf)
            ' The first frame from Fleet_Manage.Client is kept; without one, only the type and
            ' message are returned, for example "InvalidOperationException bad state".
            If line.Contains("Fleet_Manage.Client") Then
                at = " " & line.Trim()
                Exit For
            End If
        Next
        Return ex.GetType().Name & " " & ex.Message & at
    End Function

    Private Shared Function TabsOf(ByVal f As Form) As TabControl
        ' The search covers nested controls and takes the first match; a form with no TabControl1
        ' throws here.
        Return CType(f.Controls.Find("TabControl1", True)(0), TabControl)
    End Function

End Class
