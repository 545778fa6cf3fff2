' Declares a report parameter on top of IObject, with each Object value paired with a read-only
' _IsNull flag.
Imports System
Public Interface IReportParameter
    Inherits IObject

        Property ParameterID As Object 
        ReadOnly Property ParameterID_IsNull As Boolean 

        ''' <summary>
        ''' ReportID has the same name as IReport.ReportID, but the interface itself does not check
        ''' that a matching report exists.
        ''' </summary>
        Property ReportID As Object 
        ReadOnly Property ReportID_IsNull As Boolean 

        Property Caption As Object 
        ReadOnly Property Caption_IsNull As Boolean 

        Property Name As Object 
        ReadOnly Property Name_IsNull As Boolean 

        Property ParameterType As Object 
        ReadOnly Property ParameterType_IsNull As Boolean 

        Property SQLQuery As Object 
        ReadOnly Property SQLQuery_IsNull As Boolean 

        Property Sequence As Object 
        ReadOnly Property Sequence_IsNull As Boolean 
End Interface
