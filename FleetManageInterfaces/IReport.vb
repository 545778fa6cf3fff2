' Declares a report definition whose fields, SQLQuery text included, are all typed Object, each
' paired with a read-only _IsNull flag.
Imports System
Public Interface IReport

        Property ReportID As Object 
        ReadOnly Property ReportID_IsNull As Boolean 

        Property ReportTitle As Object 
        ReadOnly Property ReportTitle_IsNull As Boolean 

        ''' <summary>
        ''' Because SQLQuery is stored as Object, callers must convert it to String before using it
        ''' as query text.
        ''' </summary>
        Property SQLQuery As Object 
        ReadOnly Property SQLQuery_IsNull As Boolean 

        Property ReportType As Object 
        ReadOnly Property ReportType_IsNull As Boolean 

        Property Sequence As Object 
        ReadOnly Property Sequence_IsNull As Boolean 

        Property ReportFileName As Object 
        ReadOnly Property ReportFileName_IsNull As Boolean 

        Property ReportCategory As Object 
        ReadOnly Property ReportCategory_IsNull As Boolean 
End Interface
