' Declares the NomosID and NomosDescr pair with read-only _IsNull flags, under the same names
' INomarxia uses.
Imports System
Public Interface INomos

        ReadOnly Property NomosID_IsNull As Boolean
        Property NomosID As Object
        ReadOnly Property NomosDescr_IsNull As Boolean
        Property NomosDescr As Object
    End Interface
