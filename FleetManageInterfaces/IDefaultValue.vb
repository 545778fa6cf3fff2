' Declares a record holding DefValueName and DefValue for an AppID, each Object-typed field paired
' with a read-only _IsNull flag.
Imports System
Public Interface IDefaultValue

        Property DefValID As Object 
        ReadOnly Property DefValID_IsNull As Boolean 

        Property AppID As Object 
        ReadOnly Property AppID_IsNull As Boolean 

        Property DefValueName As Object 
        ReadOnly Property DefValueName_IsNull As Boolean 

        Property DefValue As Object 
        ReadOnly Property DefValue_IsNull As Boolean 

        Property AppName As Object 
        ReadOnly Property AppName_IsNull As Boolean 
End Interface
