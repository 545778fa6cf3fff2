' Lookup dialog that searches OikProm records by the txt_Eponymia and txt_AFM filters and lets the
' user pick one from GridEX1. Init stores the object name, fills the filters and runs Search, so
' the grid is populated before the form is shown. Choosing a row (OK button, Enter or
' double-click) copies the current row into RetID, RetText and RetObject and closes with
' DialogResult.OK, and the caller reads those fields afterwards. A per-user grid layout file is
' loaded on Load and rewritten or deleted on Closing.
Imports Janus.Windows
Imports Fleet_Manage.DAL.Load_Data

Public Class frm_LookUp_OikProm
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set only by Init and copied into Obj on Load, so Init must run before the form is shown for
    ''' Obj to hold a value.
    ''' </summary>
    Dim ObjectName As String
    Public RetID
    Public RetText As String
    Public RetObject
    Public RetSecondaryObject
    ''' <summary>
    ''' Makes the Activated handler move focus to the grid only on the first activation.
    ''' </summary>
    Private HasBeenActivated As Boolean = False
    ''' <summary>
    ''' When True, RetText joins cells 1 and 2 with " - ", for example "A" and "B" give "A - B".
    ''' </summary>
    Private sDouble As Boolean = False
    Public Obj As String


    ''' <summary>
    ''' Column count and columns captured on Load before the saved layout is applied;
    ''' Save_Gridex_Layout compares the grid against them.
    ''' </summary>
    Dim OLD_No_GrideExColumns As Integer
    Dim OLD_RootTable As Janus.Windows.GridEX.GridEXColumnCollection

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    ''' <summary>
    ''' Empty arguments leave the text boxes as they are; Search runs either way.
    ''' </summary>
    Public Sub Init(ByVal sObjectName As String, ByVal pEponymia As String, ByVal pAFM As String)
        ObjectName = sObjectName

        If pEponymia <> "" Then
            txt_Eponymia.Text = pEponymia
        End If

        If pAFM <> "" Then
            txt_AFM.Text = pAFM
        End If


        Search()
    End Sub

    Public Sub Search()
        Dim m_Eponymia As String
        If txt_Eponymia.Text = "" Then
            m_Eponymia = ""
        Else
            m_Eponymia = txt_Eponymia.Text
        End If

        Dim m_ArAfm As String

        If txt_AFM.Text = "" Then
            m_ArAfm = ""
        Else
            m_ArAfm = txt_AFM.Text
        End If


        Try
            Dim m_arrOikProm() As Objects.OikProm
            ' Only the two filter texts vary between calls; the first and last arguments are
            ' always "" and -1.
            m_arrOikProm = LoadAllOikPromFromDb("", m_Eponymia, m_ArAfm, -1).ToArray

            GridEX1.DataSource = m_arrOikProm

            ' Focus moves to the grid only when rows were found, so Enter and Escape then reach
            ' GridEX1_KeyDown.
            If GridEX1.RowCount > 0 Then
                GridEX1.Focus()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub

    Private Sub frm_LookUp_OikProm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' A form opened maximized is returned to normal size and centred on its parent.
        If Me.WindowState = FormWindowState.Maximized Then
            Me.StartPosition = FormStartPosition.CenterParent
            Me.WindowState = FormWindowState.Normal
        End If

        Obj = Me.ObjectName

        OLD_No_GrideExColumns = GridEX1.Tables(0).Columns.Count
        OLD_RootTable = GridEX1.RootTable.Columns
        ' The layout file is per user, under the "1032" folder of the startup path; Dir returns ""
        ' when it does not exist.
        If Dir(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_OikProm_LookUp.gxl", Microsoft.VisualBasic.FileAttribute.Normal) <> "" Then
            Dim m_Stream As System.IO.Stream = System.IO.File.OpenRead(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_OikProm_LookUp.gxl")
            Try
                GridEX1.LoadLayoutFile(m_Stream)
            Finally
                m_Stream.Close()
            End Try
            ' If column 0 is hidden yet offered in the field chooser, every hidden column is
            ' removed from the field chooser.
            If Not GridEX1.RootTable.Columns(0).Visible AndAlso GridEX1.RootTable.Columns(0).ShowInFieldChooser Then
                For i As Integer = 0 To GridEX1.RootTable.Columns.Count - 1
                    If Not GridEX1.RootTable.Columns(i).Visible AndAlso GridEX1.RootTable.Columns(i).ShowInFieldChooser Then GridEX1.RootTable.Columns(i).ShowInFieldChooser = False
                Next
            End If
        End If
    End Sub

    Private Sub GridEX1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GridEX1.KeyDown
        ' Escape closes without setting DialogResult; F1 does nothing.
        If e.KeyCode = Keys.Escape Then
            Me.Close()
        ElseIf e.KeyCode = Keys.F1 Then
        ElseIf e.KeyCode = Keys.Enter Then
            bt_OK_Click(Nothing, Nothing)
        End If
    End Sub

    Public Function GetCount() As Integer
        Return Me.GridEX1.RowCount
    End Function

    Private Sub frm_LookUp_OikProm_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        If HasBeenActivated Then Exit Sub

        HasBeenActivated = True

        If GridEX1.RowCount > 0 Then
            GridEX1.Focus()
        End If
    End Sub

    Private Sub GridEX1_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles GridEX1.DoubleClick
        bt_OK_Click(Nothing, Nothing)
    End Sub

    Private Sub bt_Search_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Search.Click
        Search()
    End Sub

    Private Sub bt_OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_OK.Click
        ' With no current row nothing is returned and the dialog stays open.
        If GridEX1.GetRow Is Nothing Then Exit Sub

        If sDouble = True Then
            RetText = GridEX1.GetRow.Cells(1).Value & " - " & GridEX1.GetRow.Cells(2).Value 'set text value
        Else
            RetText = GridEX1.GetRow.Cells(1).Value 'set text value
        End If

        ' Relies on the grid column order: cell 0 holds the id and cell 1 the display text.
        RetID = GridEX1.GetRow.Cells(0).Value 'set id value
        RetObject = GridEX1.GetRow.DataRow 'set object value
        RetSecondaryObject = Nothing    'set secondary object value

        Me.DialogResult = DialogResult.OK
        Me.Close()

    End Sub

    Private Sub bt_Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Cancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub bt_Help_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles bt_Help.Click
    End Sub

    Private Sub txt_Filter_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Eponymia.KeyDown
        If e.KeyCode = Keys.Enter Then
            Search()
        End If
    End Sub
    Private Sub txt_Eponymia_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_Eponymia.KeyDown
        If e.KeyCode = Keys.Enter Then
            Search()
        End If
    End Sub
    Private Sub txt_AFM_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txt_AFM.KeyDown
        If e.KeyCode = Keys.Enter Then
            Search()
        End If
    End Sub
    ''' <summary>
    ''' Saves the layout only when the column count and each column's DataMember still match the
    ''' snapshot from Load. Otherwise the file is deleted, so a layout that no longer fits is not
    ''' loaded next time. Any error is ignored.
    ''' </summary>
    Private Sub Save_Gridex_Layout()
        Try
            If GridEX1.RootTable.Columns.Count = OLD_RootTable.Count Then
                Dim _Have_Changes As Boolean
                For i As Integer = 0 To OLD_RootTable.Count - 1
                    If GridEX1.RootTable.Columns.Item(i).DataMember <> OLD_RootTable.Item(i).DataMember Then
                        _Have_Changes = True
                    End If
                Next i
                If _Have_Changes = True Then
                    IO.File.Delete(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_OikProm_LookUp.gxl")
                Else
                    Dim objStream As System.IO.Stream = System.IO.File.Create(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_OikProm_LookUp.gxl")
                    Try
                        GridEX1.SaveLayoutFile(objStream)
                        objStream.Flush()
                        objStream.Close()
                    Catch
                        objStream.Close()
                        IO.File.Delete(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_OikProm_LookUp.gxl")
                    End Try
                End If
            Else
                IO.File.Delete(Application.StartupPath & "\1032\" & DAL.Globals.UserName & "_OikProm_LookUp.gxl")
            End If
        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' Closing fires on every close path (OK, Cancel, Escape), so the layout is handled each time.
    ''' </summary>
    Private Sub frm_LookUp_OikProm_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Call Save_Gridex_Layout()
    End Sub
End Class
