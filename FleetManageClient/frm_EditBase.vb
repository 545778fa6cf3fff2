Imports Fleet_Manage.Objects

''' <summary>
''' Base of the edit forms: the navigation toolbar (Toolbar1), ImageList1, and what every edit form
''' shares. Each form keeps its own record list (IDs, CurrentIndex) and answers Toolbar1.ButtonClick
''' and the keys (KeyPreview is on: F2 edit, F3 new, F10 save, F1 help, F8 search, Esc close).
''' </summary>
Public Class frm_EditBase

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Stores the record shown. Each form overrides it; False means nothing was stored.
    ''' </summary>
    Public Overridable Function SaveRecord() As Boolean
        Return False
    End Function

    ''' <summary>
    ''' Makes the fields editable or read-only; Save is enabled only while they are editable.
    ''' </summary>
    Public Overridable Sub EnableFields(ByVal bEnable As Boolean)
        Toolbar1.SaveEnabled = bEnable
    End Sub

    ''' <summary>
    ''' Called before the form leaves the record shown. While the fields are editable (Save enabled)
    ''' it asks whether to store them: Yes saves, No drops the changes, Cancel stays. Returns False
    ''' when the form must stay on the record (Cancel, or a save that failed).
    ''' </summary>
    Public Function CheckForChanges() As Boolean
        If Not Toolbar1.SaveEnabled Then Return True
        Select Case MessageBox.Show("Να αποθηκευτούν οι αλλαγές της εγγραφής;", "Επιβεβαίωση", _
                                    MessageBoxButtons.YesNoCancel, MessageBoxIcon.Question, _
                                    MessageBoxDefaultButton.Button1)
            Case DialogResult.Yes
                Return SaveRecord()
            Case DialogResult.No
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Enables New, Edit and Delete from the signed-in user's actions, as the search forms do.
    ''' </summary>
    Public Sub Read_Actions()
        Toolbar1.NewEnabled = API.HasAction(Actions.Add)
        Toolbar1.EditEnabled = API.HasAction(Actions.Edit)
        Toolbar1.DeleteEnabled = API.HasAction(Actions.Delete)
    End Sub

End Class
