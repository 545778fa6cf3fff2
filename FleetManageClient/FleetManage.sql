-- Schema and first rows of the main database of Fleet_Manage ("Διαχείριση Στόλου Οχημάτων", App_ID 71).
-- Run on an empty database, in batches split at the lines GO (each view is a batch of its own); with the SQL Server
-- stand-in:
--   mono SqlServerStandIn.exe --data <folder> --create <database> --script FleetManage.sql
-- Its first user is admin, password admin.

-- Torlafen framework tables

CREATE TABLE Torlafen_App (
  AppID int NOT NULL,
  AppName nvarchar (50) NULL,
  AppText nvarchar (max) NULL,
  AppVer nvarchar (20) NULL,
  AppDate datetime NULL,
  IsActive bit NULL)

CREATE TABLE Torlafen_Action (
  ActionID int NOT NULL,
  ActionDescr nvarchar (250) NULL,
  AppID int NULL,
  ActionDateIn datetime NULL)

CREATE TABLE Torlafen_Role (
  RoleID int IDENTITY (1, 1) NOT NULL,
  RoleDescr nvarchar (50) NULL,
  AppID int NULL)

CREATE TABLE Torlafen_User (
  UserID int IDENTITY (1, 1) NOT NULL,
  UserPass nvarchar (60) NULL,
  UserName nvarchar (20) NULL,
  UserFullName nvarchar (50) NULL,
  UserPassNT nvarchar (50) NULL,
  UserNameNT nvarchar (50) NULL)

CREATE TABLE Torlafen_UserRole (
  UserID int NOT NULL,
  RoleID int NOT NULL)

CREATE TABLE Torlafen_UserRight (
  RoleID int NOT NULL,
  ActionID int NOT NULL)

CREATE TABLE Torlafen_DefaultValues (
  DefValID int IDENTITY (1, 1) NOT NULL,
  AppID int NULL,
  DefValueName nvarchar (255) NULL,
  DefValue nvarchar (255) NULL)

CREATE TABLE Torlafen_Reports (
  ReportID int IDENTITY (1, 1) NOT NULL,
  ReportTitle nvarchar (100) NULL,
  SQLQuery nvarchar (max) NULL,
  ReportType nvarchar (100) NULL,
  Sequence int NULL,
  ReportFileName nvarchar (50) NULL,
  ReportCategory nvarchar (50) NULL,
  Tag_Name nvarchar (50) NULL,
  Changed bit NULL)

CREATE TABLE Torlafen_Report_Parameters (
  ParameterID int IDENTITY (1, 1) NOT NULL,
  ReportID int NULL,
  Caption nvarchar (100) NULL,
  Name nvarchar (100) NULL,
  ParameterType nvarchar (100) NULL,
  SQLQuery nvarchar (max) NULL,
  Sequence int NULL)

CREATE TABLE Torlafen_Signatures (
  S_ID int IDENTITY (1, 1) NOT NULL,
  S_Title nvarchar (50) NULL,
  S_Text ntext NULL,
  S_Def bit NULL)

CREATE TABLE TORLAFEN_DOY (
  DOY_ID int IDENTITY (1, 1) NOT NULL,
  DOY_Descr nvarchar (50) NULL)

CREATE TABLE Nomos (
  NomosID int IDENTITY (1, 1) NOT NULL,
  NomosDescr nvarchar (50) NULL)

CREATE TABLE Nomarxia (
  NomarxID int IDENTITY (1, 1) NOT NULL,
  NomarxDescr nvarchar (50) NULL,
  NomosID int NULL)

CREATE TABLE Torlafen_Ota (
  OtaID int IDENTITY (1, 1) NOT NULL,
  IsDimos bit NULL,
  OtaDescr nvarchar (50) NULL,
  NomosID int NULL,
  NomarxID int NULL,
  OtaPopul int NULL,
  IsSpecialLix bit NULL,
  Kod_Eklog nvarchar (4) NULL)

CREATE TABLE Torlafen_DD (
  DDID int IDENTITY (1, 1) NOT NULL,
  OtaID int NULL,
  DDDescr nvarchar (50) NULL,
  DDXaraktir nvarchar (6) NULL,
  DDPopul int NULL,
  DDIsEdra bit NULL,
  DDIsDimos bit NULL)

CREATE TABLE Torlafen_Ota_Params (
  OTA_IsDimos bit NULL,
  OTA_Text nvarchar (50) NULL,
  OTA_Name nvarchar (50) NULL,
  OTA_Name_Gen nvarchar (50) NULL,
  OTA_Nomarxia nvarchar (50) NULL,
  OTA_Perifereia nvarchar (50) NULL,
  OTA_DD_ID int NULL,
  OTA_ID int NULL,
  Place nvarchar (50) NULL,
  Days_B_Expiration nvarchar (10) NULL,
  Def_GazSt_ID int NULL,
  Icon_Dimou nvarchar (255) NULL,
  Do_T int NULL)

CREATE TABLE Torlafen_db_Version (
  Version_No int NULL)

CREATE TABLE Trace_Activity (
  TraceID int IDENTITY (1, 1) NOT NULL,
  Trace_DateTime datetime NULL,
  Trace_App_ID int NULL,
  Trace_UserID int NULL,
  Trace_RecID int NULL,
  Trace_Procedure nvarchar (50) NULL,
  Trace_Column_Name nvarchar (50) NULL,
  Trace_Old_Value nvarchar (100) NULL,
  Trace_New_Value nvarchar (100) NULL)

-- Fleet tables: look-up lists

CREATE TABLE Vehicle_Categ (
  Vehicle_Categ_ID int IDENTITY (1, 1) NOT NULL,
  Vehicle_Categ_Code nvarchar (50) NULL,
  Vehicle_Categ_Descr nvarchar (50) NULL)

CREATE TABLE Manuf_Co (
  Manuf_Co_ID int IDENTITY (1, 1) NOT NULL,
  Manuf_Co_Descr nvarchar (50) NULL)

CREATE TABLE Vehicle_Type (
  Vehicle_Type_ID int IDENTITY (1, 1) NOT NULL,
  Vehicle_Type_Descr nvarchar (50) NULL)

CREATE TABLE Fuel_Type (
  Fuel_Type_ID int IDENTITY (1, 1) NOT NULL,
  Fuel_Type_Descr nvarchar (50) NULL)

CREATE TABLE Department (
  Dep_ID int IDENTITY (1, 1) NOT NULL,
  Dep_Descr nvarchar (50) NULL)

CREATE TABLE Dr_LicenceCateg (
  Dr_LCateg_ID int IDENTITY (1, 1) NOT NULL,
  Dr_LCateg_Descr nvarchar (50) NULL)

CREATE TABLE Empl_Status (
  Empl_Status_ID int IDENTITY (1, 1) NOT NULL,
  Empl_Status_Descr nvarchar (50) NULL)

CREATE TABLE Action_Type (
  Action_Type_ID int IDENTITY (1, 1) NOT NULL,
  Action_Type_Descr nvarchar (50) NULL)

CREATE TABLE Route (
  Route_ID int IDENTITY (1, 1) NOT NULL,
  Route_Descr nvarchar (50) NULL)

CREATE TABLE Event_Type (
  Event_Type_ID int IDENTITY (1, 1) NOT NULL,
  Event_Type_Descr nvarchar (50) NULL)

CREATE TABLE Insur_Co (
  Insur_Co_ID int IDENTITY (1, 1) NOT NULL,
  Insur_Co_Descr nvarchar (50) NULL)

CREATE TABLE Works (
  Work_ID int IDENTITY (1, 1) NOT NULL,
  Work_Descr nvarchar (50) NULL)

CREATE TABLE Gaz_Station (
  GazSt_ID int IDENTITY (1, 1) NOT NULL,
  GazSt_Descr nvarchar (50) NULL,
  GazSt_Addr_Road nvarchar (50) NULL,
  GazSt_Addr_No nvarchar (50) NULL,
  GazSt_Addr_City nvarchar (50) NULL,
  GazSt_Addr_TK nvarchar (50) NULL,
  GazSt_Addr_Nomos nvarchar (50) NULL,
  GazSt_Tel nvarchar (50) NULL,
  GazSt_DOY_ID int NULL,
  GazSt_AFM nvarchar (50) NULL,
  GazSt_ContactName nvarchar (50) NULL)

CREATE TABLE Garage (
  Gar_ID int IDENTITY (1, 1) NOT NULL,
  Gar_Descr nvarchar (50) NULL,
  Gar_Addr_Road nvarchar (50) NULL,
  Gar_Addr_No nvarchar (50) NULL,
  Gar_Addr_City nvarchar (50) NULL,
  Gar_Addr_TK nvarchar (50) NULL,
  Gar_Addr_Nomos nvarchar (50) NULL,
  Gar_Tel nvarchar (50) NULL,
  Gar_DOY_ID int NULL,
  Gar_AFM nvarchar (50) NULL,
  Gar_ContactName nvarchar (50) NULL)

-- Fleet tables: people, vehicles and what happens to them

CREATE TABLE Driver (
  Driver_ID int IDENTITY (1, 1) NOT NULL,
  Dr_FName nvarchar (50) NULL,
  Dr_LName nvarchar (50) NULL,
  Dr_FatherName nvarchar (50) NULL,
  Dr_LicenceNo nvarchar (50) NULL,
  Dr_Lic_IssDate datetime NULL,
  Dr_Lic_ExpDate datetime NULL,
  Dr_LCateg_ID int NULL,
  Empl_Status_ID int NULL,
  Dr_Addr_Road nvarchar (50) NULL,
  Dr_Addr_No nvarchar (50) NULL,
  Dr_Addr_City nvarchar (50) NULL,
  Dr_Addr_TK nvarchar (50) NULL,
  Dr_Addr_Nomos nvarchar (50) NULL,
  Dr_Tel nvarchar (50) NULL,
  Dr_TelMobile nvarchar (50) NULL)

CREATE TABLE Employee (
  Empl_ID int IDENTITY (1, 1) NOT NULL,
  Empl_FName nvarchar (50) NULL,
  Empl_LName nvarchar (50) NULL,
  Empl_FatherName nvarchar (50) NULL,
  Empl_Status_ID int NULL,
  Empl_Addr_Road nvarchar (50) NULL,
  Empl_Addr_No nvarchar (50) NULL,
  Empl_Addr_City nvarchar (50) NULL,
  Empl_Addr_TK nvarchar (50) NULL,
  Empl_Addr_Nomos nvarchar (50) NULL,
  Empl_Tel nvarchar (50) NULL,
  Empl_TelMobile nvarchar (50) NULL,
  Empl_Expertise nvarchar (50) NULL)

CREATE TABLE Vehicle (
  Vehicle_ID int IDENTITY (1, 1) NOT NULL,
  Vehicle_Descr nvarchar (50) NULL,
  Vehicle_Categ_ID int NULL,
  Manuf_Co_ID int NULL,
  Vehicle_Model nvarchar (50) NULL,
  Vehicle_Color nvarchar (50) NULL,
  Vehicle_PlateNo nvarchar (50) NULL,
  Vehicle_IsActive bit NULL,
  Vehicle_Type_ID int NULL,
  Fuel_Type_ID int NULL,
  Vehicle_Engine_Manuf nvarchar (50) NULL,
  Vehicle_Engine_Serial nvarchar (50) NULL,
  Vehicle_Plaisio_Manuf nvarchar (50) NULL,
  Vehicle_Plaisio_Serial nvarchar (50) NULL,
  Vehicle_SeatNo int NULL,
  Vehicle_tires_Manuf nvarchar (50) NULL,
  Vehicle_tires_No nvarchar (50) NULL,
  Vehicle_tires_dimension nvarchar (50) NULL,
  Vehicle_TAX_HP int NULL,
  Vehicle_HP int NULL,
  Vehicle_Max_Gaz_Capacity int NULL,
  Vehicle_Mikto nvarchar (20) NULL,
  Vehicle_Ofelimo nvarchar (20) NULL,
  Vehicle_Apovaro nvarchar (20) NULL,
  Vehicle_Aq_Date datetime NULL,
  Vehicle_First_Licence datetime NULL,
  Vehicle_Taxinomisi nvarchar (50) NULL,
  Vehicle_First_Apofasi nvarchar (50) NULL,
  Vehicle_Comment ntext NULL,
  Driver_ID int NULL,
  Dep_ID int NULL,
  Change_Oils nvarchar (50) NULL,
  Max_Fuel nvarchar (50) NULL,
  Change_Oils_Sec varchar (50) NULL,
  Service_Master varchar (50) NULL,
  Service_Sec varchar (50) NULL,
  Vehicle_End_Km nvarchar (50) NULL)

CREATE TABLE F_Action (
  Action_ID int IDENTITY (1, 1) NOT NULL,
  Action_Type_ID int NULL,
  Action_Date_Start datetime NULL,
  Action_Time_Start datetime NULL,
  Action_Date_End datetime NULL,
  Action_Time_End datetime NULL,
  Vehicle_ID int NULL,
  Driver_ID int NULL,
  Action_Start_Place nvarchar (50) NULL,
  Action_Destination nvarchar (50) NULL,
  Action_End_Place nvarchar (50) NULL,
  Action_Start_Km varchar (50) NULL,
  Action_End_Km varchar (50) NULL,
  Route_ID int NULL,
  Action_Text nvarchar (50) NULL,
  Action_Order_No int NULL,
  Work_Hours int NULL,
  Vardia nvarchar (50) NULL)

CREATE TABLE Employee_Action (
  Action_ID int NOT NULL,
  Empl_ID int NOT NULL)

CREATE TABLE Event (
  Event_ID int IDENTITY (1, 1) NOT NULL,
  Event_Type_ID int NULL,
  Action_ID int NULL,
  Event_Date datetime NULL,
  Event_Time datetime NULL,
  Event_Text nvarchar (50) NULL)

CREATE TABLE Fuel_Purchase (
  F_Purchase_ID int IDENTITY (1, 1) NOT NULL,
  Vehicle_ID int NOT NULL,
  Fuel_Type_ID int NULL,
  GazSt_ID int NULL,
  F_Purchase_Date datetime NULL,
  F_Purchase_InvoiceNo nvarchar (50) NULL,
  F_Purchase_price_lt real NULL,
  F_Purchase_volume real NULL,
  F_Purchase_Price_misc real NULL,
  F_Purchase_Text nvarchar (255) NULL,
  F_Purchase_TorlafenOik_ID int NULL,
  F_Purchase_Km nvarchar (50) NULL,
  F_AA int NULL,
  F_Approv_Price decimal (18, 2) NULL,
  Driver_ID int NULL,
  F_KA varchar (50) NULL)

CREATE TABLE Insurance (
  Insurance_ID int IDENTITY (1, 1) NOT NULL,
  Insur_Co_ID int NULL,
  Vehicle_ID int NULL,
  Ins_ContractNo nvarchar (50) NULL,
  Ins_FromDate datetime NULL,
  Ins_ToDate datetime NULL,
  Ins_Type nvarchar (50) NULL,
  Ins_Price decimal (18, 2) NULL,
  Ins_BonusMalus int NULL)

CREATE TABLE Kteo (
  Kteo_ID int IDENTITY (1, 1) NOT NULL,
  Kteo_Vehicle_ID int NULL,
  Kteo_CheckDate datetime NULL,
  Kteo_ExpireDate datetime NULL,
  Kteo_AppointmentDate datetime NULL,
  Kteo_Comment nvarchar (50) NULL)

CREATE TABLE ExhaustGas_Card (
  E_ID int IDENTITY (1, 1) NOT NULL,
  E_Vehicle_ID int NULL,
  E_CheckDate datetime NULL,
  E_ExpireDate datetime NULL,
  E_Comment nvarchar (50) NULL)

CREATE TABLE Repair (
  Repair_ID int IDENTITY (1, 1) NOT NULL,
  Vehicle_ID int NULL,
  Gar_ID int NULL,
  Repair_Date datetime NULL,
  Repair_InvoiceNo nvarchar (50) NULL,
  Repair_TorlafenOik_ID int NULL,
  Repair_Comment ntext NULL,
  Amount_Parts real NULL,
  Amount_Work real NULL,
  Repair_Km varchar (50) NULL,
  R_AA int NULL,
  R_KA varchar (50) NULL,
  R_Group varchar (50) NULL)

CREATE TABLE Repair_Works (
  Repair_ID int NOT NULL,
  Work_ID int NOT NULL)

CREATE TABLE elataaddress (
  street nvarchar (100) NULL,
  no nvarchar (20) NULL,
  zip int NULL,
  area nvarchar (100) NULL,
  nomos nvarchar (50) NULL,
  perif nvarchar (50) NULL)

-- Primary keys

ALTER TABLE Torlafen_App ADD CONSTRAINT PK_Torlafen_App PRIMARY KEY CLUSTERED (AppID)
ALTER TABLE Torlafen_Action ADD CONSTRAINT PK_Torlafen_Action PRIMARY KEY CLUSTERED (ActionID)
ALTER TABLE Torlafen_Role ADD CONSTRAINT PK_Torlafen_Role PRIMARY KEY CLUSTERED (RoleID)
ALTER TABLE Torlafen_User ADD CONSTRAINT PK_Torlafen_User PRIMARY KEY CLUSTERED (UserID)
ALTER TABLE Torlafen_UserRole ADD CONSTRAINT PK_Torlafen_UserRole PRIMARY KEY CLUSTERED (UserID, RoleID)
ALTER TABLE Torlafen_UserRight ADD CONSTRAINT PK_Torlafen_UserRight PRIMARY KEY CLUSTERED (RoleID, ActionID)
ALTER TABLE Torlafen_DefaultValues ADD CONSTRAINT PK_Torlafen_DefaultValues PRIMARY KEY CLUSTERED (DefValID)
ALTER TABLE Torlafen_Reports ADD CONSTRAINT PK_Torlafen_Reports PRIMARY KEY CLUSTERED (ReportID)
ALTER TABLE Torlafen_Report_Parameters ADD CONSTRAINT PK_Torlafen_Report_Parameters PRIMARY KEY CLUSTERED (ParameterID)
ALTER TABLE Torlafen_Signatures ADD CONSTRAINT PK_Torlafen_Signatures PRIMARY KEY CLUSTERED (S_ID)
ALTER TABLE TORLAFEN_DOY ADD CONSTRAINT PK_TORLAFEN_DOY PRIMARY KEY CLUSTERED (DOY_ID)
ALTER TABLE Nomos ADD CONSTRAINT PK_Nomos PRIMARY KEY CLUSTERED (NomosID)
ALTER TABLE Nomarxia ADD CONSTRAINT PK_Nomarxia PRIMARY KEY CLUSTERED (NomarxID)
ALTER TABLE Torlafen_Ota ADD CONSTRAINT PK_Torlafen_Ota PRIMARY KEY CLUSTERED (OtaID)
ALTER TABLE Torlafen_DD ADD CONSTRAINT PK_Torlafen_DD PRIMARY KEY CLUSTERED (DDID)
ALTER TABLE Trace_Activity ADD CONSTRAINT PK_Trace_Activity PRIMARY KEY CLUSTERED (TraceID)
ALTER TABLE Vehicle_Categ ADD CONSTRAINT PK_Vehicle_Categ PRIMARY KEY CLUSTERED (Vehicle_Categ_ID)
ALTER TABLE Manuf_Co ADD CONSTRAINT PK_Manuf_Co PRIMARY KEY CLUSTERED (Manuf_Co_ID)
ALTER TABLE Vehicle_Type ADD CONSTRAINT PK_Vehicle_Type PRIMARY KEY CLUSTERED (Vehicle_Type_ID)
ALTER TABLE Fuel_Type ADD CONSTRAINT PK_Fuel_Type PRIMARY KEY CLUSTERED (Fuel_Type_ID)
ALTER TABLE Department ADD CONSTRAINT PK_Department PRIMARY KEY CLUSTERED (Dep_ID)
ALTER TABLE Dr_LicenceCateg ADD CONSTRAINT PK_Dr_LicenceCateg PRIMARY KEY CLUSTERED (Dr_LCateg_ID)
ALTER TABLE Empl_Status ADD CONSTRAINT PK_Empl_Status PRIMARY KEY CLUSTERED (Empl_Status_ID)
ALTER TABLE Action_Type ADD CONSTRAINT PK_Action_Type PRIMARY KEY CLUSTERED (Action_Type_ID)
ALTER TABLE Route ADD CONSTRAINT PK_Route PRIMARY KEY CLUSTERED (Route_ID)
ALTER TABLE Event_Type ADD CONSTRAINT PK_Event_Type PRIMARY KEY CLUSTERED (Event_Type_ID)
ALTER TABLE Insur_Co ADD CONSTRAINT PK_Insur_Co PRIMARY KEY CLUSTERED (Insur_Co_ID)
ALTER TABLE Works ADD CONSTRAINT PK_Works PRIMARY KEY CLUSTERED (Work_ID)
ALTER TABLE Gaz_Station ADD CONSTRAINT PK_Gaz_Station PRIMARY KEY CLUSTERED (GazSt_ID)
ALTER TABLE Garage ADD CONSTRAINT PK_Garage PRIMARY KEY CLUSTERED (Gar_ID)
ALTER TABLE Driver ADD CONSTRAINT PK_Driver PRIMARY KEY CLUSTERED (Driver_ID)
ALTER TABLE Employee ADD CONSTRAINT PK_Employee PRIMARY KEY CLUSTERED (Empl_ID)
ALTER TABLE Vehicle ADD CONSTRAINT PK_Vehicle PRIMARY KEY CLUSTERED (Vehicle_ID)
ALTER TABLE F_Action ADD CONSTRAINT PK_F_Action PRIMARY KEY CLUSTERED (Action_ID)
ALTER TABLE Employee_Action ADD CONSTRAINT PK_Employee_Action PRIMARY KEY CLUSTERED (Action_ID, Empl_ID)
ALTER TABLE Event ADD CONSTRAINT PK_Event PRIMARY KEY CLUSTERED (Event_ID)
ALTER TABLE Fuel_Purchase ADD CONSTRAINT PK_Fuel_Purchase PRIMARY KEY CLUSTERED (F_Purchase_ID)
ALTER TABLE Insurance ADD CONSTRAINT PK_Insurance PRIMARY KEY CLUSTERED (Insurance_ID)
ALTER TABLE Kteo ADD CONSTRAINT PK_Kteo PRIMARY KEY CLUSTERED (Kteo_ID)
ALTER TABLE ExhaustGas_Card ADD CONSTRAINT PK_ExhaustGas_Card PRIMARY KEY CLUSTERED (E_ID)
ALTER TABLE Repair ADD CONSTRAINT PK_Repair PRIMARY KEY CLUSTERED (Repair_ID)
ALTER TABLE Repair_Works ADD CONSTRAINT PK_Repair_Works PRIMARY KEY CLUSTERED (Repair_ID, Work_ID)

-- The A/A numbers are unique (frm_EditFuel_Purchase and frm_EditRepair name these indexes,
-- frm_EditF_Action looks for a UNIQUE KEY constraint)

CREATE UNIQUE INDEX IX_F_AA_Fuel_Purchase ON Fuel_Purchase (F_AA)
CREATE UNIQUE INDEX IX_R_AA_Repair ON Repair (R_AA)
ALTER TABLE F_Action ADD CONSTRAINT IX_Action_Order_No_F_Action UNIQUE NONCLUSTERED (Action_Order_No)

-- Foreign keys, named <child>_FK_<parent> (frm_EditF_Action looks for "constraint 'Event",
-- frm_EditVehicles for "FK")

ALTER TABLE Torlafen_Action ADD CONSTRAINT Torlafen_Action_FK_Torlafen_App FOREIGN KEY (AppID) REFERENCES Torlafen_App (AppID)
ALTER TABLE Torlafen_Role ADD CONSTRAINT Torlafen_Role_FK_Torlafen_App FOREIGN KEY (AppID) REFERENCES Torlafen_App (AppID)
ALTER TABLE Torlafen_DefaultValues ADD CONSTRAINT Torlafen_DefaultValues_FK_Torlafen_App FOREIGN KEY (AppID) REFERENCES Torlafen_App (AppID)
ALTER TABLE Torlafen_UserRole ADD CONSTRAINT Torlafen_UserRole_FK_Torlafen_User FOREIGN KEY (UserID) REFERENCES Torlafen_User (UserID)
ALTER TABLE Torlafen_UserRole ADD CONSTRAINT Torlafen_UserRole_FK_Torlafen_Role FOREIGN KEY (RoleID) REFERENCES Torlafen_Role (RoleID)
ALTER TABLE Torlafen_UserRight ADD CONSTRAINT Torlafen_UserRight_FK_Torlafen_Role FOREIGN KEY (RoleID) REFERENCES Torlafen_Role (RoleID)
ALTER TABLE Torlafen_UserRight ADD CONSTRAINT Torlafen_UserRight_FK_Torlafen_Action FOREIGN KEY (ActionID) REFERENCES Torlafen_Action (ActionID)
ALTER TABLE Torlafen_Report_Parameters ADD CONSTRAINT Torlafen_Report_Parameters_FK_Torlafen_Reports FOREIGN KEY (ReportID) REFERENCES Torlafen_Reports (ReportID)
ALTER TABLE Nomarxia ADD CONSTRAINT Nomarxia_FK_Nomos FOREIGN KEY (NomosID) REFERENCES Nomos (NomosID)
ALTER TABLE Torlafen_Ota ADD CONSTRAINT Torlafen_Ota_FK_Nomos FOREIGN KEY (NomosID) REFERENCES Nomos (NomosID)
ALTER TABLE Torlafen_Ota ADD CONSTRAINT Torlafen_Ota_FK_Nomarxia FOREIGN KEY (NomarxID) REFERENCES Nomarxia (NomarxID)
ALTER TABLE Torlafen_DD ADD CONSTRAINT Torlafen_DD_FK_Torlafen_Ota FOREIGN KEY (OtaID) REFERENCES Torlafen_Ota (OtaID)
ALTER TABLE Torlafen_Ota_Params ADD CONSTRAINT Torlafen_Ota_Params_FK_Torlafen_Ota FOREIGN KEY (OTA_ID) REFERENCES Torlafen_Ota (OtaID)
ALTER TABLE Torlafen_Ota_Params ADD CONSTRAINT Torlafen_Ota_Params_FK_Torlafen_DD FOREIGN KEY (OTA_DD_ID) REFERENCES Torlafen_DD (DDID)
ALTER TABLE Torlafen_Ota_Params ADD CONSTRAINT Torlafen_Ota_Params_FK_Gaz_Station FOREIGN KEY (Def_GazSt_ID) REFERENCES Gaz_Station (GazSt_ID)
ALTER TABLE Gaz_Station ADD CONSTRAINT Gaz_Station_FK_TORLAFEN_DOY FOREIGN KEY (GazSt_DOY_ID) REFERENCES TORLAFEN_DOY (DOY_ID)
ALTER TABLE Garage ADD CONSTRAINT Garage_FK_TORLAFEN_DOY FOREIGN KEY (Gar_DOY_ID) REFERENCES TORLAFEN_DOY (DOY_ID)
ALTER TABLE Driver ADD CONSTRAINT Driver_FK_Dr_LicenceCateg FOREIGN KEY (Dr_LCateg_ID) REFERENCES Dr_LicenceCateg (Dr_LCateg_ID)
ALTER TABLE Driver ADD CONSTRAINT Driver_FK_Empl_Status FOREIGN KEY (Empl_Status_ID) REFERENCES Empl_Status (Empl_Status_ID)
ALTER TABLE Employee ADD CONSTRAINT Employee_FK_Empl_Status FOREIGN KEY (Empl_Status_ID) REFERENCES Empl_Status (Empl_Status_ID)
ALTER TABLE Vehicle ADD CONSTRAINT Vehicle_FK_Vehicle_Categ FOREIGN KEY (Vehicle_Categ_ID) REFERENCES Vehicle_Categ (Vehicle_Categ_ID)
ALTER TABLE Vehicle ADD CONSTRAINT Vehicle_FK_Manuf_Co FOREIGN KEY (Manuf_Co_ID) REFERENCES Manuf_Co (Manuf_Co_ID)
ALTER TABLE Vehicle ADD CONSTRAINT Vehicle_FK_Vehicle_Type FOREIGN KEY (Vehicle_Type_ID) REFERENCES Vehicle_Type (Vehicle_Type_ID)
ALTER TABLE Vehicle ADD CONSTRAINT Vehicle_FK_Fuel_Type FOREIGN KEY (Fuel_Type_ID) REFERENCES Fuel_Type (Fuel_Type_ID)
ALTER TABLE Vehicle ADD CONSTRAINT Vehicle_FK_Driver FOREIGN KEY (Driver_ID) REFERENCES Driver (Driver_ID)
ALTER TABLE Vehicle ADD CONSTRAINT Vehicle_FK_Department FOREIGN KEY (Dep_ID) REFERENCES Department (Dep_ID)
ALTER TABLE F_Action ADD CONSTRAINT F_Action_FK_Action_Type FOREIGN KEY (Action_Type_ID) REFERENCES Action_Type (Action_Type_ID)
ALTER TABLE F_Action ADD CONSTRAINT F_Action_FK_Vehicle FOREIGN KEY (Vehicle_ID) REFERENCES Vehicle (Vehicle_ID)
ALTER TABLE F_Action ADD CONSTRAINT F_Action_FK_Driver FOREIGN KEY (Driver_ID) REFERENCES Driver (Driver_ID)
ALTER TABLE F_Action ADD CONSTRAINT F_Action_FK_Route FOREIGN KEY (Route_ID) REFERENCES Route (Route_ID)
ALTER TABLE Employee_Action ADD CONSTRAINT Employee_Action_FK_F_Action FOREIGN KEY (Action_ID) REFERENCES F_Action (Action_ID)
ALTER TABLE Employee_Action ADD CONSTRAINT Employee_Action_FK_Employee FOREIGN KEY (Empl_ID) REFERENCES Employee (Empl_ID)
ALTER TABLE Event ADD CONSTRAINT Event_FK_Event_Type FOREIGN KEY (Event_Type_ID) REFERENCES Event_Type (Event_Type_ID)
ALTER TABLE Event ADD CONSTRAINT Event_FK_F_Action FOREIGN KEY (Action_ID) REFERENCES F_Action (Action_ID)
ALTER TABLE Fuel_Purchase ADD CONSTRAINT Fuel_Purchase_FK_Vehicle FOREIGN KEY (Vehicle_ID) REFERENCES Vehicle (Vehicle_ID)
ALTER TABLE Fuel_Purchase ADD CONSTRAINT Fuel_Purchase_FK_Fuel_Type FOREIGN KEY (Fuel_Type_ID) REFERENCES Fuel_Type (Fuel_Type_ID)
ALTER TABLE Fuel_Purchase ADD CONSTRAINT Fuel_Purchase_FK_Gaz_Station FOREIGN KEY (GazSt_ID) REFERENCES Gaz_Station (GazSt_ID)
ALTER TABLE Fuel_Purchase ADD CONSTRAINT Fuel_Purchase_FK_Driver FOREIGN KEY (Driver_ID) REFERENCES Driver (Driver_ID)
ALTER TABLE Insurance ADD CONSTRAINT Insurance_FK_Insur_Co FOREIGN KEY (Insur_Co_ID) REFERENCES Insur_Co (Insur_Co_ID)
ALTER TABLE Insurance ADD CONSTRAINT Insurance_FK_Vehicle FOREIGN KEY (Vehicle_ID) REFERENCES Vehicle (Vehicle_ID)
ALTER TABLE Kteo ADD CONSTRAINT Kteo_FK_Vehicle FOREIGN KEY (Kteo_Vehicle_ID) REFERENCES Vehicle (Vehicle_ID)
ALTER TABLE ExhaustGas_Card ADD CONSTRAINT ExhaustGas_Card_FK_Vehicle FOREIGN KEY (E_Vehicle_ID) REFERENCES Vehicle (Vehicle_ID)
ALTER TABLE Repair ADD CONSTRAINT Repair_FK_Vehicle FOREIGN KEY (Vehicle_ID) REFERENCES Vehicle (Vehicle_ID)
ALTER TABLE Repair ADD CONSTRAINT Repair_FK_Garage FOREIGN KEY (Gar_ID) REFERENCES Garage (Gar_ID)
ALTER TABLE Repair_Works ADD CONSTRAINT Repair_Works_FK_Repair FOREIGN KEY (Repair_ID) REFERENCES Repair (Repair_ID) ON DELETE CASCADE
ALTER TABLE Repair_Works ADD CONSTRAINT Repair_Works_FK_Works FOREIGN KEY (Work_ID) REFERENCES Works (Work_ID)

-- The views the reports read, as Update.lfw's views row makes them

GO
CREATE VIEW dbo.uvw_Fuel_Purchase AS
SELECT fp.F_Purchase_ID, fp.F_AA, fp.F_Purchase_Date, fp.F_Purchase_InvoiceNo, fp.Vehicle_ID, v.Vehicle_PlateNo, v.Vehicle_Descr,
  ft.Fuel_Type_Descr, gs.GazSt_Descr, fp.F_Purchase_volume, fp.F_Purchase_price_lt, fp.F_Purchase_Price_misc, fp.F_Approv_Price, fp.F_Purchase_Km
FROM Fuel_Purchase fp LEFT JOIN Vehicle v ON fp.Vehicle_ID = v.Vehicle_ID
  LEFT JOIN Fuel_Type ft ON fp.Fuel_Type_ID = ft.Fuel_Type_ID
  LEFT JOIN Gaz_Station gs ON fp.GazSt_ID = gs.GazSt_ID
GO
CREATE VIEW dbo.uvw_Repair AS
SELECT r.Repair_ID, r.R_AA, r.Repair_Date, r.Repair_InvoiceNo, r.Vehicle_ID, v.Vehicle_PlateNo, v.Vehicle_Descr,
  g.Gar_Descr, r.Amount_Parts, r.Amount_Work, r.Repair_Km
FROM Repair r LEFT JOIN Vehicle v ON r.Vehicle_ID = v.Vehicle_ID
  LEFT JOIN Garage g ON r.Gar_ID = g.Gar_ID
GO

-- Rows the program assumes

INSERT INTO Torlafen_App (AppID, AppName, AppText, AppVer, AppDate, IsActive) VALUES (71, 'ΓΡΑΦΕΙΟ ΚΙΝΗΣΗΣ ΟΧΗΜΑΤΩΝ', 'Διαχείριση Στόλου Οχημάτων', '1.0', '2008-01-01', 1)

INSERT INTO Torlafen_Action (ActionID, ActionDescr, AppID, ActionDateIn) VALUES (0, 'Διαγραφή εγγραφών', 71, '2008-01-01')
INSERT INTO Torlafen_Action (ActionID, ActionDescr, AppID, ActionDateIn) VALUES (5, 'Νέα εγγραφή', 71, '2008-01-01')
INSERT INTO Torlafen_Action (ActionID, ActionDescr, AppID, ActionDateIn) VALUES (6, 'Μεταβολή εγγραφής', 71, '2008-01-01')
INSERT INTO Torlafen_Action (ActionID, ActionDescr, AppID, ActionDateIn) VALUES (7, 'Διαχείριση λιστών εφαρμογών', 71, '2008-01-01')

INSERT INTO Torlafen_Role (RoleDescr, AppID) VALUES ('Διαχειριστής', 71)

INSERT INTO Torlafen_UserRight (RoleID, ActionID) VALUES (1, 0)
INSERT INTO Torlafen_UserRight (RoleID, ActionID) VALUES (1, 5)
INSERT INTO Torlafen_UserRight (RoleID, ActionID) VALUES (1, 6)
INSERT INTO Torlafen_UserRight (RoleID, ActionID) VALUES (1, 7)

-- Password "admin" as Globals.EncryptText stores it (each character's code + 5, in hex, then #)
INSERT INTO Torlafen_User (UserPass, UserName, UserFullName, UserPassNT, UserNameNT) VALUES ('66#69#72#6E#73#', 'admin', 'Διαχειριστής', '', '')

INSERT INTO Torlafen_UserRole (UserID, RoleID) VALUES (1, 1)

INSERT INTO Torlafen_DefaultValues (AppID, DefValueName, DefValue) VALUES (71, 'Oik_ConString', '')
INSERT INTO Torlafen_DefaultValues (AppID, DefValueName, DefValue) VALUES (71, 'Oik_Connected', '0')

-- The municipalities (OTA) the settings pick from (frm_LookUpOta), with their districts
INSERT INTO Nomos (NomosDescr) VALUES ('ΑΤΤΙΚΗΣ')
INSERT INTO Nomarxia (NomarxDescr, NomosID) VALUES ('ΑΘΗΝΩΝ', 1)
INSERT INTO Torlafen_Ota (IsDimos, OtaDescr, NomosID, NomarxID, OtaPopul, IsSpecialLix, Kod_Eklog) VALUES (1, 'ΑΘΗΝΑΙΩΝ', 1, 1, 745514, 0, '0101')
INSERT INTO Torlafen_Ota (IsDimos, OtaDescr, NomosID, NomarxID, OtaPopul, IsSpecialLix, Kod_Eklog) VALUES (1, 'ΖΩΓΡΑΦΟΥ', 1, 1, 76115, 0, '0102')
INSERT INTO Torlafen_DD (OtaID, DDDescr, DDXaraktir, DDPopul, DDIsEdra, DDIsDimos) VALUES (1, 'ΑΘΗΝΑΙΩΝ', 'Δ', 745514, 1, 1)
INSERT INTO Torlafen_DD (OtaID, DDDescr, DDXaraktir, DDPopul, DDIsEdra, DDIsDimos) VALUES (2, 'ΖΩΓΡΑΦΟΥ', 'Δ', 76115, 1, 1)

INSERT INTO Torlafen_Ota_Params (OTA_IsDimos, OTA_Text, OTA_Name, OTA_Name_Gen, OTA_Nomarxia, OTA_Perifereia, OTA_DD_ID, OTA_ID, Place, Days_B_Expiration, Def_GazSt_ID, Icon_Dimou, Do_T) VALUES (1, 'ΔΗΜΟΣ', '', '', '', '', NULL, NULL, '', '', NULL, '', 0)

INSERT INTO Torlafen_db_Version (Version_No) VALUES (1)

-- The reports (their layouts are Reports\<ReportFileName> beside the program): the general ones of "Εκτυπώσεις"
-- (frm_SelectReport), as Update.lfw's reports row inserts them, and one of each record the editors print
-- (frm_SelectReportSmall, which gives the record's id to @Id)
INSERT INTO Torlafen_Reports (ReportTitle, SQLQuery, ReportType, Sequence, ReportFileName, ReportCategory, Tag_Name, Changed) VALUES ('Αγορές Καυσίμων', 'select * from uvw_Fuel_Purchase where (@VehicleID is Null or Vehicle_ID = @VehicleID) And (F_Purchase_Date >= @From_Date and F_Purchase_Date <= @To_Date)', 'GENERAL', 1, 'rpt_Fuel_Purchase.rpt', 1, '01', 0)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (1, 'Όχημα', '@VehicleID', 'Number', 'select Vehicle_ID, Vehicle_PlateNo from Vehicle', 1)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (1, 'Από Ημ/νία', '@From_Date', 'Date', '', 2)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (1, 'Έως Ημ/νία', '@To_Date', 'Date', '', 3)
INSERT INTO Torlafen_Reports (ReportTitle, SQLQuery, ReportType, Sequence, ReportFileName, ReportCategory, Tag_Name, Changed) VALUES ('Επισκευές Οχημάτων', 'select * from uvw_Repair where (@VehicleID is Null or Vehicle_ID = @VehicleID) And (Repair_Date >= @From_Date and Repair_Date <= @To_Date)', 'GENERAL', 2, 'rpt_Repair.rpt', 1, '02', 0)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (2, 'Όχημα', '@VehicleID', 'Number', 'select Vehicle_ID, Vehicle_PlateNo from Vehicle', 1)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (2, 'Από Ημ/νία', '@From_Date', 'Date', '', 2)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (2, 'Έως Ημ/νία', '@To_Date', 'Date', '', 3)
INSERT INTO Torlafen_Reports (ReportTitle, SQLQuery, ReportType, Sequence, ReportFileName, ReportCategory, Tag_Name, Changed) VALUES ('Δελτίο Αγοράς Καυσίμου', 'select * from uvw_Fuel_Purchase where F_Purchase_ID = @Id', 'Fuel_Purchase', 1, 'rpt_Fuel_Purchase_Card.rpt', 1, '03', 0)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (3, 'Κωδικός', '@Id', 'Number', '', 1)
INSERT INTO Torlafen_Reports (ReportTitle, SQLQuery, ReportType, Sequence, ReportFileName, ReportCategory, Tag_Name, Changed) VALUES ('Δελτίο Επισκευής', 'select * from uvw_Repair where Repair_ID = @Id', 'Repair', 1, 'rpt_Repair_Card.rpt', 1, '04', 0)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (4, 'Κωδικός', '@Id', 'Number', '', 1)
INSERT INTO Torlafen_Reports (ReportTitle, SQLQuery, ReportType, Sequence, ReportFileName, ReportCategory, Tag_Name, Changed) VALUES ('Δελτίο Κίνησης', 'select a.Action_ID, a.Action_Order_No, t.Action_Type_Descr, a.Action_Date_Start, a.Action_Time_Start, a.Action_Date_End, a.Action_Time_End, v.Vehicle_PlateNo, v.Vehicle_Descr, d.Dr_LName, d.Dr_FName, r.Route_Descr, a.Action_Start_Place, a.Action_Destination, a.Action_End_Place, a.Action_Start_Km, a.Action_End_Km, a.Action_Text from F_Action a left join Action_Type t on a.Action_Type_ID = t.Action_Type_ID left join Vehicle v on a.Vehicle_ID = v.Vehicle_ID left join Driver d on a.Driver_ID = d.Driver_ID left join Route r on a.Route_ID = r.Route_ID where a.Action_ID = @Id', 'F_Action', 1, 'rpt_F_Action_Card.rpt', 1, '05', 0)
INSERT INTO Torlafen_Report_Parameters (ReportID, Caption, Name, ParameterType, SQLQuery, Sequence) VALUES (5, 'Κωδικός', '@Id', 'Number', '', 1)
