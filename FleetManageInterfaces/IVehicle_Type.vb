''' <summary>
''' Both fields share names with IVehicle's Vehicle_Type_ID and Vehicle_Type_Descr. Neither has
''' a column note or an As clause, so any value passes the compiler.
''' </summary>
Public Interface IVehicle_Type
    Inherits IObject
    '****************************************************************
    ' Αρχή TABLE VEHICLE_TYPE
    '****************************************************************

    '0
    '////////////////////////////////////////////// VEHICLE_TYPE's Fields
    Property Vehicle_Type_ID()
    Property Vehicle_Type_Descr()
    '1
    '////////////////////////////////////////////// VEHICLE_TYPE's Business Properties
    '2
    '////////////////////////////////////////////// VEHICLE_TYPE's Business Relationships
    '3
    '////////////////////////////////////////////// VEHICLE_TYPE's Business Functions

    '****************************************************************
    ' Τέλος TABLE VEHICLE_TYPE
    '****************************************************************
End Interface
