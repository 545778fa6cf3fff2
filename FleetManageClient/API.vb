Option Explicit On 
Imports Fleet_Manage.Objects

Public Class API
    Public Enum ButtonTag
        tagClose = 0
        tagNew = 1
        tagEdit = 2
        tagDelete = 3
        tagFirst = 4
        tagPrevious = 5
        tagNext = 6
        tagLast = 7
        tagSave = 8
        tagPrint = 9
        tagSearch = 10
        tagHelp = 11
        ' Other names the edit forms use for the same twelve buttons, each given the value of the
        ' button whose work its handler does: move, delete, close, close and return to the search
        ' form (F8), print. tagSelect is an empty case and takes the Help value.
        tagMoveFirst = tagFirst
        tagMovePrevious = tagPrevious
        tagMoveNext = tagNext
        tagMoveLast = tagLast
        tagDeleteRecord = tagDelete
        tagExit = tagClose
        tagCancel = tagClose
        tagTreeview = tagSearch
        tagQuit = tagSearch
        tagBack = tagSearch
        tagCalculator = tagSearch
        tagHire = tagSearch
        tagNewFromDep = tagSearch
        tagAdd_ADT = tagSearch
        tagAdmin = tagSearch
        tagCloseandSearch = tagSearch
        tagShowReports = tagPrint
        tagSelect = tagHelp
    End Enum
    Public Shared UserActions As ActionCollection
    Public Shared ConnectionMode As String = "DATABASE"
    Public Shared UserID As Integer = -1
    Public Shared CurrentUser As AppUser = Nothing

    Public Shared Sub FillFields()

    End Sub
    Public Shared Function HasAction(ByVal ActionID As Integer) As Boolean
        ' With no action list loaded every check returns False, so nothing is permitted until
        ' UserActions is assigned.
        If UserActions Is Nothing Then Return False
        Dim i As Integer
        For i = 0 To UserActions.Count - 1
            If UserActions(i).ActionID = ActionID Then
                Return True
            End If
        Next
        Return False
    End Function
    Public Shared Sub ShowHelp(ByVal FormName As String)
        Try
            Dim ApplicationPath As String
            ' Pages sit in a Help folder beside the executable, named after the form plus
            ' ".htm".
            ApplicationPath = System.IO.Path.GetDirectoryName(System.Windows.Forms.Application.ExecutablePath)
            ' A missing help page is skipped silently. Only a failure in the path lookup or
            ' the process start reaches the user, as a message box.
            If IO.File.Exists(ApplicationPath & "\Help\" & FormName & ".htm") Then
                System.Diagnostics.Process.Start(ApplicationPath & "\Help\" & FormName & ".htm")
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message)
        End Try
    End Sub
End Class
