''' <summary>
''' Column names and values of a record by position, read by Globals.Trace to log a change.
''' </summary>
Public Interface IObject
    Function Item(ByVal i As Integer) As String
    Function Value(ByVal i As Integer) As String
End Interface
