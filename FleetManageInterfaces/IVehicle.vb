''' <summary>
''' Every property here has no As clause, so each is typed Object and takes any value. The
''' trailing column types are notes only, and the compiler checks none of them. With no ReadOnly
''' or WriteOnly modifier, each implementation must supply both Get and Set.
''' </summary>
Public Interface IVehicle
    Inherits IObject
    '***************************************************************
    ' Αρχή TABLE Vehicle
    '***************************************************************

    '0
    '////////////////////////////////////////////// Vehicle's Fields

    Property Vehicle_ID() '        int(5)
    Property Vehicle_Descr() '    varchar(30)
    Property Vehicle_Categ_ID() '    int(5)
    Property Manuf_Co_ID() '        int(5)
    Property Vehicle_Model() '    varchar(15)
    Property Vehicle_Color() '    varchar(15)
    Property Vehicle_PlateNo() '        varchar(15)
    Property Vehicle_IsActive() '        int(5)
    Property Vehicle_Type_ID() '        int(5)
    Property Fuel_Type_ID() '        int(5)
    Property Vehicle_Engine_Manuf() '    varchar(20)
    Property Vehicle_Engine_Serial() '    varchar(20)
    Property Vehicle_Plaisio_Manuf() '    varchar(20)
    Property Vehicle_Plaisio_Serial() '    varchar(20)
    Property Vehicle_SeatNo() '    int(5)
    Property Vehicle_tires_Manuf() '        varchar(15)
    Property Vehicle_tires_No() '        int(5)
    Property Vehicle_tires_dimension() '    varchar(15)
    Property Vehicle_TAX_HP() '        var(20)
    Property Vehicle_HP() '        varchar(20)
    Property Vehicle_Max_Gaz_Capacity() '    varchar(20)
    Property Vehicle_Mikto() '        varchar(20)
    Property Vehicle_Ofelimo() '        var(20)
    Property Vehicle_Apovaro() '        varchar(20)
    Property Vehicle_Aq_Date() '        datetime()
    Property Vehicle_First_Licence() '    datetime()
    Property Vehicle_Taxinomisi() '        varchar(30)
    Property Vehicle_First_Apofasi() '    varchar(30)
    Property Vehicle_Comment() '        text(16)
    Property Driver_ID() '        int(5)
    Property Dep_ID() '        int(5)
    Property Change_Oils() '        int(5)
    Property Max_Fuel() '        int(5)
    Property Change_Oils_Sec() '        int(5)
    Property Service_Master() '        int(5)
    Property Service_Sec() '        int(5)
    Property Vehicle_End_Km() '    int(5)
    ''' <summary>
    ''' From here on, the properties hold descriptions whose names match fields of
    ''' IVehicle_Categ and IVehicle_Type, or relate to the driver and department IDs above.
    ''' Nothing in this interface keeps them in step with those IDs.
    ''' </summary>
    Property Vehicle_Categ_Descr() '    varchar(2000)
    Property Vehicle_Categ_Code() '    varchar(2000)
    Property Vehicle_Type_Descr() '    text(16)
    Property Vehicle_Fuel_Descr() '    varchar(2000)
    Property Vehicle_Dr_FName()

    Property Vehicle_Dr_LName() '        varchar(2000)
    Property Vehicle_Dr_FatherName() '    varchar(2000)
    Property Vehicle_Manuf_Co_Descr() '    varchar(2000)
    Property Dep_Descr() '        varchar(2000)
    '1
    '////////////////////////////////////////////// Vehicle's Business Properties

    '2
    '////////////////////////////////////////////// Vehicle's Business Relationships

    '3
    '////////////////////////////////////////////// Vehicle's Business Functions


    '***************************************************************
    ' Τέλος TABLE Vehicle
    '***************************************************************
End Interface
