''' <summary>
''' Declares a link record pairing a Repair_ID with a Work_ID, both typed Object.
''' </summary>
Public Interface IRepair_Works

    Property Repair_ID As Object
    Property Work_ID As Object

End Interface
