' Declares the controls and form-level state of a Windows Forms dialog and holds its construction
' and disposal logic. The controls include tab pages, Janus group boxes and buttons, check boxes,
' progress bars, labels, picture boxes, an ErrorProvider, and text and combo boxes for server,
' database, user name, password and file path entry. The constructor builds the control tree
' through InitializeComponent, then adjusts the window state that call produced. Dispose releases
' the designer's component container before handing off to the base Form. The private fields (a
' DataSet, flags, paths, two Thread references and a SQL Server Management Objects Server
' reference) are shared by all of the class's methods.
Imports Janus.Windows.GridEX

Partial Public Class frm_ManageDB
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Designer-owned container for non-visual components such as ErrorProvider1; Dispose releases
    ''' it only on the explicit disposing path.
    ''' </summary>
    Private components As System.ComponentModel.IContainer
    ''' <summary>
    ''' Friend WithEvents lets Handles clauses bind to these controls, and assigning a new instance
    ''' to one of these fields moves its handlers from the old object to the new one.
    ''' </summary>
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Lbl_Comp As System.Windows.Forms.Label
    Friend WithEvents ProgressBar1 As System.Windows.Forms.ProgressBar
    Friend WithEvents PictureBox1 As System.Windows.Forms.PictureBox
    Friend WithEvents UiGroupBox1 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents grpbox_chk As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chk_FK As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Ind As System.Windows.Forms.CheckBox
    Friend WithEvents chk_Cons As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_V As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_RV As System.Windows.Forms.CheckBox
    Friend WithEvents Chk_Rep As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents ProgressBar2 As System.Windows.Forms.ProgressBar
    Friend WithEvents lbl_App_Base As System.Windows.Forms.Label
    Friend WithEvents lbl_MDB_Base As System.Windows.Forms.Label
    Friend WithEvents lbl_Reconst_Info As System.Windows.Forms.Label
    Friend WithEvents ubt_Reconstr As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Update As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_SQL_Save As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Check_SQLConn As Janus.Windows.EditControls.UIButton
    Friend WithEvents lbl_Status_SQL As System.Windows.Forms.Label
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents lbl_Updates_No As System.Windows.Forms.Label
    Friend WithEvents lbl_Curr_Ver As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Lbl_Info As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents UiButton2 As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiButton1 As Janus.Windows.EditControls.UIButton
    Friend WithEvents UiButton3 As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Update_Report As Janus.Windows.EditControls.UIButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_User_Update As System.Windows.Forms.TextBox
    Friend WithEvents txt_Passwd_Update As System.Windows.Forms.TextBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents ubt_DimConn_Save As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Dim_Close As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Dim_CheckConn As Janus.Windows.EditControls.UIButton
    Friend WithEvents txt_Oik_Passwd As System.Windows.Forms.TextBox
    Friend WithEvents txt_Oik_User As System.Windows.Forms.TextBox
    Friend WithEvents txt_Oik_Base As System.Windows.Forms.TextBox
    Friend WithEvents txt_Oik_Server As System.Windows.Forms.TextBox
    Friend WithEvents lbl_Status_Oik As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents chk_BackUp_Update As System.Windows.Forms.CheckBox
    Friend WithEvents UiGroupBox2 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents chk_BackUp_ReCon As System.Windows.Forms.CheckBox
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents ubt_Create_Pro_Timol As Janus.Windows.EditControls.UIButton
    Friend WithEvents GroupBox9 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_SaveTo_Path As System.Windows.Forms.TextBox
    Friend WithEvents ubt_Exec_SaveTo As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Exec_BackUp As Janus.Windows.EditControls.UIButton
    Friend WithEvents GroupBox10 As System.Windows.Forms.GroupBox
    Friend WithEvents txt_Bak_Path As System.Windows.Forms.TextBox
    Friend WithEvents ubt_Exec_Restore As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Bak_Path As Janus.Windows.EditControls.UIButton
    Friend WithEvents ubt_Exec_Close As Janus.Windows.EditControls.UIButton
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents lbl_Exec_Restore As System.Windows.Forms.Label
    Friend WithEvents lbl_Exec_BackUp As System.Windows.Forms.Label
    Friend WithEvents PictureBox_Exec_Restore As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents UiGroupBox3 As Janus.Windows.EditControls.UIGroupBox
    Friend WithEvents ubt_ServerConnect As Janus.Windows.EditControls.UIButton
    Friend WithEvents lblUserName As System.Windows.Forms.Label
    Friend WithEvents lblPassword As System.Windows.Forms.Label
    Friend WithEvents txt_Database As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ubt_Refresh As Janus.Windows.EditControls.UIButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txt_SQLServer As Janus.Windows.EditControls.UIComboBox
    Friend WithEvents PictureBox_Exec_BackUp As System.Windows.Forms.PictureBox

    ''' <summary>
    ''' Created once per form instance at construction, so every method works against the same
    ''' DataSet for the form's lifetime.
    ''' </summary>
    Private ds As New DataSet
    ''' <summary>
    ''' These counters are class fields rather than locals, so any method that uses them shares and
    ''' overwrites the same values.
    ''' </summary>
    Private i, j As Integer
    Private Curr_S_ID As Integer
    ''' <summary>
    ''' Both flags start as False until some method sets them.
    ''' </summary>
    Private f_Reconstruct, f_UpDate As Boolean
    ''' <summary>
    ''' Starting at "" rather than Nothing means string members can be called on these fields before
    ''' any assignment without a null reference error.
    ''' </summary>
    Private Bak_Path As String = ""

    Private Str_State As String = ""
    Private oCursor As Cursor
    Private pVisible As Boolean
    Private Work_State As String = ""

    Private Button_Enabled As Boolean
    ''' <summary>
    ''' Dim at class level declares a Private field, the same as the Private declarations around it.
    ''' </summary>
    Dim TabPage_Name As String = ""

    ''' <summary>
    ''' Both thread references stay Nothing until assigned, so code touching them must check for
    ''' that first.
    ''' </summary>
    Dim BackUp_DB_Thread As Threading.Thread
    Dim Restore_DB_Thread As Threading.Thread
    ''' <summary>
    ''' SQL Server Management Objects server handle, Nothing until a connection is assigned.
    ''' </summary>
    Private pServer As Microsoft.SqlServer.Management.Smo.Server

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Me.WindowState = FormWindowState.Maximized Then
            ' InitializeComponent runs first and may set Maximized. StartPosition is read only
            ' when the form is first shown, so setting it here, before any Show call, still takes
            ' effect. The result is a normal-sized window centered on its parent instead of a
            ' full-screen one.
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' disposing is True only on an explicit Dispose call, not during finalization, and only
        ' then is it valid to dispose other managed objects.
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        ' The base call runs whether or not disposing is True, so the Form always releases its own
        ' resources and window handle.
        MyBase.Dispose(disposing)
    End Sub

End Class
