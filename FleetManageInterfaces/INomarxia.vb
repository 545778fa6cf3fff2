' Declares NomarxID and NomarxDescr together with a NomosID and NomosDescr, each Object value
' preceded by its read-only _IsNull flag.
Imports System
Public Interface INomarxia

        ReadOnly Property NomarxID_IsNull As Boolean
        Property NomarxID As Object
        ReadOnly Property NomarxDescr_IsNull As Boolean
        Property NomarxDescr As Object
        ReadOnly Property NomosID_IsNull As Boolean
        Property NomosID As Object
        ReadOnly Property NomosDescr_IsNull As Boolean
        Property NomosDescr As Object
    End Interface
