''' <summary>
''' Declares entity interfaces whose properties are all typed Object, so any value, DBNull.Value
''' included, can be assigned and callers convert on read. Some of them inherit IObject and so also
''' require its members. Only IAddrRoad and IAppUser pair values with read-only _IsNull flags.
''' Several carry descriptions beside IDs, such as Vehicle_PlateNo and Vehicle_Descr beside a
''' vehicle ID, and nothing here keeps such pairs in step. A class implementing two of these can map
''' one member to same-named properties of both through its Implements clause.
''' </summary>
Public Interface IPro_Timol
    Property TimolID As Object
    Property Xrisi As Object
    Property TimolNum As Object
    Property TimolSeira As Object
    Property TimolDateEkdos As Object
    Property TimoldateParal As Object
    Property TimolTmimaID As Object
    Property TimolYpirID As Object
    Property TimolTypeID As Object
    Property TimolPromithID As Object
    Property TimolKatigID As Object
    Property TimolPerigr As Object
    Property OikExodaID As Object
    Property OmadKratisID As Object
    Property TimolSxolia As Object
    Property OikTimolAnathID As Object
    Property TimolApofasi As Object
    Property P_ID As Object
    Property Extra_ID As Object
    Property Extra_Descr As Object


    ''' <summary>
    ''' P_App_ID, P_KA and P_Cat_Descr below, together with P_ID above, repeat the members of
    ''' IPro_Timol_Cat_KA, so one implementing member can serve both interfaces.
    ''' </summary>
    Property OikTmimaDescr As Object
    Property OikYpirDescr As Object
    Property OikTypeParastatikoyDescr As Object
    Property OikKatParastatikoy As Object
    Property OikExoCode As Object
    Property OikExoSort As Object
    Property OikTimolAnathDescr As Object
    Property OikPromEponymia As Object
    Property OmadKratisDescr As Object
    Property P_App_ID As Object
    Property P_KA As Object
    Property P_Cat_Descr As Object

End Interface

''' <summary>
''' Declares only the four P_ fields, all typed Object.
''' </summary>
Public Interface IPro_Timol_Cat_KA
    Property P_ID As Object
    Property P_App_ID As Object
    Property P_Cat_Descr As Object
    Property P_KA As Object
End Interface

''' <summary>
''' Declares a detail record tied to its parent through TimolID, the same name IPro_Timol uses.
''' Because every field is typed Object, reading any of them as a number needs explicit conversion,
''' and nothing here recomputes one value when another changes.
''' </summary>
Public Interface IPro_Timol_Detail
    Property TimolDetailID As Object
    Property TimolID As Object
    Property OikEidosID As Object
    Property TimolDetailPerigr As Object
    Property MonadaMetris As Object
    Property Posotita As Object
    Property TimiMonados As Object
    Property EkptosiPerc As Object
    Property EkptosiPoso As Object
    Property KatharoPoso As Object
    Property FPAPoso As Object
    Property TimolDKatigID As Object
    Property FPAPerc As Object
    Property OikEidosShort As Object
    Property OikEidosDescr As Object
    Property OikKatParastatikoy As Object
End Interface

Public Interface IDepartment
    Property Dep_ID As Object
    Property Dep_Descr As Object
End Interface

''' <summary>
''' Extends IObject, and Vehicle_PlateNo and Vehicle_Descr sit beside Kteo_Vehicle_ID without
''' anything keeping them consistent with it.
''' </summary>
Public Interface IKteo
    Inherits IObject
    Property Kteo_ID As Object
    Property Kteo_Vehicle_ID As Object
    ''' <summary>
    ''' The three date properties are typed Object, so comparing them as dates needs conversion, and
    ''' nothing here checks their order.
    ''' </summary>
    Property Kteo_CheckDate As Object
    Property Kteo_ExpireDate As Object
    Property Kteo_AppointmentDate As Object
    Property Kteo_Comment As Object
    Property Vehicle_PlateNo As Object
    Property Vehicle_Descr As Object
End Interface
''' <summary>
''' Has the same layout as IKteo under an E_ prefix, but without an appointment date and without the
''' IObject base.
''' </summary>
Public Interface IExhaustGas_Card
    Property E_ID As Object
    Property E_Vehicle_ID As Object
    Property E_CheckDate As Object
    Property E_ExpireDate As Object
    Property E_Comment As Object
    Property Vehicle_PlateNo As Object
    Property Vehicle_Descr As Object
End Interface

''' <summary>
''' Extends IObject, and Insur_Co_ID and Insur_Co_Descr use the same names as in IInsur_Co, so one
''' implementing member can serve both.
''' </summary>
Public Interface IInsurance
    Inherits IObject
    Property Insurance_ID As Object
    Property Insur_Co_ID As Object
    Property Vehicle_ID As Object
    Property Ins_ContractNo As Object


    Property Ins_FromDate As Object
    Property Ins_ToDate As Object
    Property Ins_Type As Object
    Property Ins_Price As Object
    Property Ins_BonusMalus As Object


    Property Insur_Co_Descr As Object

    Property Vehicle_PlateNo As Object
    Property Vehicle_Descr As Object

End Interface

''' <summary>
''' Extends IObject, and the fields from Vehicle_Descr to Dr_LName sit beside Vehicle_ID,
''' Fuel_Type_ID, GazSt_ID and Driver_ID without being tied to them. Synolo is declared
''' independently, so no value is computed from another.
''' </summary>
Public Interface IFuel_Purchase
    Inherits IObject
    Property F_Purchase_ID As Object
    Property Vehicle_ID As Object
    Property Fuel_Type_ID As Object
    Property GazSt_ID As Object
    Property F_Purchase_Date As Object
    Property F_Purchase_InvoiceNo As Object
    Property F_Purchase_price_lt As Object
    Property F_Purchase_volume As Object
    Property F_Purchase_Price_misc As Object
    Property F_Purchase_Text As Object
    Property F_Purchase_TorlafenOik_ID As Object
    Property F_Purchase_Km As Object
    Property F_AA As Object
    Property F_Approv_Price As Object
    Property Driver_ID As Object
    Property Synolo As Object
    Property F_KA As Object
    Property Vehicle_Descr As Object
    Property Vehicle_PlateNo As Object
    Property Fuel_Type_Descr As Object
    Property GazSt_Descr As Object
    Property Dr_FName As Object
    Property Dr_LName As Object

End Interface

''' <summary>
''' Extends IObject, and Action_ID shares its name with IF_Action.Action_ID. Event_Type_Descr
''' accompanies Event_Type_ID without being tied to it.
''' </summary>
Public Interface IEvent
    Inherits IObject
    Property Event_ID As Object
    Property Event_Type_ID As Object
    Property Action_ID As Object
    ''' <summary>
    ''' Event_Date and Event_Time are separate Object values, so a caller that needs a single moment
    ''' must combine them itself.
    ''' </summary>
    Property Event_Date As Object
    Property Event_Time As Object
    Property Event_Text As Object
    Property Event_Type_Descr As Object

End Interface

Public Interface IEvent_Type
    Inherits IObject
    Property Event_Type_ID As Object
    Property Event_Type_Descr As Object

End Interface

''' <summary>
''' Declares the Dr_ fields plus Empl_Status_ID and Empl_Status_Descr, named as in IEmployee and
''' IEmpl_Status, with no IObject base and no null flags.
''' </summary>
Public Interface IDriver
    Property Driver_ID As Object
    Property Dr_FName As Object
    Property Dr_LName As Object
    Property Dr_FatherName As Object
    Property Dr_LicenceNo As Object
    Property Dr_Lic_IssDate As Object
    Property Dr_Lic_ExpDate As Object
    Property Dr_LCateg_ID As Object
    Property Empl_Status_ID As Object
    Property Dr_Addr_Road As Object
    Property Dr_Addr_No As Object
    Property Dr_Addr_City As Object
    Property Dr_Addr_TK As Object
    Property Dr_Addr_Nomos As Object
    Property Dr_Tel As Object
    Property Dr_TelMobile As Object
    Property Dr_LCateg_Descr As Object
    Property Empl_Status_Descr As Object
End Interface

Public Interface IDr_LicenceCateg
    Property Dr_LCateg_ID As Object
    Property Dr_LCateg_Descr As Object
End Interface

Public Interface IAction_Type
    Property Action_Type_ID As Object
    Property Action_Type_Descr As Object
End Interface
''' <summary>
''' Extends IObject, and start and end each use separate date and time properties. Action_Start_Km
''' and Action_End_Km are independent values with no ordering enforced, and the descriptions at the
''' end are not tied to their IDs.
''' </summary>
Public Interface IF_Action
    Inherits IObject
    Property Action_ID As Object
    Property Action_Type_ID As Object
    Property Action_Date_Start As Object
    Property Action_Time_Start As Object
    Property Action_Date_End As Object
    Property Action_Time_End As Object
    Property Vehicle_ID As Object
    Property Driver_ID As Object
    Property Action_Start_Place As Object
    Property Action_Destination As Object
    Property Action_End_Place As Object
    Property Action_Start_Km As Object
    Property Action_End_Km As Object
    Property Route_ID As Object
    Property Action_Text As Object
    Property Action_Order_No As Object
    Property Work_Hours As Object
    Property Vardia As Object

    Property Action_Type_Descr As Object
    Property Vehicle_Descr As Object
    Property Vehicle_PlateNo As Object
    Property Dr_LName As Object
    Property Dr_FName As Object
    Property Route_Descr As Object

End Interface

''' <summary>
''' Declares an address record in which every Object value is preceded by a read-only _IsNull flag.
''' </summary>
Public Interface IAddrRoad
    ReadOnly Property street_IsNull As Boolean
    Property street As Object
    ReadOnly Property no_IsNull As Boolean
    Property no As Object
    ReadOnly Property zip_IsNull As Boolean
    Property zip As Object
    ReadOnly Property area_IsNull As Boolean
    Property area As Object
    ReadOnly Property nomos_IsNull As Boolean
    Property nomos As Object
    ReadOnly Property perif_IsNull As Boolean
    Property perif As Object
End Interface

Public Interface IALFA_DOY
    Property DOY_ID As Object
    Property DOY_Descr As Object
End Interface

''' <summary>
''' Declares a user record with two name and password pairs, UserName with UserPass and UserNameNT
''' with UserPassNT, with each Object value preceded by a read-only _IsNull flag.
''' </summary>
Public Interface IAppUser
    ReadOnly Property UserID_IsNull As Boolean
    Property UserID As Object
    ReadOnly Property UserPass_IsNull As Boolean
    Property UserPass As Object
    ReadOnly Property UserName_IsNull As Boolean
    Property UserName As Object
    ReadOnly Property UserFullName_IsNull As Boolean
    Property UserFullName As Object
    ReadOnly Property UserPassNT_IsNull As Boolean
    Property UserPassNT As Object
    ReadOnly Property UserNameNT_IsNull As Boolean
    Property UserNameNT As Object

End Interface

''' <summary>
''' Declares a record tied to Vehicle_ID and Gar_ID. Amount_Parts, Amount_Work and Synolo are
''' declared separately, and Vehicle_PlateNo, Vehicle_Descr and Gar_Descr are not kept in step with
''' the IDs.
''' </summary>
Public Interface IRepair
    Property Repair_ID As Object
    Property Vehicle_ID As Object
    Property Gar_ID As Object
    Property Repair_Date As Object
    Property Repair_InvoiceNo As Object
    Property Repair_TorlafenOik_ID As Object
    Property Repair_Comment As Object
    Property Amount_Parts As Object
    Property Amount_Work As Object
    Property Repair_Km As Object
    Property R_AA As Object
    Property Synolo As Object
    Property R_KA As Object
    Property R_Group As Object

    Property Vehicle_PlateNo As Object
    Property Vehicle_Descr As Object
    Property Gar_Descr As Object

End Interface
