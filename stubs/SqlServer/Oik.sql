-- Stand-in for the database of the municipality's financial program ("Οικονομική"), another product:
-- only the tables and columns Fleet_Manage reads from it, with a few rows each. Fleet_Manage's own
-- pre-invoice tables (Pro_OikTimol, Pro_OikTimolDetail, Pro_Timol_Cat_KA and the view uvw_Pro_Timol)
-- are not here: the program creates them itself (frm_ManageDB, "activate pre-invoicing").
-- One batch, run on an empty database:  mono SqlServerStandIn.exe --data <folder> --create <database> --script Oik.sql

CREATE TABLE OikDoy (
  OikDoyID int NOT NULL,
  OikDoyDescr nvarchar (100) NULL)

CREATE TABLE OikPoli (
  OikPoliID int NOT NULL,
  OikPoliDescr nvarchar (100) NULL)

CREATE TABLE OikProm (
  OikPromID int NOT NULL,
  OikPromEponymia nvarchar (100) NULL,
  OikPromEponymo nvarchar (50) NULL,
  OikPromOnoma nvarchar (50) NULL,
  OikPromAddress nvarchar (100) NULL,
  OikPromZip nvarchar (10) NULL,
  OikPromTel nvarchar (30) NULL,
  OikPromAFM nvarchar (9) NULL,
  OikDoyID int NULL,
  OikPoliID int NULL)

CREATE TABLE OikExoda (
  OikExodaID int NOT NULL,
  OikExoCode nvarchar (30) NULL,
  OikExoSort nvarchar (255) NULL)

CREATE TABLE OikOmKratis (
  OmadKratisID int NOT NULL,
  OmadKratisDescr nvarchar (100) NULL)

CREATE TABLE OikAitiologEx (
  OikAitiologExID int NOT NULL,
  OikAitiologExDescr nvarchar (100) NULL)

CREATE TABLE OikTmima (
  OikTmimaID int NOT NULL,
  OikTmimaDescr nvarchar (100) NULL)

CREATE TABLE OikYpir (
  OikYpirID int NOT NULL,
  OikYpirDescr nvarchar (100) NULL)

CREATE TABLE OikTypeParastatikoy (
  OikTypeParastatikoyID int NOT NULL,
  OikTypeParastatikoyDescr nvarchar (100) NULL)

CREATE TABLE OikTimolAnath (
  OikTimolAnathID tinyint NOT NULL,
  OikTimolAnathDescr nvarchar (100) NULL)

CREATE TABLE OikKatParastatikoy (
  OikKatParastID int NOT NULL,
  OikKatParastatikoy nvarchar (100) NULL)

CREATE TABLE OikEidos (
  OikEidosID int NOT NULL,
  OikEidosShort nvarchar (50) NULL,
  OikEidosDescr nvarchar (255) NULL)

CREATE TABLE OtaParameters (
  Ota_IsDimos bit NULL,
  Ota_Onomastiki nvarchar (100) NULL,
  Nomarxia_Onomastiki nvarchar (100) NULL,
  Nomos_Onomastiki nvarchar (100) NULL,
  Eparxia_Onomastiki nvarchar (100) NULL)

ALTER TABLE OikDoy ADD CONSTRAINT PK_OikDoy PRIMARY KEY CLUSTERED (OikDoyID)
ALTER TABLE OikPoli ADD CONSTRAINT PK_OikPoli PRIMARY KEY CLUSTERED (OikPoliID)
ALTER TABLE OikProm ADD CONSTRAINT PK_OikProm PRIMARY KEY CLUSTERED (OikPromID)
ALTER TABLE OikExoda ADD CONSTRAINT PK_OikExoda PRIMARY KEY CLUSTERED (OikExodaID)
ALTER TABLE OikOmKratis ADD CONSTRAINT PK_OikOmKratis PRIMARY KEY CLUSTERED (OmadKratisID)
ALTER TABLE OikAitiologEx ADD CONSTRAINT PK_OikAitiologEx PRIMARY KEY CLUSTERED (OikAitiologExID)
ALTER TABLE OikTmima ADD CONSTRAINT PK_OikTmima PRIMARY KEY CLUSTERED (OikTmimaID)
ALTER TABLE OikYpir ADD CONSTRAINT PK_OikYpir PRIMARY KEY CLUSTERED (OikYpirID)
ALTER TABLE OikTypeParastatikoy ADD CONSTRAINT PK_OikTypeParastatikoy PRIMARY KEY CLUSTERED (OikTypeParastatikoyID)
ALTER TABLE OikTimolAnath ADD CONSTRAINT PK_OikTimolAnath PRIMARY KEY CLUSTERED (OikTimolAnathID)
ALTER TABLE OikKatParastatikoy ADD CONSTRAINT PK_OikKatParastatikoy PRIMARY KEY CLUSTERED (OikKatParastID)
ALTER TABLE OikEidos ADD CONSTRAINT PK_OikEidos PRIMARY KEY CLUSTERED (OikEidosID)
ALTER TABLE OikProm ADD CONSTRAINT FK_OikProm_OikDoy FOREIGN KEY (OikDoyID) REFERENCES OikDoy (OikDoyID)
ALTER TABLE OikProm ADD CONSTRAINT FK_OikProm_OikPoli FOREIGN KEY (OikPoliID) REFERENCES OikPoli (OikPoliID)

INSERT INTO OikDoy (OikDoyID, OikDoyDescr) VALUES (1, 'Α΄ ΛΑΡΙΣΑΣ')
INSERT INTO OikDoy (OikDoyID, OikDoyDescr) VALUES (2, 'Β΄ ΛΑΡΙΣΑΣ')
INSERT INTO OikPoli (OikPoliID, OikPoliDescr) VALUES (1, 'ΛΑΡΙΣΑ')
INSERT INTO OikPoli (OikPoliID, OikPoliDescr) VALUES (2, 'ΤΥΡΝΑΒΟΣ')

INSERT INTO OikProm (OikPromID, OikPromEponymia, OikPromEponymo, OikPromOnoma, OikPromAddress, OikPromZip, OikPromTel, OikPromAFM, OikDoyID, OikPoliID) VALUES (1, 'ΠΕΤΡΕΛΑΙΑ ΘΕΣΣΑΛΙΑΣ Α.Ε.', '', '', 'Λεωφ. Φαρσάλων 120', '41335', '2410555111', '094012345', 1, 1)
INSERT INTO OikProm (OikPromID, OikPromEponymia, OikPromEponymo, OikPromOnoma, OikPromAddress, OikPromZip, OikPromTel, OikPromAFM, OikDoyID, OikPoliID) VALUES (2, 'ΠΑΠΑΔΟΠΟΥΛΟΣ ΙΩΑΝΝΗΣ', 'ΠΑΠΑΔΟΠΟΥΛΟΣ', 'ΙΩΑΝΝΗΣ', 'Κύπρου 14', '40100', '2492022222', '045678901', 2, 2)
INSERT INTO OikProm (OikPromID, OikPromEponymia, OikPromEponymo, OikPromOnoma, OikPromAddress, OikPromZip, OikPromTel, OikPromAFM, OikDoyID, OikPoliID) VALUES (3, 'ΣΥΝΕΡΓΕΙΟ ΚΑΡΑΛΗ Ο.Ε.', '', '', 'Ηρώων Πολυτεχνείου 7', '41222', '2410666333', '998877666', 1, 1)

INSERT INTO OikExoda (OikExodaID, OikExoCode, OikExoSort) VALUES (1, '20.6641', 'Προμήθεια καυσίμων και λιπαντικών για κίνηση μεταφορικών μέσων')
INSERT INTO OikExoda (OikExodaID, OikExoCode, OikExoSort) VALUES (2, '20.6263', 'Συντήρηση και επισκευή μεταφορικών μέσων')
INSERT INTO OikExoda (OikExodaID, OikExoCode, OikExoSort) VALUES (3, '20.6671', 'Ανταλλακτικά μεταφορικών μέσων')

INSERT INTO OikOmKratis (OmadKratisID, OmadKratisDescr) VALUES (1, 'Κρατήσεις προμηθειών')
INSERT INTO OikOmKratis (OmadKratisID, OmadKratisDescr) VALUES (2, 'Κρατήσεις παροχής υπηρεσιών')

INSERT INTO OikAitiologEx (OikAitiologExID, OikAitiologExDescr) VALUES (1, 'Προμήθεια καυσίμων')
INSERT INTO OikAitiologEx (OikAitiologExID, OikAitiologExDescr) VALUES (2, 'Επισκευή οχήματος')

INSERT INTO OikTmima (OikTmimaID, OikTmimaDescr) VALUES (1, 'Τμήμα Κίνησης')
INSERT INTO OikTmima (OikTmimaID, OikTmimaDescr) VALUES (2, 'Τμήμα Καθαριότητας')

INSERT INTO OikYpir (OikYpirID, OikYpirDescr) VALUES (1, 'Υπηρεσία Καθαριότητας')
INSERT INTO OikYpir (OikYpirID, OikYpirDescr) VALUES (2, 'Τεχνική Υπηρεσία')

INSERT INTO OikTypeParastatikoy (OikTypeParastatikoyID, OikTypeParastatikoyDescr) VALUES (1, 'Τιμολόγιο')
INSERT INTO OikTypeParastatikoy (OikTypeParastatikoyID, OikTypeParastatikoyDescr) VALUES (2, 'Τιμολόγιο Παροχής Υπηρεσιών')

INSERT INTO OikTimolAnath (OikTimolAnathID, OikTimolAnathDescr) VALUES (1, 'Απευθείας ανάθεση')
INSERT INTO OikTimolAnath (OikTimolAnathID, OikTimolAnathDescr) VALUES (2, 'Πρόχειρος διαγωνισμός')

INSERT INTO OikKatParastatikoy (OikKatParastID, OikKatParastatikoy) VALUES (1, 'Αγαθά')
INSERT INTO OikKatParastatikoy (OikKatParastID, OikKatParastatikoy) VALUES (2, 'Υπηρεσίες')

INSERT INTO OikEidos (OikEidosID, OikEidosShort, OikEidosDescr) VALUES (1, 'DIESEL', 'Πετρέλαιο κίνησης')
INSERT INTO OikEidos (OikEidosID, OikEidosShort, OikEidosDescr) VALUES (2, 'AMOLYBDI', 'Βενζίνη αμόλυβδη')
INSERT INTO OikEidos (OikEidosID, OikEidosShort, OikEidosDescr) VALUES (3, 'LIPANT', 'Λιπαντικά')

INSERT INTO OtaParameters (Ota_IsDimos, Ota_Onomastiki, Nomarxia_Onomastiki, Nomos_Onomastiki, Eparxia_Onomastiki) VALUES (1, 'ΔΗΜΟΣ ΛΑΡΙΣΑΙΩΝ', 'ΝΟΜΑΡΧΙΑΚΗ ΑΥΤΟΔΙΟΙΚΗΣΗ ΛΑΡΙΣΑΣ', 'ΛΑΡΙΣΑΣ', 'ΛΑΡΙΣΑΣ')
