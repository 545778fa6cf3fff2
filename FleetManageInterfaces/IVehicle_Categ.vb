''' <summary>
''' These three field names are repeated in IVehicle. Like those, each property here is Object
''' and needs both Get and Set.
''' </summary>
Public Interface IVehicle_Categ
    Inherits IObject

    '***************************************************************
    ' Αρχή TABLE VEHICLE_CATEGORIES
    '***************************************************************

    '0
    '////////////////////////////////////////////// VEHICLE_CATEGORIES's Fields
    Property Vehicle_Categ_ID()
    Property Vehicle_Categ_Code()
    Property Vehicle_Categ_Descr()
    '1
    '////////////////////////////////////////////// VEHICLE_CATEGORIES's Business Properties
    '2
    '////////////////////////////////////////////// VEHICLE_CATEGORIES's Business Relationships
    '3
    '////////////////////////////////////////////// VEHICLE_CATEGORIES's Business Functions

    '***************************************************************
    ' Τέλος TABLE VEHICLE_CATEGORIES
    '***************************************************************
End Interface
