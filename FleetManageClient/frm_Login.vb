Imports System.Data.SqlClient
Imports Fleet_Manage.DAL
Imports Fleet_Manage.Objects

''' <summary>
''' The login window, shown before the main window. It closes with DialogResult OK once a user of
''' Torlafen_User has given his password; Globals.UserName, Globals.User_ID and API.UserActions
''' then hold that user. When the database cannot be opened it offers frm_ManageDB, owned by this
''' form, so that only the connection tab shows.
''' </summary>
Public Class frm_Login

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Private Sub frm_Login_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        lbl_App.Text = Globals.App_name
        If Globals.Mode_Demo Then
            Me.Text = "Είσοδος Χρήστη - Έκδοση Επίδειξης"
        End If
    End Sub

    Private Sub frm_Login_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' A new installation has no connection yet: the connection tab is offered at once, from the
        ' window's message loop (saving there ends this loop and restarts the program).
        Me.BeginInvoke(New MethodInvoker(AddressOf Check_On_Start))
    End Sub

    Private Sub Check_On_Start()
        If Open_Database() Then
            txt_UserName.Focus()
        End If
    End Sub

    ''' <summary>
    ''' True when the database of the connection string opens. Otherwise it says so and shows
    ''' frm_ManageDB owned by this form; saving there restarts the program with the new connection.
    ''' </summary>
    Public Function Open_Database() As Boolean
        Dim cn As SqlConnection = Globals.GetNewConnection()
        Dim opened As Boolean = (cn.State = ConnectionState.Open)
        cn.Close()
        cn.Dispose()
        If opened Then
            lbl_Status.Text = ""
            Return True
        End If

        lbl_Status.Text = "Αδύνατη σύνδεση με τη Βάση Δεδομένων." & vbCrLf & "Ορίστε τα στοιχεία σύνδεσης."
        Dim f As New frm_ManageDB
        f.ShowDialog(Me)
        f.Dispose()
        Return False
    End Function

    ''' <summary>
    ''' Checks the user name and password against Torlafen_User. When they match, the user becomes
    ''' the current user (Globals.UserName, Globals.User_ID, API.UserActions) and True is returned.
    ''' </summary>
    Public Function Check_User(ByVal pUserName As String, ByVal pPassword As String) As Boolean
        Dim oUser As AppUser = Load_Data.LoadAppUserFromDbWithUserName(pPassword, pUserName)
        If oUser Is Nothing Then
            Return False
        End If

        Globals.UserName = oUser.UserName
        Globals.User_ID = oUser.UserID
        API.CurrentUser = oUser
        API.UserID = oUser.UserID
        API.UserActions = Load_Data.LoadActionsForUser(oUser.UserID)
        Return True
    End Function

    Private Sub bt_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OK.Click
        Dim bOK As Boolean

        If txt_UserName.Text = "" Then
            MessageBox.Show("Το πεδίο 'Όνομα Χρήστη' δεν μπορεί να είναι κενό.", "Είσοδος Χρήστη...", MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
            txt_UserName.Focus()
            Exit Sub
        End If
        If Not Open_Database() Then
            Exit Sub
        End If

        Me.Cursor = Cursors.WaitCursor
        Try
            bOK = Check_User(txt_UserName.Text, txt_Password.Text)
        Catch ex As Exception
            Me.Cursor = Cursors.Default
            MessageBox.Show("Πρόβλημα κατά την είσοδο του χρήστη." & vbCrLf & "[" & ex.Message & "]", "Είσοδος Χρήστη...", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Exit Sub
        End Try
        Me.Cursor = Cursors.Default

        If bOK Then
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Me.Close()
        Else
            MessageBox.Show("Λανθασμένο όνομα χρήστη ή κωδικός.", "Είσοδος Χρήστη...", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            txt_Password.Text = ""
            txt_Password.Focus()
        End If
    End Sub

End Class
