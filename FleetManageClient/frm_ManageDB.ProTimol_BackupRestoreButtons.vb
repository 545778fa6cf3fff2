' Rebuilds the pre-invoicing tables, their view and their report entries in the SQL Server
' database when a button is clicked. Other buttons start a database backup or restore on a worker
' thread. The create handler runs two SQL batches on one connection opened from
' DAL.Globals.Oik_ConString. The view needs its own batch. It then registers report rows through
' DAL.Globals.SetDataSet and enables menu items on the MDI parent. The backup and restore handlers
' disable the form's action buttons, write the shared Work_State field and start BackUp_DB or
' Restore_DB on a new thread. Picking a .bak file stores its path in Bak_Path and enables the
' restore button.
Imports System.Data.SqlClient
Imports System.Management
Imports Microsoft.SqlServer.Management.Smo

Partial Public Class frm_ManageDB
    Inherits System.Windows.Forms.Form

#Region " ------------------------------ Decalarations --------------------------- "
#End Region
    'ΔΗΜΙΟΥΡΓΕΙΑ ΜΕΡΙΚΩΝ ΠΙΝΑΚΩΝ ΤΩΡΑ ΣΤΙΣ ΡΥΘΜΙΣΕΙΣ > ΔΙΑΧΕΙΡΗΣΗ ΒΑΣΗΣ
    Private Sub ubt_Create_Pro_Timol_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Create_Pro_Timol.Click

        ' Both objects are created before the Try so that the Finally block can dispose them. A
        ' malformed connection string therefore throws here, outside the handler's own error
        ' message.
        Dim sqlCmd As New SqlCommand
        Dim sqlConn As New SqlConnection(DAL.Globals.Oik_ConString)

        ' Reused for each SQL text in turn: the table batch, the view, and then the two
        ' report-registration batches.
        Dim strQuery As String = ""

        Try


            ' The first batch destroys existing data: every run drops and recreates the three
            ' pre-invoice tables, so their rows are lost. Pro_OikTimol is dropped while
            ' Pro_OikTimolDetail still exists, so the detail foreign key is dropped first.
            ' Pro_Timol_Cat_KA is referenced by Pro_OikTimol, so it goes last. On rebuild, primary
            ' keys come before the foreign keys that point at them. The outside tables those keys
            ' reference, such as OikExoda, OikProm and OikEidos, must already exist or the batch
            ' fails. The batch ends by dropping the old view.
            strQuery = "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[FK_Pro_OikTimolDetail_Pro_OikTimol]') and OBJECTPROPERTY(id, N'IsForeignKey') = 1) " & _
                            "ALTER TABLE [dbo].[Pro_OikTimolDetail] DROP CONSTRAINT FK_Pro_OikTimolDetail_Pro_OikTimol " & vbCrLf & _
                            "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[FK_Pro_OikTimol_Pro_Timol_Cat_KA]') and OBJECTPROPERTY(id, N'IsForeignKey') = 1) " & _
                            "ALTER TABLE [dbo].[Pro_OikTimol] DROP CONSTRAINT FK_Pro_OikTimol_Pro_Timol_Cat_KA " & vbCrLf & _
                            "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[Pro_OikTimol]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                            "drop table [dbo].[Pro_OikTimol] " & vbCrLf & _
                            "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[Pro_OikTimolDetail]') and OBJECTPROPERTY(id, N'IsUserTable') = 1)" & _
                            "drop table [dbo].[Pro_OikTimolDetail] " & vbCrLf & _
                            "if exists (select * from dbo.sysobjects where id = object_id(N'[dbo].[Pro_Timol_Cat_KA]') and OBJECTPROPERTY(id, N'IsUserTable') = 1) " & _
                            "drop table [dbo].[Pro_Timol_Cat_KA] " & vbCrLf & _
                            "CREATE TABLE [dbo].[Pro_OikTimol] ( " & _
                                 "[TimolID] [int] IDENTITY (1, 1) NOT NULL , " & _
                                 "[Xrisi] [smallint] NULL , " & _
                                 "[TimolNum] [varchar] (50) COLLATE Greek_CI_AS NULL , " & _
                                 "[TimolSeira] [varchar] (50) COLLATE Greek_CI_AS NULL , " & _
                                 "[TimolDateEkdos] [datetime] NULL , " & _
                                 "[TimoldateParal] [datetime] NULL , " & _
                                 "[TimolTmimaID] [int] NULL , " & _
                                 "[TimolYpirID] [int] NULL , " & _
                                 "[TimolTypeID] [int] NULL , " & _
                                 "[TimolPromithID] [int] NULL , " & _
                                 "[TimolKatigID] [int] NULL , " & _
                                 "[TimolPerigr] [varchar] (255) COLLATE Greek_CI_AS NULL , " & _
                                 "[OikExodaID] [int] NULL , " & _
                                 "[OmadKratisID] [int] NULL , " & _
                                 "[TimolSxolia] [text] COLLATE Greek_CI_AS NULL , " & _
                                 "[TimolApothID] [int] NULL , " & _
                                 "[OikTimolAnathID] [tinyint] NULL , " & _
                                 "[TimolApofasi] [varchar] (50) COLLATE Greek_CI_AS NULL , " & _
                                 "[P_ID] [int] NULL , " & _
                                 "[Extra_ID] [int] Null , " & _
                                 "[Extra_Descr] [varchar] (255) COLLATE Greek_CI_AS Null " & _
                            ") ON [PRIMARY] TEXTIMAGE_ON [PRIMARY] " & vbCrLf & _
                            "CREATE TABLE [dbo].[Pro_OikTimolDetail] ( " & _
                                 "[TimolDetailID] [int] IDENTITY (1, 1) NOT NULL , " & _
                                 "[TimolID] [int] NULL , " & _
                                 "[OikEidosID] [int] NULL , " & _
                                 "[TimolDetailPerigr] [varchar] (100) COLLATE Greek_CI_AS NULL , " & _
                                 "[MonadaMetris] [varchar] (50) COLLATE Greek_CI_AS NULL , " & _
                                 "[Posotita] [real] NULL , " & _
                                 "[TimiMonados] [float] NULL , " & _
                                 "[EkptosiPerc] [real] NULL , " & _
                                 "[EkptosiPoso] [float] NULL , " & _
                                 "[KatharoPoso] [float] NULL , " & _
                                 "[FPAPoso] [float] NULL , " & _
                                 "[TimolDKatigID] [smallint] NULL , " & _
                                 "[FPAPerc] [float] NULL " & _
                            ") ON [PRIMARY] " & vbCrLf & _
                            "CREATE TABLE [dbo].[Pro_Timol_Cat_KA] ( " & _
                                "[P_ID] [int] IDENTITY (1, 1) NOT NULL , " & _
                                "[P_App_ID] [int] NULL , " & _
                                "[P_Cat_Descr] [varchar] (250) COLLATE Greek_CI_AS NULL , " & _
                                "[P_KA] [varchar] (100) COLLATE Greek_CI_AS NULL " & _
                            ") ON [PRIMARY] " & vbCrLf & _
                                "ALTER TABLE [dbo].[Pro_Timol_Cat_KA] WITH NOCHECK ADD " & _
                                 "CONSTRAINT [PK_Pro_Timol_Cat_KA] PRIMARY KEY  CLUSTERED " & _
                                 "( " & _
                                             "[P_ID] " & _
                                 ")  ON [PRIMARY] " & vbCrLf & _
                                    "ALTER TABLE [dbo].[Pro_OikTimol] ADD " & _
                                            "CONSTRAINT [Pro_OikTimol_PK] PRIMARY KEY  NONCLUSTERED " & _
                                            "( " & _
                                                    "[TimolID] " & _
                                            ")  ON [PRIMARY] " & vbCrLf & _
                                    "CREATE  INDEX [ka] ON [dbo].[Pro_OikTimol]([OikExodaID]) ON [PRIMARY] " & vbCrLf & _
                                    "CREATE  INDEX [Promith] ON [dbo].[Pro_OikTimol]([TimolPromithID]) ON [PRIMARY] " & vbCrLf & _
                                    "CREATE  INDEX [TimolDateEkdos] ON [dbo].[Pro_OikTimol]([TimolDateEkdos]) ON [PRIMARY] " & vbCrLf & _
                                    "CREATE  INDEX [TimoldateParal] ON [dbo].[Pro_OikTimol]([TimoldateParal]) ON [PRIMARY] " & vbCrLf & _
                                    "CREATE  INDEX [TimolKatigID] ON [dbo].[Pro_OikTimol]([TimolKatigID]) ON [PRIMARY] " & vbCrLf & _
                                    "CREATE  INDEX [TimolNum] ON [dbo].[Pro_OikTimol]([TimolNum]) ON [PRIMARY] " & vbCrLf & _
                                    "CREATE  INDEX [TimolTypeID] ON [dbo].[Pro_OikTimol]([TimolTypeID]) ON [PRIMARY] " & vbCrLf & _
                                    "ALTER TABLE [dbo].[Pro_OikTimolDetail] ADD " & _
                                            "CONSTRAINT [DF__Temporary__Pro_Posot__3DB3258D] DEFAULT (0) FOR [Posotita], " & _
                                            "CONSTRAINT [DF__Temporary__Pro_TimiM__3EA749C6] DEFAULT (0) FOR [TimiMonados], " & _
                                            "CONSTRAINT [DF__Temporary__Pro_Ekpto__3F9B6DFF] DEFAULT (0) FOR [EkptosiPerc], " & _
                                            "CONSTRAINT [DF__Temporary__Pro_Ekpto__408F9238] DEFAULT (0) FOR [EkptosiPoso], " & _
                                            "CONSTRAINT [DF__Temporary__Pro_Katha__4183B671] DEFAULT (0) FOR [KatharoPoso], " & _
                                            "CONSTRAINT [DF__Temporary__Pro_FPAPo__436BFEE3] DEFAULT (0) FOR [FPAPoso], " & _
                                            "CONSTRAINT [Pro_FPAPerc_TEST_DEF] DEFAULT (0) FOR [FPAPerc], " & _
                                            "CONSTRAINT [Pro_OikTimolDetail_PK] PRIMARY KEY  NONCLUSTERED  " & _
                                            "( " & _
                                                        "[TimolDetailID]" & _
                                            ")  ON [PRIMARY] " & vbCrLf & _
                                            "CREATE  INDEX [EidosID] ON [dbo].[Pro_OikTimolDetail]([OikEidosID]) ON [PRIMARY] " & vbCrLf & _
                                            "CREATE  INDEX [TimolID] ON [dbo].[Pro_OikTimolDetail]([TimolID]) ON [PRIMARY] " & vbCrLf & _
                                            "CREATE  INDEX [TimolDKatigID] ON [dbo].[Pro_OikTimolDetail]([TimolDKatigID]) ON [PRIMARY] " & vbCrLf & _
                                            "ALTER TABLE [dbo].[Pro_OikTimol] ADD " & vbCrLf & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikExoda] FOREIGN KEY " & _
                                                "( " & _
                                                        "[OikExodaID] " & _
                                                ") REFERENCES [dbo].[OikExoda] ( " & _
                                                        "[OikExodaID] " & _
                                                "), " & vbCrLf & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikKatParastatikoy] FOREIGN KEY " & _
                                                 "( " & _
                                                         "[TimolKatigID] " & _
                                                 ") REFERENCES [dbo].[OikKatParastatikoy] ( " & _
                                                         "[OikKatParastID] " & _
                                                 "), " & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikOmKratis] FOREIGN KEY" & _
                                                 "( " & _
                                                         "[OmadKratisID] " & _
                                                 ") REFERENCES [dbo].[OikOmKratis] ( " & _
                                                         "[OmadKratisID] " & _
                                                 "), " & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikProm] FOREIGN KEY " & _
                                                 "( " & _
                                                         "[TimolPromithID] " & _
                                                 ") REFERENCES [dbo].[OikProm] ( " & _
                                                         "[OikPromID] " & _
                                                 "), " & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikTimolAnath] FOREIGN KEY " & _
                                                 "( " & _
                                                         "[OikTimolAnathID] " & _
                                                 ") REFERENCES [dbo].[OikTimolAnath] ( " & _
                                                         "[OikTimolAnathID] " & _
                                                 "), " & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikTmima] FOREIGN KEY " & _
                                                 "( " & _
                                                         "[TimolTmimaID] " & _
                                                 ") REFERENCES [dbo].[OikTmima] ( " & _
                                                         "[OikTmimaID] " & _
                                                 "), " & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikTypeParastatikoy] FOREIGN KEY " & _
                                                 "( " & _
                                                         "[TimolTypeID] " & _
                                                 ") REFERENCES [dbo].[OikTypeParastatikoy] ( " & _
                                                         "[OikTypeParastatikoyID] " & _
                                                 "), " & _
                                                "CONSTRAINT [FK_Pro_OikTimol_OikYpir] FOREIGN KEY " & _
                                                 "( " & _
                                                         "[TimolYpirID] " & _
                                                 ") REFERENCES [dbo].[OikYpir] (" & _
                                                         "[OikYpirID] " & _
                                                 "), " & _
                                                "CONSTRAINT [FK_Pro_OikTimol_Pro_Timol_Cat_KA] FOREIGN KEY " & _
                                                 "( " & _
                                                         "[P_ID] " & _
                                                 ") REFERENCES [dbo].[Pro_Timol_Cat_KA] ( " & _
                                                         "[P_ID] " & _
                                                ") " & vbCrLf & _
                                        "ALTER TABLE [dbo].[Pro_OikTimolDetail] ADD " & _
                                             "CONSTRAINT [FK_Pro_OikTimolDetail_OikEidos] FOREIGN KEY " & _
                                             "( " & _
                                                            "[OikEidosID] " & _
                                             ") REFERENCES [dbo].[OikEidos] ( " & _
                                                            "[OikEidosID] " & _
                                             "), " & _
                                             "CONSTRAINT [FK_Pro_OikTimolDetail_Pro_OikTimol] FOREIGN KEY " & _
                                                "( " & _
                                                            "[TimolID] " & _
                                                ") REFERENCES [dbo].[Pro_OikTimol] ( " & _
                                                            "[TimolID] " & _
                                                ") " & vbCrLf & _
                                            "if exists " & _
                                                "(select * from dbo.sysobjects where id = object_id(N'[dbo].[uvw_Pro_Timol]') and OBJECTPROPERTY(id, N'IsView') = 1) " & _
                                            " drop view [dbo].[uvw_Pro_Timol] "

            ' One connection serves both ExecuteNonQuery calls below. The report batches go
            ' through DAL.Globals.SetDataSet instead.
            sqlConn.Open()

            sqlCmd.CommandText = strQuery
            ' No CommandTimeout is set, so the SqlCommand default of 30 seconds covers the whole
            ' DDL batch.
            sqlCmd.Connection = sqlConn
            sqlCmd.CommandType = CommandType.Text
            ' The wait cursor is set only after Open succeeds, so a failed Open leaves the cursor
            ' unchanged. The Catch resets it in any case.
            Cursor = Cursors.WaitCursor

            ' No transaction wraps this batch. If a statement fails partway, the drops and creates
            ' that already ran stay applied and the Catch reports the error.
            sqlCmd.ExecuteNonQuery()

            ' CREATE VIEW must be the only statement in its batch, hence the separate command. The
            ' INNER JOIN yields one row per detail line and hides headers without lines. The
            ' lookups are LEFT joins, so a null or unmatched key gives null columns but keeps the
            ' row. OikKatParastatikoy is joined twice, and the alias gives the detail line's
            ' category its own column. The closing CROSS JOIN copies every OtaParameters row onto
            ' each line. For example, 3 detail lines with 1 parameter row give 3 rows, with 2
            ' parameter rows give 6, and with none give 0.
            strQuery = " CREATE VIEW dbo.uvw_Pro_Timol AS " & vbCrLf & _
                            " SELECT dbo.Pro_OikTimol.*, dbo.Pro_Timol_Cat_KA.P_App_ID, dbo.Pro_Timol_Cat_KA.P_Cat_Descr, " & _
                            "dbo.Pro_Timol_Cat_KA.P_KA,                       dbo.Pro_OikTimolDetail.TimolDetailID, " & _
                            "dbo.Pro_OikTimolDetail.OikEidosID, dbo.Pro_OikTimolDetail.TimolDetailPerigr, " & vbCrLf & _
                            "                      dbo.Pro_OikTimolDetail.MonadaMetris, dbo.Pro_OikTimolDetail.Posotita, " & _
                            "dbo.Pro_OikTimolDetail.TimiMonados, dbo.Pro_OikTimolDetail.EkptosiPerc, " & vbCrLf & _
                            "                      dbo.Pro_OikTimolDetail.EkptosiPoso, dbo.Pro_OikTimolDetail.KatharoPoso, " & _
                            "dbo.Pro_OikTimolDetail.FPAPoso, dbo.Pro_OikTimolDetail.TimolDKatigID, " & vbCrLf & _
                            "                      dbo.Pro_OikTimolDetail.FPAPerc, dbo.OtaParameters.Ota_IsDimos, " & _
                            "dbo.OtaParameters.Ota_Onomastiki, dbo.OtaParameters.Nomarxia_Onomastiki, " & vbCrLf & _
                            "                      dbo.OtaParameters.Nomos_Onomastiki, dbo.OtaParameters.Eparxia_Onomastiki, " & _
                            "dbo.OikEidos.OikEidosShort, dbo.OikEidos.OikEidosDescr, " & vbCrLf & _
                            "                      dbo.OikKatParastatikoy.OikKatParastatikoy, dbo.OikExoda.OikExoCode, " & _
                            "dbo.OikExoda.OikExoSort, dbo.OikOmKratis.OmadKratisDescr, " & vbCrLf & _
                            "                      dbo.OikProm.OikPromEponymia, dbo.OikYpir.OikYpirDescr, " & _
                            "dbo.OikTimolAnath.OikTimolAnathDescr, dbo.OikTmima.OikTmimaDescr, " & vbCrLf & _
                            "                      OikKatParastatikoy02.OikKatParastatikoy AS TimolDetail_OikKatParastatikoy " & vbCrLf & _
                            "FROM         dbo.Pro_OikTimol INNER JOIN " & vbCrLf & _
                            "                      dbo.Pro_OikTimolDetail ON dbo.Pro_OikTimol.TimolID = dbo.Pro_OikTimolDetail.TimolID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikEidos ON dbo.Pro_OikTimolDetail.OikEidosID = dbo.OikEidos.OikEidosID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikExoda ON dbo.Pro_OikTimol.OikExodaID = dbo.OikExoda.OikExodaID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikKatParastatikoy ON dbo.Pro_OikTimol.TimolKatigID = dbo.OikKatParastatikoy.OikKatParastID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikKatParastatikoy OikKatParastatikoy02 ON dbo.Pro_OikTimolDetail.TimolDKatigID = OikKatParastatikoy02.OikKatParastID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikOmKratis ON dbo.Pro_OikTimol.OmadKratisID = dbo.OikOmKratis.OmadKratisID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikProm ON dbo.Pro_OikTimol.TimolPromithID = dbo.OikProm.OikPromID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikTimolAnath ON dbo.Pro_OikTimol.OikTimolAnathID = dbo.OikTimolAnath.OikTimolAnathID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikTmima ON dbo.Pro_OikTimol.TimolTmimaID = dbo.OikTmima.OikTmimaID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikTypeParastatikoy ON dbo.Pro_OikTimol.TimolTypeID = dbo.OikTypeParastatikoy.OikTypeParastatikoyID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.OikYpir ON dbo.Pro_OikTimol.TimolYpirID = dbo.OikYpir.OikYpirID LEFT OUTER JOIN " & vbCrLf & _
                            "                      dbo.Pro_Timol_Cat_KA ON dbo.Pro_OikTimol.P_ID = dbo.Pro_Timol_Cat_KA.P_ID CROSS JOIN " & vbCrLf & _
                            "                      dbo.OtaParameters "

            ' A new command on the same still-open connection carries the view text.
            sqlCmd = New SqlCommand
            sqlCmd.CommandText = strQuery
            sqlCmd.Connection = sqlConn
            sqlCmd.CommandType = CommandType.Text

            ' The view reads lookup tables that this code does not create. If one lacks a
            ' referenced column, this fails after the tables were already rebuilt.
            sqlCmd.ExecuteNonQuery()

            ' Reached only when both batches succeeded.
            Cursor = Cursors.Default

            ' Disabling the button stops this form instance from dropping and rebuilding the
            ' tables a second time.
            ubt_Create_Pro_Timol.Enabled = False

            ' The shared activation flag on DAL.Globals is set only after the schema and the view
            ' exist.
            DAL.Globals.Pro_Timol_Activated = True

            'Create Reports
            strQuery = "if Not exists(select * from Torlafen_Reports where reporttitle = 'Προτιμολόγιση' and Tag_Name = '16') " & _
                            vbCrLf & "Begin " & vbCrLf & _
                            "INSERT INTO [dbo].[Torlafen_Reports]([ReportTitle], [SQLQuery], [ReportType], [Sequence], [ReportFileName], [ReportCategory], [Tag_Name], [Changed])VALUES " & _
                            "('Προτιμολόγιση', 'select * from uvw_Pro_Timol where TimolID = @ID', 'Pro_Timol', 1, 'rpt_Pro_Timol_Ypo03.rpt', 1, '16', 0)" & vbCrLf & _
                            "INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence]) " & vbCrLf & _
                            "select max(reportid), 'Κωδικός', '@ID', 'Number', '', 1" & vbCrLf & _
                            "from Torlafen_Reports" & vbCrLf & _
                            "INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence]) " & vbCrLf & _
                            "select max(reportid), 'Κεφαλίδα 01', '@Sign01', 'String', 'SELECT S_Text, S_Title from Torlafen_Signatures', 2 " & vbCrLf & _
                            "from Torlafen_Reports " & vbCrLf & _
                            "INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])" & vbCrLf & _
                            "select max(reportid), 'Κεφαλίδα 02', '@Sign02', 'String', 'SELECT S_Text, S_Title from Torlafen_Signatures', 3 " & vbCrLf & _
                            "from Torlafen_Reports " & vbCrLf & _
                            "INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence]) " & vbCrLf & _
                            "select max(reportid), 'Υποσέλιδο', '@Sign03', 'String', 'SELECT S_Text, S_Title from Torlafen_Signatures', 4 " & vbCrLf & _
                            "from Torlafen_Reports " & vbCrLf & _
                            "End"

            ' Registers the single pre-invoice report (tag '16') with four parameters: the invoice
            ' id @ID and three signature strings whose choices come from a signatures query. The
            ' IF NOT EXISTS on title plus tag makes a repeat run skip the whole block, so no
            ' duplicate catalogue rows appear. Each parameter row takes max(reportid) from the
            ' report table, which is the id of the report row inserted just above as long as that
            ' row received the highest id.
            DAL.Globals.SetDataSet(strQuery)

            ' Four more catalogue entries, tags '17' to '20', each in its own IF NOT EXISTS block.
            ' An already registered entry is skipped while the others are still added. Each stored
            ' query filters with the form (@X is Null or column = @X), so an empty choice returns
            ' all rows. Issue dates are kept between the two date parameters, inclusive at both
            ' ends. The vehicle report matches @VehicleID against Extra_ID.
            strQuery = "if Not exists(select * from Torlafen_Reports where reporttitle = 'Προτιμολόγιση ανά Ομάδα' and Tag_Name = '17') " & vbCrLf & _
                        "Begin " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Reports]([ReportTitle], [SQLQuery], [ReportType], [Sequence], [ReportFileName], [ReportCategory], [Tag_Name], [Changed]) " & vbCrLf & _
                        " VALUES ('Προτιμολόγιση ανά Ομάδα', 'select * from uvw_Pro_Timol where (@Omada is Null or P_ID = @Omada) And (TimolDateEkdos>=@From_DateEkdosis and TimolDateEkdos<=@To_DateEkdosis)', 'GENERAL', 2, '" & _
                        "rpt_Pro_Timol_Omada.rpt', 1, '17', 0) " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Ομάδα', '@Omada', 'Number', 'select P_ID, P_Cat_Descr from Pro_Timol_Cat_KA', 1  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Από Ημ/νία Έκδοσης', '@From_DateEkdosis', 'Date', '', 2  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Έως Ημ/νία Έκδοσης', '@To_DateEkdosis', 'Date', '', 3  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        "End " & vbCrLf & _
                        "if Not exists(select * from Torlafen_Reports where reporttitle = 'Προτιμολόγιση ανά ΚΑ' and Tag_Name = '18')  " & vbCrLf & _
                        "Begin  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Reports]([ReportTitle], [SQLQuery], [ReportType], [Sequence], [ReportFileName], [ReportCategory], [Tag_Name], [Changed]) " & vbCrLf & _
                        " VALUES ('Προτιμολόγιση ανά ΚΑ', 'select * from uvw_Pro_Timol where (@KA is Null or OikExodaID = @KA) And (TimolDateEkdos>=@From_DateEkdosis and TimolDateEkdos<=@To_DateEkdosis)', 'GENERAL', 3, '" & _
                        "rpt_Pro_Timol_KA.rpt', 1, '18', 0) " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'ΚΑ', '@KA', 'Number', 'select distinct o.oikexodaid, e.OikExoSort from pro_oiktimol as o inner join OikExoda as e on o.oikExodaid = e.OikExodaid where o.oikexodaid is not null and o.oikexodaid <> ''''', 1  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Από Ημ/νία Έκδοσης', '@From_DateEkdosis', 'Date', '', 2  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Έως Ημ/νία Έκδοσης', '@To_DateEkdosis', 'Date', '', 3  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        "End " & vbCrLf & _
                        "if Not exists(select * from Torlafen_Reports where reporttitle = 'Προτιμολόγιση ανά Προμηθευτή' and Tag_Name = '19')  " & vbCrLf & _
                        "Begin  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Reports]([ReportTitle], [SQLQuery], [ReportType], [Sequence], [ReportFileName], [ReportCategory], [Tag_Name], [Changed]) " & vbCrLf & _
                        " VALUES ('Προτιμολόγιση ανά Προμηθευτή', 'select * from uvw_Pro_Timol where (@Prom is Null or TimolPromithID = @Prom) And (TimolDateEkdos>=@From_DateEkdosis and TimolDateEkdos<=@To_DateEkdosis)', 'GENERAL', 4, '" & _
                        "rpt_Pro_Timol_Prom.rpt', 1, '19', 0) " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Προμηθευτής', '@Prom', 'Number', 'select distinct o.TimolPromithID, p.OikPromEponymia from pro_oiktimol as o inner join OikProm as p on o.TimolPromithID = p.OikPromID where o.TimolPromithID is not null and o.TimolPromithID <> ''''', 1  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Από Ημ/νία Έκδοσης', '@From_DateEkdosis', 'Date', '', 2  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Έως Ημ/νία Έκδοσης', '@To_DateEkdosis', 'Date', '', 3  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        "End " & vbCrLf & _
                        "if Not exists(select * from Torlafen_Reports where reporttitle = 'Προτιμολόγιση ανά Όχημα' and Tag_Name = '20')  " & vbCrLf & _
                        "Begin  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Reports]([ReportTitle], [SQLQuery], [ReportType], [Sequence], [ReportFileName], [ReportCategory], [Tag_Name], [Changed]) " & vbCrLf & _
                        " VALUES ('Προτιμολόγιση ανά Όχημα', 'select * from uvw_Pro_Timol where (@VehicleID is Null or Extra_ID = @VehicleID) And (TimolDateEkdos>=@From_DateEkdosis and TimolDateEkdos<=@To_DateEkdosis)', 'GENERAL', 5, '" & _
                        "rpt_Pro_Timol_Vehicle.rpt', 1, '20', 0) " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Όχημα', '@VehicleID', 'Number', 'select distinct Extra_ID, Extra_Descr from pro_oiktimol where Extra_ID is not null and Extra_ID <> ''''', 1  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Από Ημ/νία Έκδοσης', '@From_DateEkdosis', 'Date', '', 2  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        " INSERT INTO [dbo].[Torlafen_Report_Parameters]([ReportID], [Caption], [Name], [ParameterType], [SQLQuery], [Sequence])  " & vbCrLf & _
                        " select max(reportid), 'Έως Ημ/νία Έκδοσης', '@To_DateEkdosis', 'Date', '', 3  " & vbCrLf & _
                        " from Torlafen_Reports  " & vbCrLf & _
                        "End "

            ' Runs all four blocks as one batch. In the parameter lookup queries, the five quotes
            ' after <> are two escaped pairs plus the literal's closing quote, so the stored text
            ' compares against an empty string. Adding or removing a single quote there unbalances
            ' the literal and breaks the whole batch.
            DAL.Globals.SetDataSet(strQuery)

            ' Shown only after the tables, the view and the report rows are all in place.
            MessageBox.Show("Το κύκλωμα 'Προτιμολόγησης' ενεργοποιήθηκε", "Δημιουργία κυκλώματος...", MessageBoxButtons.OK, MessageBoxIcon.Information)

            ' Menu items are found by fixed position on the MDI parent's main menu, so reordering
            ' that menu changes which items get enabled. If the form has no MDI parent, this
            ' throws into the Catch after the database work has already finished.
            MdiParent.Menu.MenuItems(1).MenuItems(20).Enabled = True
            MdiParent.Menu.MenuItems(0).MenuItems(13).Enabled = True

        Catch ex As Exception
            ' Restores the cursor, which is still the wait cursor if either batch failed.
            Cursor = Cursors.Default
            MessageBox.Show("Πρόβλημα ενεργοποίησης κυκλώματος 'Προτιμολόγησης'" & vbCrLf & "[" & ex.Message & "]", "Δημιουργία κυκλώματος...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' Runs on both success and failure. Calling Close on a connection that never opened
            ' does not throw, so this also holds when Open failed.
            sqlCmd.Dispose()
            sqlConn.Close()
            sqlConn.Dispose()
        End Try

    End Sub
    'BACK UP ΚΑΙ RESTORE BACK UP
    Private Sub ubt_Exec_BackUp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Exec_BackUp.Click

        ' An empty target path needs confirmation, because the backup then goes to the database's
        ' own folder. Answering No returns before any button or state is touched.
        If txt_SaveTo_Path.Text = "" Then
            If MessageBox.Show("Το αντίγραφο θα αποθηκευτεί στον φάκελο της Βάσης." & vbCrLf & "Θέλετε να συνεχίσετε;", "Δημιουργία Αντίγραφου...", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                Exit Sub
            End If
        End If

        ' All five action buttons are disabled before the worker starts, and this handler never
        ' re-enables them. A second backup or a restore cannot be launched from the form in the
        ' meantime.
        ubt_Exec_Restore.Enabled = False
        ubt_Exec_Close.Enabled = False
        ubt_Exec_BackUp.Enabled = False
        ubt_Exec_SaveTo.Enabled = False
        ubt_Bak_Path.Enabled = False
        Cursor = Cursors.WaitCursor

        Try


            ' The busy picture and the status label are set first, and DoEvents lets them paint
            ' before the worker thread begins.
            PictureBox_Exec_BackUp.Visible = True
            lbl_Exec_BackUp.Text = "Δημιουργία Αντίγραφου Ασφαλείας της Βάσης Δεδομένων..."
            Application.DoEvents()

            ' Work_State is written before Start, so BackUp_DB and any other reader of the field
            ' see 'B' from the moment the thread runs.
            Work_State = "B"
            ' BackUp_DB runs on a new thread and this handler returns at once. Exceptions inside
            ' BackUp_DB are not caught by this Try, which covers only creating and starting the
            ' thread.
            BackUp_DB_Thread = New Threading.Thread(AddressOf BackUp_DB)
            BackUp_DB_Thread.Start()
            ' Lets queued UI messages run while the worker starts.
            Application.DoEvents()


        Catch ex As Exception
            ' Reached only if the thread could not be created or started.
            Cursor = Cursors.Default
            lbl_Exec_BackUp.Text = ""
            MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την δημιουργία αντίγραφου" & vbCrLf & "ασφαλείας της βάσης. Αδύνατη ολοκλήρωση διαδικασίας." & vbCrLf & "[" & ex.Message & "]", "Δημιουργία Αντίγραφου...", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try

    End Sub
    Private Sub ubt_Exec_Close_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Exec_Close.Click
        ' This button is disabled by the backup and restore handlers, so the form cannot be closed
        ' this way once they start a worker.
        Me.Close()
    End Sub
    Private Sub ubt_Bak_Path_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Bak_Path.Click
        ' Lets the user choose the .bak file that a restore will read.
        Dim OpenFileDialog_Bak_Path As OpenFileDialog = New OpenFileDialog


        ' A value already in the box becomes the dialog's starting location.
        If txt_Bak_Path.Text <> "" Then OpenFileDialog_Bak_Path.InitialDirectory = txt_Bak_Path.Text
        OpenFileDialog_Bak_Path.Filter = "Files(*.bak)|*.bak"

        ' Cancel leaves Bak_Path, the text box and the restore button exactly as they were.
        If OpenFileDialog_Bak_Path.ShowDialog() = Windows.Forms.DialogResult.OK Then
            ' Bak_Path is the form field holding the chosen file. The text box only displays it,
            ' yet the box is what ubt_Exec_Restore_Click tests.
            Bak_Path = OpenFileDialog_Bak_Path.FileName
            txt_Bak_Path.Text = OpenFileDialog_Bak_Path.FileName
            ' Enabled here as soon as a file is chosen.
            ubt_Exec_Restore.Enabled = True
        End If
    End Sub
    Private Sub ubt_Exec_Restore_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ubt_Exec_Restore.Click

        ' An empty path ends the handler silently, with no message.
        If txt_Bak_Path.Text = "" Then
            Exit Sub
        Else
            ' A restore disconnects all users of the database, so it continues only on an explicit
            ' Yes. No falls through and nothing changes.
            If MessageBox.Show("Όλοι οι χρήστες της βάσης θα αποσυνδεθούν." & vbCrLf & "Αποθηκεύστε τις εργασίες σας και κλείστε όλες τις εφαρμογές" & _
                               " που έχουν πρόσβαση στην Βάση Δεδομένων." & vbCrLf & "Θέλετε να συνεχίσετε;", "Επαναφορά Βάσης...", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' Same lockout as the backup: every action button is disabled, and this handler
                ' does not re-enable them.
                ubt_Exec_Restore.Enabled = False
                ubt_Exec_Close.Enabled = False
                ubt_Exec_BackUp.Enabled = False
                ubt_Exec_SaveTo.Enabled = False
                ubt_Bak_Path.Enabled = False
                Cursor = Cursors.WaitCursor

                Try
                    ' Repaints the form after the confirmation dialog closes, before the busy
                    ' picture is shown.
                    Application.DoEvents()

                    PictureBox_Exec_Restore.Visible = True

                    ' 'R' marks the running operation in the shared Work_State field, and it is
                    ' set before the thread starts.
                    Work_State = "R"
                    ' Restore_DB runs on its own thread. The Catch below sees only failures to
                    ' create or start that thread, not errors from the restore itself.
                    Restore_DB_Thread = New Threading.Thread(AddressOf Restore_DB)
                    Restore_DB_Thread.Start()

                    Application.DoEvents()


                Catch ex As Exception
                    Cursor = Cursors.Default
                    ' Clears the restore label so that no stale status text stays visible.
                    lbl_Exec_Restore.Text = ""
                    MessageBox.Show("Παρουσιάστηκε πρόβλημα κατά την επαναφορά" & vbCrLf & "της βάσης. Αδύνατη ολοκλήρωση διαδικασίας." & vbCrLf & "[" & ex.Message & "]", "Επαναφορά...", MessageBoxButtons.OK, MessageBoxIcon.Error)

                End Try

            End If
        End If

    End Sub
#Region " Windows Form Designer generated code "

#End Region

End Class
