USE [master]
GO
-- TelsaCo.sql: the suite's database schema. 037 (JalroTro) runs it at install, split into batches on the
-- separator lines: a batch that switches the catalog only tells 037 where the next batches run, so the catalog
-- TelsaCo is made on the server's master catalog first and everything after it runs in TelsaCo. The office and
-- store side (006, 021, 022, 029, 039) uses the same tables in the NorvivexCo catalog, made from this same script
-- (the SQL stand-in's -script and the tests skip the switching batches). Every table and seed row is guarded, so
-- a second run adds only what is missing. Note for editors: 037 splits this text on every upper-case "G"+"O", so
-- that pair of letters appears nowhere else in the file, and only the two switching batches name a catalog.
-- Tables and columns are those the suite's code reads and writes; TF_Id columns are GUIDs given by the
-- server when the code leaves them out.
IF NOT EXISTS (SELECT * FROM sysdatabases WHERE name = N'TelsaCo')
CREATE DATABASE [TelsaCo]
GO
USE [TelsaCo]
GO

-- GeneralSetting: General settings of MSITelsaCoDBMng.clsGeneralSetting: setting id (GUID text, one is 37 characters), pointer (record or user TF_Id; NULL for suite-wide settings), sequence, int and string value.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'GeneralSetting')
CREATE TABLE [dbo].[GeneralSetting] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[SettingId] nvarchar(50) NOT NULL,
	[Pointer] nvarchar(50) NULL,
	[Sequence] int NOT NULL DEFAULT ((1)),
	[IntValue] int NULL,
	[StrValue] nvarchar(max) NULL,
	CONSTRAINT [PK_GeneralSetting] PRIMARY KEY ([TF_Id])
)
GO

-- TelsaFrameWork: Framework rows (tables, columns, programs...) read by clsTelsaFramWork.GetRow and the framework library. Only the vendor's own database has a LockForTelsa column: 037 imports the shipped Xml/Table2XML data where it is missing.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TelsaFrameWork')
CREATE TABLE [dbo].[TelsaFrameWork] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[Data] nvarchar(max) NULL,
	[NoActive] bit NOT NULL DEFAULT ((0)),
	CONSTRAINT [PK_TelsaFrameWork] PRIMARY KEY ([TF_Id])
)
GO

-- SharedColumnTelsaFrameWork: Shared columns of the framework rows: the value (a row pointer or data) of one column (a framework row id) for one row.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'SharedColumnTelsaFrameWork')
CREATE TABLE [dbo].[SharedColumnTelsaFrameWork] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[RowPointer] uniqueidentifier NULL,
	[ColumnPointer] uniqueidentifier NULL,
	[ValuePointer] uniqueidentifier NULL,
	[Data] nvarchar(max) NULL,
	CONSTRAINT [PK_SharedColumnTelsaFrameWork] PRIMARY KEY ([TF_Id])
)
GO

-- NorvivexFrameWork: Framework rows (tables, columns, programs...) read by clsTelsaFramWork.GetRow and the framework library; 037 tests LockForTelsa to know the table is the suite's.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'NorvivexFrameWork')
CREATE TABLE [dbo].[NorvivexFrameWork] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[Data] nvarchar(max) NULL,
	[NoActive] bit NOT NULL DEFAULT ((0)),
	[LockForTelsa] bit NOT NULL DEFAULT ((0)),
	CONSTRAINT [PK_NorvivexFrameWork] PRIMARY KEY ([TF_Id])
)
GO

-- SharedColumnNorvivexFrameWork: Shared columns of the framework rows: the value (a row pointer or data) of one column (a framework row id) for one row.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'SharedColumnNorvivexFrameWork')
CREATE TABLE [dbo].[SharedColumnNorvivexFrameWork] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[RowPointer] uniqueidentifier NULL,
	[ColumnPointer] uniqueidentifier NULL,
	[ValuePointer] uniqueidentifier NULL,
	[Data] nvarchar(max) NULL,
	CONSTRAINT [PK_SharedColumnNorvivexFrameWork] PRIMARY KEY ([TF_Id])
)
GO

-- TF_TFCache: Cache of framework lookups, cleared by clsTFCache.DeletAllInTF_TFCache at start.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TF_TFCache')
CREATE TABLE [dbo].[TF_TFCache] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CommandType] int NULL,
	[Param1] nvarchar(255) NULL,
	[Param2] nvarchar(255) NULL,
	[ResultId] nvarchar(50) NULL,
	[ResultData] nvarchar(max) NULL,
	CONSTRAINT [PK_TF_TFCache] PRIMARY KEY ([TF_Id])
)
GO

-- TF_Table: 042: table ids by name.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TF_Table')
CREATE TABLE [dbo].[TF_Table] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[tf_tablename] nvarchar(255) NULL,
	CONSTRAINT [PK_TF_Table] PRIMARY KEY ([TF_Id])
)
GO

-- TF_Licence: 041 licence rows.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TF_Licence')
CREATE TABLE [dbo].[TF_Licence] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[MachineCode] nvarchar(255) NULL,
	[LicenceCode] nvarchar(max) NULL,
	[Block] int NOT NULL DEFAULT ((0)),
	[Lock] int NOT NULL DEFAULT ((0)),
	[Acceptance] int NOT NULL DEFAULT ((0)),
	[Description] nvarchar(max) NULL,
	[CompanyPersonPointer] nvarchar(50) NULL,
	[FactorPointer] nvarchar(50) NULL,
	CONSTRAINT [PK_TF_Licence] PRIMARY KEY ([TF_Id])
)
GO

-- TF_StatisticalData: 041: dates are bigint yyyyMMddHHmmss.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TF_StatisticalData')
CREATE TABLE [dbo].[TF_StatisticalData] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[MachineCodePointer] nvarchar(255) NULL,
	[ObjectName] nvarchar(255) NULL,
	[Value] nvarchar(max) NULL,
	[LocalModifiedDate] bigint NULL,
	[RemoteUpdateDate] bigint NULL,
	[Description] nvarchar(max) NULL,
	CONSTRAINT [PK_TF_StatisticalData] PRIMARY KEY ([TF_Id])
)
GO

-- User: Users of the suite (037 counts them; 022/024/010 check Id and Password).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'User')
CREATE TABLE [dbo].[User] (
	[Id] int NOT NULL,
	[NickName] nvarchar(50) NULL,
	[Password] nvarchar(255) NULL,
	[iLevel] int NULL,
	CONSTRAINT [PK_User] PRIMARY KEY ([Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSecurityObjects')
CREATE TABLE [dbo].[tblSecurityObjects] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[iUserId] int NULL,
	[chObjectName] nvarchar(255) NULL,
	[iAccessLevel] int NULL,
	[value] nvarchar(255) NULL,
	[iObjectId] int NULL,
	[project] nvarchar(50) NULL,
	CONSTRAINT [PK_tblSecurityObjects] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'SecurityCartable')
CREATE TABLE [dbo].[SecurityCartable] (
	[ID] int IDENTITY(1,1) NOT NULL,
	[CartableName] nvarchar(255) NULL,
	[CartableColor] nvarchar(50) NULL,
	[DTMFCode] nvarchar(50) NULL,
	[Comment] nvarchar(max) NULL,
	[Editable] bit NULL,
	[Virtual] bit NULL,
	[Path] nvarchar(255) NULL,
	[DelFiles] bit NULL,
	[Query] nvarchar(max) NULL,
	[Ctrl] nvarchar(50) NULL,
	[DelLogs] bit NULL,
	[creator] nvarchar(50) NULL,
	[flgCartableMsg] bit NULL,
	[TextCartableMsg] nvarchar(max) NULL,
	[flgManagerMsg] bit NULL,
	[TextManagerMsg] nvarchar(max) NULL,
	[flgManagerEmail] bit NULL,
	[TextManagerEmail] nvarchar(max) NULL,
	CONSTRAINT [PK_SecurityCartable] PRIMARY KEY ([ID])
)
GO

-- CallCenterPhysicalLayer: 002/004 PBX links: PortType 'SerialPort' or 'TcpIp'.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'CallCenterPhysicalLayer')
CREATE TABLE [dbo].[CallCenterPhysicalLayer] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[PortType] nvarchar(50) NULL,
	[Port] nvarchar(50) NULL,
	[ComputerName] nvarchar(255) NULL,
	CONSTRAINT [PK_CallCenterPhysicalLayer] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'CallCenterFormat')
CREATE TABLE [dbo].[CallCenterFormat] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[chPatternName] nvarchar(255) NULL,
	[chPatternKey] nvarchar(255) NULL,
	[chPatternFormat] nvarchar(max) NULL,
	[chFilter] nvarchar(255) NULL,
	[chTransfer] nvarchar(50) NULL,
	[chInternal] nvarchar(50) NULL,
	[chIsNotAnswer] nvarchar(50) NULL,
	[chRowSpliter] nvarchar(50) NULL,
	[iDirection] int NULL,
	[PhysicalLayerId] nvarchar(50) NULL,
	CONSTRAINT [PK_CallCenterFormat] PRIMARY KEY ([TF_Id])
)
GO

-- CallCenterMsgFormat: 023 settings grids.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'CallCenterMsgFormat')
CREATE TABLE [dbo].[CallCenterMsgFormat] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[chPatternName] nvarchar(255) NULL,
	[chPatternKey] nvarchar(255) NULL,
	[chPatternFormat] nvarchar(max) NULL,
	[chFilter] nvarchar(255) NULL,
	[chTransfer] nvarchar(50) NULL,
	[chInternal] nvarchar(50) NULL,
	[chIsNotAnswer] nvarchar(50) NULL,
	[chRowSpliter] nvarchar(50) NULL,
	[iDirection] int NULL,
	[PhysicalLayerId] nvarchar(50) NULL,
	CONSTRAINT [PK_CallCenterMsgFormat] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'CallCenterMsgFilter')
CREATE TABLE [dbo].[CallCenterMsgFilter] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[chFilter] nvarchar(255) NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_CallCenterMsgFilter] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'CallCenterMessage')
CREATE TABLE [dbo].[CallCenterMessage] (
	[MessageID] bigint IDENTITY(1,1) NOT NULL,
	[RawMessage] nvarchar(max) NULL,
	[Status] int NULL,
	[ServerName] nvarchar(255) NULL,
	[StartDate] int NULL,
	[StartTime] int NULL,
	[Ext] nvarchar(50) NULL,
	[Co] nvarchar(50) NULL,
	[Direction] int NULL,
	[CallNumber] nvarchar(50) NULL,
	[CallerID] nvarchar(50) NULL,
	[Ring] int NULL,
	[Duration] int NULL,
	[IsInternal] bit NULL,
	[IsTransfer] bit NULL,
	[IsNotAnswer] bit NULL,
	[IsDeleted] bit NULL,
	[PhoneBookId] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[RelatedID] nvarchar(50) NULL,
	[CallID] nvarchar(50) NULL,
	[Pals] nvarchar(50) NULL,
	[Comment] nvarchar(max) NULL,
	CONSTRAINT [PK_CallCenterMessage] PRIMARY KEY ([MessageID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblCZ_CCTimeShift')
CREATE TABLE [dbo].[tblCZ_CCTimeShift] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[chCCTime] nvarchar(50) NULL,
	[chTVSTime] nvarchar(50) NULL,
	CONSTRAINT [PK_tblCZ_CCTimeShift] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineServiceScheduler')
CREATE TABLE [dbo].[OfflineServiceScheduler] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iServiceid] int NULL,
	[chStartTime] nvarchar(50) NULL,
	[chStopTime] nvarchar(50) NULL,
	[iWeekDay] nvarchar(50) NULL,
	[chDes] nvarchar(255) NULL,
	[iCreatorUserId] int NULL,
	[iEditorUserId] int NULL,
	[chCreationTime] nvarchar(50) NULL,
	[chLastEditedTime] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineServiceScheduler] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineRecordServers')
CREATE TABLE [dbo].[OfflineRecordServers] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[ServerID] int NULL,
	[ServerName] nvarchar(255) NULL,
	[ServerIP] nvarchar(50) NULL,
	[UserName] nvarchar(50) NULL,
	[Password] nvarchar(255) NULL,
	[OfflineProcessShare] nvarchar(255) NULL,
	[IsActive] int NULL,
	[iType] int NULL,
	[THWPath] nvarchar(255) NULL,
	[iConnectionType] int NULL,
	CONSTRAINT [PK_OfflineRecordServers] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineRecordServerPath')
CREATE TABLE [dbo].[OfflineRecordServerPath] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[RecorderServerPointer] uniqueidentifier NULL,
	[IsActive] bit NULL,
	[Type] int NULL,
	[Path] nvarchar(255) NULL,
	CONSTRAINT [PK_OfflineRecordServerPath] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCard')
CREATE TABLE [dbo].[OfflineCard] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CardID] int NULL,
	[RecordServerID] int NULL,
	[CardNum] int NULL,
	[iActive] bit NULL,
	CONSTRAINT [PK_OfflineCard] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineChannel')
CREATE TABLE [dbo].[OfflineChannel] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[ChannelID] int NULL,
	[CardID] int NULL,
	[RecordServerID] int NULL,
	[ChannelNum] int NULL,
	[Name] nvarchar(255) NULL,
	[chComment] nvarchar(255) NULL,
	[chOutPhoneNum] nvarchar(50) NULL,
	[OutputFileType] int NULL,
	[CallCenterCo] nvarchar(50) NULL,
	[FaxDetection] bit NULL,
	[SaveMode] int NULL,
	[FaxDecoding] bit NULL,
	[SlienceDetection] bit NULL,
	[DeleteStars] bit NULL,
	[MdcDetection] bit NULL,
	[CheckDisConnected] bit NULL,
	CONSTRAINT [PK_OfflineChannel] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflinePath')
CREATE TABLE [dbo].[OfflinePath] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[Path] nvarchar(255) NULL,
	CONSTRAINT [PK_OfflinePath] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineLocation')
CREATE TABLE [dbo].[OfflineLocation] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[LocationID] uniqueidentifier NULL,
	[DBFolderName] nvarchar(255) NULL,
	[ArchiveFolderName] nvarchar(255) NULL,
	[CardNum] int NULL,
	[ChannelNum] int NULL,
	CONSTRAINT [PK_OfflineLocation] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineFax')
CREATE TABLE [dbo].[OfflineFax] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[FaxID] uniqueidentifier NULL,
	[Result] nvarchar(max) NULL,
	[PageNo] int NULL,
	[Description] nvarchar(max) NULL,
	CONSTRAINT [PK_OfflineFax] PRIMARY KEY ([TF_Id])
)
GO

-- OfflineCallInfo: Calls (030, 026, 027, 023 read this table). IsFax holds the verdict of 030: NULL unchecked, 0 no fax, 1 fax, 2 error, -1 detection off for the channel.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo')
CREATE TABLE [dbo].[OfflineCallInfo] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] int NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo] PRIMARY KEY ([TF_Id])
)
GO

-- OfflineCallInfo_YYYYMM: the monthly call tables (Persian year and month, e.g. OfflineCallInfo_140407),
-- which 002 reads for the current month. They have the columns of OfflineCallInfo. No code of the suite
-- creates them (the recorder that writes the calls is not part of it), so the tables of the Persian years
-- 1404 and 1405 are made here; a later year needs the same table under its month's name.

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140401')
CREATE TABLE [dbo].[OfflineCallInfo_140401] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140401] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140402')
CREATE TABLE [dbo].[OfflineCallInfo_140402] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140402] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140403')
CREATE TABLE [dbo].[OfflineCallInfo_140403] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140403] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140404')
CREATE TABLE [dbo].[OfflineCallInfo_140404] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140404] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140405')
CREATE TABLE [dbo].[OfflineCallInfo_140405] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140405] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140406')
CREATE TABLE [dbo].[OfflineCallInfo_140406] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140406] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140407')
CREATE TABLE [dbo].[OfflineCallInfo_140407] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140407] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140408')
CREATE TABLE [dbo].[OfflineCallInfo_140408] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140408] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140409')
CREATE TABLE [dbo].[OfflineCallInfo_140409] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140409] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140410')
CREATE TABLE [dbo].[OfflineCallInfo_140410] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140410] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140411')
CREATE TABLE [dbo].[OfflineCallInfo_140411] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140411] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140412')
CREATE TABLE [dbo].[OfflineCallInfo_140412] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140412] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140501')
CREATE TABLE [dbo].[OfflineCallInfo_140501] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140501] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140502')
CREATE TABLE [dbo].[OfflineCallInfo_140502] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140502] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140503')
CREATE TABLE [dbo].[OfflineCallInfo_140503] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140503] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140504')
CREATE TABLE [dbo].[OfflineCallInfo_140504] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140504] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140505')
CREATE TABLE [dbo].[OfflineCallInfo_140505] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140505] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140506')
CREATE TABLE [dbo].[OfflineCallInfo_140506] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140506] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140507')
CREATE TABLE [dbo].[OfflineCallInfo_140507] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140507] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140508')
CREATE TABLE [dbo].[OfflineCallInfo_140508] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140508] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140509')
CREATE TABLE [dbo].[OfflineCallInfo_140509] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140509] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140510')
CREATE TABLE [dbo].[OfflineCallInfo_140510] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140510] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140511')
CREATE TABLE [dbo].[OfflineCallInfo_140511] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140511] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'OfflineCallInfo_140512')
CREATE TABLE [dbo].[OfflineCallInfo_140512] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CallID] uniqueidentifier NULL,
	[Played] bit NULL,
	[CallerID] nvarchar(50) NULL,
	[CallerIDType] int NULL,
	[CallType] nvarchar(50) NULL,
	[CallNumbers] nvarchar(255) NULL,
	[Duration] int NULL,
	[CallCenterSubscriber] nvarchar(50) NULL,
	[RingCount] int NULL,
	[StartSaveMode] int NULL,
	[EndSaveMode] int NULL,
	[OfflineTone] nvarchar(255) NULL,
	[OfflineCid] nvarchar(50) NULL,
	[CallCenterTone] nvarchar(255) NULL,
	[CallCenterCid] nvarchar(50) NULL,
	[GregorianStartSaveDateTime] bigint NULL,
	[StartSaveDataGregorian] int NULL,
	[StartSaveDatePersian] int NULL,
	[StartSaveTime] int NULL,
	[FileName] nvarchar(255) NULL,
	[SaveType] int NULL,
	[WeekDay] int NULL,
	[Comment] nvarchar(max) NULL,
	[Mdc] nvarchar(50) NULL,
	[PRICallerID] nvarchar(50) NULL,
	[PRISubscriber] nvarchar(50) NULL,
	[PRINumber] nvarchar(50) NULL,
	[PlayLock] bit NULL,
	[CartablID] int NULL,
	[FaxID] uniqueidentifier NULL,
	[IsFax] bit NULL,
	[IsDeleted] bit NULL,
	[IsProcessed] bit NULL,
	[IsArchived] bit NULL,
	[PalsNumber] nvarchar(50) NULL,
	[PhoneBookID] int NULL,
	[PhoneBookName] nvarchar(255) NULL,
	[SecurityCartablId] int NULL,
	[LocationID] uniqueidentifier NULL,
	[CardID] int NULL,
	[ChannelID] int NULL,
	[RecordServerID] int NULL,
	[Refrence] nvarchar(50) NULL,
	CONSTRAINT [PK_OfflineCallInfo_140512] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblPlayLog')
CREATE TABLE [dbo].[tblPlayLog] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[chSystemUserName] nvarchar(50) NULL,
	[chUserName] nvarchar(50) NULL,
	[iUserId] int NULL,
	[chIP] nvarchar(50) NULL,
	[CallId] nvarchar(50) NULL,
	[chDateP] nvarchar(50) NULL,
	[chDateG] nvarchar(50) NULL,
	[chTime] nvarchar(50) NULL,
	[bProfPlay] bit NULL,
	[iProjectCd] int NULL,
	[iType] int NULL,
	[chComment] nvarchar(max) NULL,
	CONSTRAINT [PK_tblPlayLog] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblHW64Config')
CREATE TABLE [dbo].[tblHW64Config] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[RecorderServerPointer] uniqueidentifier NULL,
	[SubjectName] nvarchar(255) NULL,
	[CardJumper] nvarchar(50) NULL,
	[IndexNum] int NULL,
	[DataName] nvarchar(255) NULL,
	[DataValue] nvarchar(500) NULL,
	[DataValueName] nvarchar(255) NULL,
	CONSTRAINT [PK_tblHW64Config] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblHW64Log')
CREATE TABLE [dbo].[tblHW64Log] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[BinaryPacket] nvarchar(max) NULL,
	[TextPacket] nvarchar(max) NULL,
	[SubjectCode] nvarchar(50) NULL,
	[SubjectName] nvarchar(255) NULL,
	[CardJumper] nvarchar(50) NULL,
	[IndexName] nvarchar(255) NULL,
	[IndexValue] nvarchar(255) NULL,
	[AllData] nvarchar(max) NULL,
	[Sender] nvarchar(255) NULL,
	[Receiver] nvarchar(255) NULL,
	[DateTime] nvarchar(50) NULL,
	[ServerName] nvarchar(255) NULL,
	CONSTRAINT [PK_tblHW64Log] PRIMARY KEY ([TF_Id])
)
GO

-- tblIMS_CompanyPerson: 039 reads by position: column 1 iId, 2 chName, 3 chPFName.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_CompanyPerson')
CREATE TABLE [dbo].[tblIMS_CompanyPerson] (
	[TF_Id] uniqueidentifier NULL,
	[iId] int NOT NULL,
	[chName] nvarchar(255) NULL,
	[chPFName] nvarchar(255) NULL,
	[bC] bit NULL,
	[iCId] int NULL,
	[iCType] int NULL,
	[iPJobTitleCd] int NULL,
	[iCJobGroupCd] int NULL,
	[iCityCd] int NULL,
	[iCustNo] int NULL,
	[iCustLevelCd] int NULL,
	[chFax] nvarchar(50) NULL,
	[chMobile] nvarchar(50) NULL,
	[chE_Mail] nvarchar(255) NULL,
	[chWeb_Page] nvarchar(255) NULL,
	[chTel1] nvarchar(50) NULL,
	[chTel2] nvarchar(50) NULL,
	[chTel3] nvarchar(50) NULL,
	[chTel4] nvarchar(50) NULL,
	[chTel5] nvarchar(50) NULL,
	[chTel6] nvarchar(50) NULL,
	[chTel7] nvarchar(50) NULL,
	[chTel8] nvarchar(50) NULL,
	[chTel9] nvarchar(50) NULL,
	[chTel10] nvarchar(50) NULL,
	[chPostalCode] nvarchar(50) NULL,
	[chAddress] nvarchar(max) NULL,
	[chNote] nvarchar(max) NULL,
	[iDate] int NULL,
	[iUserId] int NULL,
	[chAtachFile] nvarchar(255) NULL,
	[bDelete] bit NULL,
	CONSTRAINT [PK_tblIMS_CompanyPerson] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_City')
CREATE TABLE [dbo].[tblIMS_City] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_City] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_CJobGroup')
CREATE TABLE [dbo].[tblIMS_CJobGroup] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_CJobGroup] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_PJobTitle')
CREATE TABLE [dbo].[tblIMS_PJobTitle] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_PJobTitle] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Personnel')
CREATE TABLE [dbo].[tblIMS_Personnel] (
	[iUserId] int NOT NULL,
	[chUserName] nvarchar(255) NULL,
	[bActive] bit NULL,
	[iCompanyUnitCd] int NULL,
	[iFixQNo] int NULL,
	[iEndWDate] int NULL,
	[iKartNo] int NULL,
	CONSTRAINT [PK_tblIMS_Personnel] PRIMARY KEY ([iUserId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_PersonnelAccess')
CREATE TABLE [dbo].[tblIMS_PersonnelAccess] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iUserId] int NULL,
	[iFormId] int NULL,
	[iAccess] int NULL,
	CONSTRAINT [PK_tblIMS_PersonnelAccess] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_PersonnelInternalTel')
CREATE TABLE [dbo].[tblIMS_PersonnelInternalTel] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iUserId] int NULL,
	[chTel] nvarchar(50) NULL,
	CONSTRAINT [PK_tblIMS_PersonnelInternalTel] PRIMARY KEY ([iId])
)
GO

-- tblIMS_Quarantine: a customer's owner; iQ is the ownership 020 writes (1 not a permanent customer, 2 permanent).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Quarantine')
CREATE TABLE [dbo].[tblIMS_Quarantine] (
	[iQ] int NULL,
	[iCPId] int NULL,
	[iPId] int NULL,
	[iStartDatep] int NULL,
	[iEndDatep] int NULL
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Work')
CREATE TABLE [dbo].[tblIMS_Work] (
	[iId] int NOT NULL,
	[iRow] int NOT NULL,
	[iPId] int NULL,
	[iUserId] int NULL,
	[iCPId] int NULL,
	[bSee] bit NULL,
	[bDelete] bit NULL,
	[bAlarmSee] bit NULL,
	[chDay] nvarchar(50) NULL,
	[chWorkDate] nvarchar(50) NULL,
	[chDes] nvarchar(max) NULL,
	[chAlarmDate] nvarchar(50) NULL,
	[chAlarmTime] nvarchar(50) NULL,
	[chWorkTime] nvarchar(50) NULL,
	[chFilePath] nvarchar(255) NULL,
	[iCallId] int NULL,
	[iCartablId] int NULL,
	CONSTRAINT [PK_tblIMS_Work] PRIMARY KEY ([iId], [iRow])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Calendar')
CREATE TABLE [dbo].[tblIMS_Calendar] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iYear] int NULL,
	[chDate] nvarchar(50) NULL,
	[bholiday] bit NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_Calendar] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Options')
CREATE TABLE [dbo].[tblIMS_Options] (
	[iId] int NOT NULL,
	[iMaxFixQNo] int NULL,
	[sQAdminUserId] nvarchar(50) NULL,
	[iQDays] int NULL,
	[chCompanyName] nvarchar(255) NULL,
	[chCompanyTel] nvarchar(50) NULL,
	[chCompanyAddress] nvarchar(255) NULL,
	[chCompanyWebSite] nvarchar(255) NULL,
	[chLate] nvarchar(50) NULL,
	[iLateNo] int NULL,
	[chEnd] nvarchar(50) NULL,
	[chParticular] nvarchar(50) NULL,
	[iKartSub] int NULL,
	[iLateSub] int NULL,
	[iWorkRepSub] int NULL,
	[iWorkHour] int NULL,
	[iWorkHourSub] int NULL,
	[iInsuranceHour] int NULL,
	[iInsurancePrice] int NULL,
	CONSTRAINT [PK_tblIMS_Options] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Tables')
CREATE TABLE [dbo].[tblIMS_Tables] (
	[iId] int NOT NULL,
	[chEFormName] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_Tables] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Version')
CREATE TABLE [dbo].[tblIMS_Version] (
	[iId] int NOT NULL,
	[chFilePath] nvarchar(255) NULL,
	[chVersion] nvarchar(50) NULL,
	[chDate] nvarchar(50) NULL,
	CONSTRAINT [PK_tblIMS_Version] PRIMARY KEY ([iId])
)
GO

-- tblIMS_GroupComponentProduct: 039 reads by position: column 0 iId, 3 type (1 component, 2 not tracked, 3 product), 7 maximum discount percent.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_GroupComponentProduct')
CREATE TABLE [dbo].[tblIMS_GroupComponentProduct] (
	[iId] int NOT NULL,
	[iGroupCd] int NULL,
	[chName] nvarchar(255) NULL,
	[iType] int NULL,
	[chUnit] nvarchar(50) NULL,
	[iPrice] bigint NULL,
	[iMinCount] int NULL,
	[iMaxDiscount] int NULL,
	[chDes] nvarchar(max) NULL,
	CONSTRAINT [PK_tblIMS_GroupComponentProduct] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_BuyFacture')
CREATE TABLE [dbo].[tblSTORE_BuyFacture] (
	[FormID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[FactureNO] decimal(18, 0) NULL,
	[FormDate] datetime NULL,
	[Title] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[IsPre] bit NULL,
	[CreatorName] nvarchar(50) NULL,
	[CreationDate] datetime NULL,
	[LastEditorName] nvarchar(50) NULL,
	[LastEditDate] datetime NULL,
	[Comments] nvarchar(max) NULL,
	[SellerName] nvarchar(255) NULL,
	[SellerCPID] int NULL,
	[TotalPrice] decimal(18, 0) NULL,
	CONSTRAINT [PK_tblSTORE_BuyFacture] PRIMARY KEY ([FormID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_BuyFactureDetails')
CREATE TABLE [dbo].[tblSTORE_BuyFactureDetails] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ParentFactureID] decimal(18, 0) NULL,
	[StuffID] int NULL,
	[StuffName] nvarchar(255) NULL,
	[StuffCount] int NULL,
	[StuffRetCount] int NULL,
	[StuffSerialNO] nvarchar(50) NULL,
	[HasSerial] bit NULL,
	[StuffComments] nvarchar(max) NULL,
	[StuffDamaged] bit NULL,
	[StoreID] int NULL,
	[StoreName] nvarchar(255) NULL,
	[ShelfID] int NULL,
	[ShelfName] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[StuffPrice] decimal(18, 0) NULL,
	CONSTRAINT [PK_tblSTORE_BuyFactureDetails] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_BuyFactureDetails_tblSTORE_BuyFacture] FOREIGN KEY ([ParentFactureID]) REFERENCES [dbo].[tblSTORE_BuyFacture]([FormID]) ON DELETE CASCADE
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_SellFacture')
CREATE TABLE [dbo].[tblSTORE_SellFacture] (
	[FormID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[TF_Id] uniqueidentifier NULL DEFAULT (newid()),
	[FactureNO] decimal(18, 0) NULL,
	[FormDate] datetime NULL,
	[Title] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[IsPre] bit NULL,
	[CreatorName] nvarchar(50) NULL,
	[CreationDate] datetime NULL,
	[LastEditorName] nvarchar(50) NULL,
	[LastEditDate] datetime NULL,
	[Comments] nvarchar(max) NULL,
	[SellerName] nvarchar(255) NULL,
	[PurchaserCPID] int NULL,
	[TotalPrice] decimal(18, 0) NULL,
	CONSTRAINT [PK_tblSTORE_SellFacture] PRIMARY KEY ([FormID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_SellFacturesDetails')
CREATE TABLE [dbo].[tblSTORE_SellFacturesDetails] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ParentFactureID] decimal(18, 0) NULL,
	[StuffID] int NULL,
	[StuffName] nvarchar(255) NULL,
	[StuffCount] int NULL,
	[StuffRetCount] int NULL,
	[StuffSerialNO] nvarchar(50) NULL,
	[HasSerial] bit NULL,
	[StuffComments] nvarchar(max) NULL,
	[StuffDamaged] bit NULL,
	[StoreID] int NULL,
	[StoreName] nvarchar(255) NULL,
	[ShelfID] int NULL,
	[ShelfName] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[StuffPrice] decimal(18, 0) NULL,
	CONSTRAINT [PK_tblSTORE_SellFacturesDetails] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_SellFacturesDetails_tblSTORE_SellFacture] FOREIGN KEY ([ParentFactureID]) REFERENCES [dbo].[tblSTORE_SellFacture]([FormID]) ON DELETE CASCADE
)
GO

-- tblSTORE_StoreIOFacture: 022 frmProductHistory reads FactureNO as column 3 and IO as column 6 (and 022 frmProductMng IO as column 6 of its join).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_StoreIOFacture')
CREATE TABLE [dbo].[tblSTORE_StoreIOFacture] (
	[FormID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[FormDate] datetime NULL,
	[Title] nvarchar(255) NULL,
	[FactureNO] decimal(18, 0) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[IO] bit NULL,
	[IsPre] bit NULL,
	[CreatorName] nvarchar(50) NULL,
	[CreationDate] datetime NULL,
	[LastEditorName] nvarchar(50) NULL,
	[LastEditDate] datetime NULL,
	[Comments] nvarchar(max) NULL,
	[IOTypeID] int NULL,
	[CompanyPersonName] nvarchar(255) NULL,
	CONSTRAINT [PK_tblSTORE_StoreIOFacture] PRIMARY KEY ([FormID])
)
GO

-- tblSTORE_StoreIOFactureDetails: 022 frmProductHistory reads ParentFormID as column 1, StuffSerialNO as 4 and StuffName as 5.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_StoreIOFactureDetails')
CREATE TABLE [dbo].[tblSTORE_StoreIOFactureDetails] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ParentFormID] decimal(18, 0) NULL,
	[StuffCount] int NULL,
	[StuffRetCount] int NULL,
	[StuffSerialNO] nvarchar(50) NULL,
	[StuffName] nvarchar(255) NULL,
	[StuffID] int NULL,
	[HasSerial] bit NULL,
	[StuffComments] nvarchar(max) NULL,
	[StuffDamaged] bit NULL,
	[StoreID] int NULL,
	[StoreName] nvarchar(255) NULL,
	[ShelfID] int NULL,
	[ShelfName] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[RelatedManualFacture] nvarchar(50) NULL,
	CONSTRAINT [PK_tblSTORE_StoreIOFactureDetails] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_StoreIOFactureDetails_tblSTORE_StoreIOFacture] FOREIGN KEY ([ParentFormID]) REFERENCES [dbo].[tblSTORE_StoreIOFacture]([FormID]) ON DELETE CASCADE
)
GO

-- tblSTORE_PackForm: 039 reads the new FormID with @@IDENTITY on its transaction's connection and deletes a form relying on the cascade to its details.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_PackForm')
CREATE TABLE [dbo].[tblSTORE_PackForm] (
	[FormID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[FactureNO] decimal(18, 0) NULL,
	[FormDate] datetime NULL,
	[Title] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[IsPre] bit NULL,
	[CreatorName] nvarchar(50) NULL,
	[CreationDate] datetime NULL,
	[LastEditorName] nvarchar(50) NULL,
	[LastEditDate] datetime NULL,
	[Comments] nvarchar(max) NULL,
	[PackSerialNO] nvarchar(50) NULL,
	[PackStoreID] int NULL,
	[PackStoreName] nvarchar(255) NULL,
	[PackShelfID] int NULL,
	[PackShelfName] nvarchar(255) NULL,
	[DateUnPack] nvarchar(50) NULL,
	CONSTRAINT [PK_tblSTORE_PackForm] PRIMARY KEY ([FormID])
)
GO

-- tblSTORE_PackFormDetails: Columns in the order 039 FormPacking reads them by position.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_PackFormDetails')
CREATE TABLE [dbo].[tblSTORE_PackFormDetails] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ParentFormID] decimal(18, 0) NULL,
	[HasSerial] bit NULL,
	[StuffID] int NULL,
	[StuffSerialNO] nvarchar(50) NULL,
	[StuffName] nvarchar(255) NULL,
	[StuffCount] int NULL,
	[StuffComments] nvarchar(max) NULL,
	[StuffDamaged] bit NULL,
	[StoreID] int NULL,
	[StoreName] nvarchar(255) NULL,
	[ShelfID] int NULL,
	[ShelfName] nvarchar(255) NULL,
	CONSTRAINT [PK_tblSTORE_PackFormDetails] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_PackFormDetails_tblSTORE_PackForm] FOREIGN KEY ([ParentFormID]) REFERENCES [dbo].[tblSTORE_PackForm]([FormID]) ON DELETE CASCADE
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_ProduceForm')
CREATE TABLE [dbo].[tblSTORE_ProduceForm] (
	[FormID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[FactureNO] decimal(18, 0) NULL,
	[FormDate] datetime NULL,
	[Title] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[IsPre] bit NULL,
	[CreatorName] nvarchar(50) NULL,
	[CreationDate] datetime NULL,
	[LastEditorName] nvarchar(50) NULL,
	[LastEditDate] datetime NULL,
	[Comments] nvarchar(max) NULL,
	[IsFinished] bit NULL,
	CONSTRAINT [PK_tblSTORE_ProduceForm] PRIMARY KEY ([FormID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_ProduceComponents')
CREATE TABLE [dbo].[tblSTORE_ProduceComponents] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ParentFormID] decimal(18, 0) NULL,
	[StuffID] int NULL,
	[StuffName] nvarchar(255) NULL,
	[StuffCount] int NULL,
	[StuffRetCount] int NULL,
	[StuffSerialNO] nvarchar(50) NULL,
	[HasSerial] bit NULL,
	[StuffComments] nvarchar(max) NULL,
	[StuffDamaged] bit NULL,
	[StoreID] int NULL,
	[StoreName] nvarchar(255) NULL,
	[ShelfID] int NULL,
	[ShelfName] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	CONSTRAINT [PK_tblSTORE_ProduceComponents] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_ProduceComponents_tblSTORE_ProduceForm] FOREIGN KEY ([ParentFormID]) REFERENCES [dbo].[tblSTORE_ProduceForm]([FormID]) ON DELETE CASCADE
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_ProduceProduct')
CREATE TABLE [dbo].[tblSTORE_ProduceProduct] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ParentFormID] decimal(18, 0) NULL,
	[StuffID] int NULL,
	[StuffName] nvarchar(255) NULL,
	[StuffCount] int NULL,
	[StuffRetCount] int NULL,
	[StuffSerialNO] nvarchar(50) NULL,
	[HasSerial] bit NULL,
	[StuffComments] nvarchar(max) NULL,
	[StuffDamaged] bit NULL,
	[StoreID] int NULL,
	[StoreName] nvarchar(255) NULL,
	[ShelfID] int NULL,
	[ShelfName] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	CONSTRAINT [PK_tblSTORE_ProduceProduct] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_ProduceProduct_tblSTORE_ProduceForm] FOREIGN KEY ([ParentFormID]) REFERENCES [dbo].[tblSTORE_ProduceForm]([FormID]) ON DELETE CASCADE
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_ProduceStepPerson')
CREATE TABLE [dbo].[tblSTORE_ProduceStepPerson] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ParentFormID] decimal(18, 0) NULL,
	[StepName] nvarchar(255) NULL,
	[PersonName] nvarchar(255) NULL,
	[Comment] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_ProduceStepPerson] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_ProduceStepPerson_tblSTORE_ProduceForm] FOREIGN KEY ([ParentFormID]) REFERENCES [dbo].[tblSTORE_ProduceForm]([FormID]) ON DELETE CASCADE
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_FinanceForm')
CREATE TABLE [dbo].[tblSTORE_FinanceForm] (
	[FormID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[FactureNO] decimal(18, 0) NULL,
	[FormDate] datetime NULL,
	[Title] nvarchar(255) NULL,
	[IsDone] bit NULL,
	[IsDeleted] bit NULL,
	[IsPre] bit NULL,
	[CreatorName] nvarchar(50) NULL,
	[CreationDate] datetime NULL,
	[LastEditorName] nvarchar(50) NULL,
	[LastEditDate] datetime NULL,
	[Comments] nvarchar(max) NULL,
	[CPID] int NULL,
	[TotalCash] decimal(18, 0) NULL,
	[TotalCheque] decimal(18, 0) NULL,
	[TotalTransfer] decimal(18, 0) NULL,
	[CallType] nvarchar(50) NULL,
	CONSTRAINT [PK_tblSTORE_FinanceForm] PRIMARY KEY ([FormID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_FinancialCP')
CREATE TABLE [dbo].[tblSTORE_FinancialCP] (
	[CPID] int NOT NULL,
	[CPName] nvarchar(255) NULL,
	[TotalCred] decimal(18, 0) NULL,
	[TotalDebt] decimal(18, 0) NULL,
	[Comm] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_FinancialCP] PRIMARY KEY ([CPID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_FinancialTransacts')
CREATE TABLE [dbo].[tblSTORE_FinancialTransacts] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[FactureNO] decimal(18, 0) NULL,
	[Type] nvarchar(50) NULL,
	[FormID] decimal(18, 0) NULL,
	[Date] datetime NULL,
	[CreatorName] nvarchar(50) NULL,
	[CPID] int NULL,
	[CPName] nvarchar(255) NULL,
	[Creditor] decimal(18, 0) NULL,
	[Debtor] decimal(18, 0) NULL,
	[Payfor] nvarchar(255) NULL,
	[Comments] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_FinancialTransacts] PRIMARY KEY ([ID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicStores')
CREATE TABLE [dbo].[tblSTORE_DynamicStores] (
	[StoreID] int IDENTITY(1,1) NOT NULL,
	[StoreName] nvarchar(255) NULL,
	[Comments] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicStores] PRIMARY KEY ([StoreID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicShelf')
CREATE TABLE [dbo].[tblSTORE_DynamicShelf] (
	[ShelfID] int IDENTITY(1,1) NOT NULL,
	[ShelfName] nvarchar(255) NULL,
	[ShelfComments] nvarchar(max) NULL,
	[Comments] nvarchar(max) NULL,
	[StoreID] int NULL,
	[StoreName] nvarchar(255) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicShelf] PRIMARY KEY ([ShelfID]),
	CONSTRAINT [FK_tblSTORE_DynamicShelf_tblSTORE_DynamicStores] FOREIGN KEY ([StoreID]) REFERENCES [dbo].[tblSTORE_DynamicStores]([StoreID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicStoreOperator')
CREATE TABLE [dbo].[tblSTORE_DynamicStoreOperator] (
	[OpID] int IDENTITY(1,1) NOT NULL,
	[StoreID] int NULL,
	[OpFName] nvarchar(255) NULL,
	[OpLName] nvarchar(255) NULL,
	[Comments] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicStoreOperator] PRIMARY KEY ([OpID]),
	CONSTRAINT [FK_tblSTORE_DynamicStoreOperator_tblSTORE_DynamicStores] FOREIGN KEY ([StoreID]) REFERENCES [dbo].[tblSTORE_DynamicStores]([StoreID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicBank')
CREATE TABLE [dbo].[tblSTORE_DynamicBank] (
	[ID] int IDENTITY(1,1) NOT NULL,
	[BankName] nvarchar(255) NULL,
	[Comments1] nvarchar(max) NULL,
	[Comments2] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicBank] PRIMARY KEY ([ID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicComments')
CREATE TABLE [dbo].[tblSTORE_DynamicComments] (
	[ID] int IDENTITY(1,1) NOT NULL,
	[Comment] nvarchar(max) NULL,
	[cType] int NULL,
	[etc] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicComments] PRIMARY KEY ([ID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicStoreIO')
CREATE TABLE [dbo].[tblSTORE_DynamicStoreIO] (
	[ID] int IDENTITY(1,1) NOT NULL,
	[FType] nvarchar(255) NULL,
	[IO] bit NULL,
	[IsRelated] bit NULL,
	[Comments] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicStoreIO] PRIMARY KEY ([ID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicNameLogo')
CREATE TABLE [dbo].[tblSTORE_DynamicNameLogo] (
	[CompanyName] nvarchar(100) NOT NULL,
	[Logo] varbinary(max) NULL,
	[Comments] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicNameLogo] PRIMARY KEY ([CompanyName])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_DynamicNameLogoDetails')
CREATE TABLE [dbo].[tblSTORE_DynamicNameLogoDetails] (
	[ID] int IDENTITY(1,1) NOT NULL,
	[CompanyName] nvarchar(100) NULL,
	[Title] nvarchar(255) NULL,
	[Value] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_DynamicNameLogoDetails] PRIMARY KEY ([ID]),
	CONSTRAINT [FK_tblSTORE_DynamicNameLogoDetails_tblSTORE_DynamicNameLogo] FOREIGN KEY ([CompanyName]) REFERENCES [dbo].[tblSTORE_DynamicNameLogo]([CompanyName]) ON DELETE CASCADE
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_MontageSteps')
CREATE TABLE [dbo].[tblSTORE_MontageSteps] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[ProductID] int NULL,
	[StepName] nvarchar(255) NULL,
	[Comment] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_MontageSteps] PRIMARY KEY ([ID])
)
GO

-- tblSTORE_iniFactures: 039 reads LastNO as column 2.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_iniFactures')
CREATE TABLE [dbo].[tblSTORE_iniFactures] (
	[FactureName] nvarchar(50) NOT NULL,
	[SellerName] nvarchar(255) NULL,
	[LastNO] decimal(18, 0) NULL,
	CONSTRAINT [PK_tblSTORE_iniFactures] PRIMARY KEY ([FactureName])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_StoreSerials')
CREATE TABLE [dbo].[tblSTORE_StoreSerials] (
	[SerialNO] nvarchar(50) NOT NULL,
	[StuffID] int NULL,
	[StoreID] int NULL,
	[ShelfID] int NULL,
	[IsBox] bit NULL,
	[ParentSerialNO] nvarchar(50) NULL,
	CONSTRAINT [PK_tblSTORE_StoreSerials] PRIMARY KEY ([SerialNO])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_StoreCounts')
CREATE TABLE [dbo].[tblSTORE_StoreCounts] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[StuffID] int NULL,
	[StuffName] nvarchar(255) NULL,
	[StoreID] int NULL,
	[ShelfID] int NULL,
	[StuffCount] int NULL,
	CONSTRAINT [PK_tblSTORE_StoreCounts] PRIMARY KEY ([ID])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_StoreHistory')
CREATE TABLE [dbo].[tblSTORE_StoreHistory] (
	[ID] decimal(18, 0) IDENTITY(1,1) NOT NULL,
	[StuffID] int NULL,
	[StuffName] nvarchar(255) NULL,
	[FormID] decimal(18, 0) NULL,
	[FactureNO] decimal(18, 0) NULL,
	[Date] datetime NULL,
	[IO] bit NULL,
	[StuffCount] int NULL,
	[Comments] nvarchar(max) NULL,
	CONSTRAINT [PK_tblSTORE_StoreHistory] PRIMARY KEY ([ID])
)
GO

-- tblSTORE_TotalAcount: As 022 creates it (010 recreates it at run time).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_TotalAcount')
CREATE TABLE [dbo].[tblSTORE_TotalAcount] (
	[ID] bigint IDENTITY(1,1) NOT NULL,
	[CompanyPersonID] bigint NOT NULL,
	[CompanyPersonName] nvarchar(50) NOT NULL,
	[QuarintineID] bigint NOT NULL,
	[QuarintineName] nvarchar(50) NOT NULL,
	[TotalAcount] bigint NOT NULL,
	CONSTRAINT [PK_tblSTORE_TotalAcount] PRIMARY KEY ([ID])
)
GO

-- tblSTORE_TotalProduct: As 022 creates it (022 drops and recreates it at run time).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_TotalProduct')
CREATE TABLE [dbo].[tblSTORE_TotalProduct] (
	[ID] bigint IDENTITY(1,1) NOT NULL,
	[Type] smallint NOT NULL,
	[StuffID] bigint NOT NULL,
	[StuffName] nvarchar(50) NOT NULL,
	[CountOfWithoutPack] bigint NOT NULL,
	[CountOfPack] bigint NOT NULL,
	[CountOfTotalInPack] bigint NOT NULL,
	[TotalCount] bigint NOT NULL,
	[Comment] nvarchar(50) NULL,
	CONSTRAINT [PK_tblSTORE_TotalProduct] PRIMARY KEY ([ID])
)
GO

-- tblSTORE_CheckStore: As 022's text; 022 never creates it, so it must be here.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_CheckStore')
CREATE TABLE [dbo].[tblSTORE_CheckStore] (
	[ID] bigint IDENTITY(1,1) NOT NULL,
	[IsDeleted] bit NOT NULL,
	[UserID] int NOT NULL,
	[UserName] nvarchar(50) NOT NULL,
	[StuffID] bigint NOT NULL,
	[StuffName] nvarchar(50) NOT NULL,
	[CheckDate] nvarchar(50) NOT NULL,
	[CountWithoutPack] bigint NOT NULL,
	[CountPack] bigint NOT NULL,
	[ECountWithoutPack] bigint NOT NULL,
	[ECountPack] bigint NOT NULL,
	[Comment] nvarchar(50) NULL,
	CONSTRAINT [PK_tblSTORE_CheckStore] PRIMARY KEY ([ID])
)
GO

-- tblSTORE_SNHistory: As 022 creates it (022 drops and recreates it at run time).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblSTORE_SNHistory')
CREATE TABLE [dbo].[tblSTORE_SNHistory] (
	[ID] bigint IDENTITY(1,1) NOT NULL,
	[Date] nvarchar(50) NOT NULL,
	[FormNO] bigint NOT NULL,
	[StuffID] bigint NOT NULL,
	[StuffName] nvarchar(50) NOT NULL,
	[SN] nvarchar(15) NOT NULL,
	[IO] smallint NOT NULL,
	[IOType] smallint NOT NULL,
	[IOTypeID] smallint NOT NULL,
	[Comment] nvarchar(50) NULL,
	[StuffRetCount] int NULL,
	CONSTRAINT [PK_tblSTORE_SNHistory] PRIMARY KEY ([ID])
)
GO

-- Seed rows. The suite-wide settings below are only ever updated, never inserted, by the programs, and a
-- program cannot go on without its update landing:
-- 77fdfb09...: the licence code that 041 (UpdateLicense) registers and every licensed program reads;
-- da4824c3...: the machine code that 041 stores for remote machines;
-- 4a07c1b0...: the JalroTro machine name that 037 writes at start and 004/035 read to find the server;
-- edb5c9dc...: the total channel count that 009 raises and 037 checks the licence against.
IF NOT EXISTS (SELECT * FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'77fdfb09-adf3-4d3e-a6f1-d660f86030fa')
INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Pointer], [Sequence], [IntValue], [StrValue]) VALUES (N'77fdfb09-adf3-4d3e-a6f1-d660f86030fa', NULL, 1, NULL, N'')
GO
IF NOT EXISTS (SELECT * FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'da4824c3-96e3-4889-984a-8a8110f46dc1')
INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Pointer], [Sequence], [IntValue], [StrValue]) VALUES (N'da4824c3-96e3-4889-984a-8a8110f46dc1', NULL, 1, NULL, N'')
GO
IF NOT EXISTS (SELECT * FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'4a07c1b0-e6f4-4223-9212-528896c228b8')
INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Pointer], [Sequence], [IntValue], [StrValue]) VALUES (N'4a07c1b0-e6f4-4223-9212-528896c228b8', NULL, 1, NULL, N'')
GO
IF NOT EXISTS (SELECT * FROM [dbo].[GeneralSetting] WHERE [SettingId] = N'edb5c9dc-7e89-4117-b239-333b6345384a')
INSERT INTO [dbo].[GeneralSetting] ([SettingId], [Pointer], [Sequence], [IntValue], [StrValue]) VALUES (N'edb5c9dc-7e89-4117-b239-333b6345384a', NULL, 1, 0, N'')
GO

-- 023 EvteTix and NorvivexCoDataBaseManagement: each user's contact-manager client settings
-- (clstblClientSetting, one row per user), and the built-in ADMIN user (Id 1, Administrator level, no password
-- set) that 023 keeps from being renamed.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblClientSetting')
CREATE TABLE [dbo].[tblClientSetting] (
	[iUserId] int NOT NULL,
	[iLanguage] nvarchar(50) NULL,
	[iShowIconWindow] int NULL,
	[bAutoRun] bit NULL,
	[bTopmostIconWindow] bit NULL,
	[iblinklongsec] int NULL,
	[iLogMode] int NULL,
	[iIconwindonHeight] int NULL,
	[iIconwindonWidth] int NULL,
	[iTimeAdjustMode] int NULL,
	[bAlarmingNewRecord] bit NULL,
	[bDecodeFsk] bit NULL,
	[bDefaultGoldwave] bit NULL,
	[iCallCenterMaxDiffer] int NULL,
	[bShowInactiveCards] bit NULL,
	[strCallInfoTable] nvarchar(255) NULL,
	[strShowingElement] nvarchar(max) NULL,
	[strColumnsWidth] nvarchar(max) NULL,
	[strFont] nvarchar(255) NULL,
	[chAdvanced] nvarchar(255) NULL,
	[iIconwindonMode] int NULL,
	CONSTRAINT [PK_tblClientSetting] PRIMARY KEY ([iUserId])
)
GO
IF NOT EXISTS (SELECT * FROM [dbo].[User] WHERE [Id] = 1)
INSERT INTO [dbo].[User] ([Id], [NickName], [Password], [iLevel]) VALUES (1, N'ADMIN', NULL, 2)
GO
-- ADMIN's person row: the office programs find a user's name and the owner of a customer (tblIMS_Quarantine.iPId) by it.
IF NOT EXISTS (SELECT * FROM [dbo].[tblIMS_CompanyPerson] WHERE [iId] = 1)
INSERT INTO [dbo].[tblIMS_CompanyPerson] ([iId], [chName], [chPFName], [bC], [iUserId], [bDelete]) VALUES (1, N'ADMIN', N'', 0, 1, 0)
GO
-- and the staff row that lists ADMIN as active staff with a login (007's staff lists).
IF NOT EXISTS (SELECT * FROM [dbo].[tblIMS_Personnel] WHERE [iUserId] = 1)
INSERT INTO [dbo].[tblIMS_Personnel] ([iUserId], [chUserName], [bActive]) VALUES (1, N'ADMIN', 1)
GO

-- 037 JalroTro: the alarms of TelsaAlarm.clsMain.NewAlarm, and the helper programs JalroTro starts.
-- TF_Alarm: an alarm to the user: its kind, the program that raised it, the text, a parameter and the action of its Run button.
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TF_Alarm')
CREATE TABLE [dbo].[TF_Alarm] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[AlarmTypePointer] nvarchar(50) NULL,
	[SenderPointer] nvarchar(50) NULL,
	[Text] nvarchar(max) NULL,
	[Parameter] nvarchar(max) NULL,
	[Active] bit NOT NULL DEFAULT ((1)),
	[ActionPointer] nvarchar(50) NULL,
	[CreateDate] datetime NULL,
	CONSTRAINT [PK_TF_Alarm] PRIMARY KEY ([TF_Id])
)
GO
-- The helper programs (009, 028, 034): framework rows of the kind Subservice (d84c0025...), which
-- JalroTro reads through Telsa4FrameWork and starts next to itself; NoActive = 1 leaves one out. 030 and 002 are
-- services (ServiceBase.Run), started by mono-service, not here.
IF NOT EXISTS (SELECT * FROM [dbo].[TelsaFrameWork] WHERE [TF_Id] = 'd84c0025-1008-4a22-80f7-dcea552f78d3')
INSERT INTO [dbo].[TelsaFrameWork] ([TF_Id], [Data], [NoActive]) VALUES ('d84c0025-1008-4a22-80f7-dcea552f78d3', N'Subservice', 0)
IF NOT EXISTS (SELECT * FROM [dbo].[TelsaFrameWork] WHERE [TF_Id] = 'e0d4b5bd-448f-40a8-81b3-7968b5eb2712')
INSERT INTO [dbo].[TelsaFrameWork] ([TF_Id], [Data], [NoActive]) VALUES ('e0d4b5bd-448f-40a8-81b3-7968b5eb2712', N'Telsa4Centralizer.exe', 0)
IF NOT EXISTS (SELECT * FROM [dbo].[SharedColumnTelsaFrameWork] WHERE [RowPointer] = 'e0d4b5bd-448f-40a8-81b3-7968b5eb2712' AND [ValuePointer] = 'd84c0025-1008-4a22-80f7-dcea552f78d3')
INSERT INTO [dbo].[SharedColumnTelsaFrameWork] ([RowPointer], [ColumnPointer], [ValuePointer], [Data]) VALUES ('e0d4b5bd-448f-40a8-81b3-7968b5eb2712', NULL, 'd84c0025-1008-4a22-80f7-dcea552f78d3', N'')
IF NOT EXISTS (SELECT * FROM [dbo].[TelsaFrameWork] WHERE [TF_Id] = '4e1c1067-b995-4f36-96df-25e132da2218')
INSERT INTO [dbo].[TelsaFrameWork] ([TF_Id], [Data], [NoActive]) VALUES ('4e1c1067-b995-4f36-96df-25e132da2218', N'TelsaAiServer.exe', 0)
IF NOT EXISTS (SELECT * FROM [dbo].[SharedColumnTelsaFrameWork] WHERE [RowPointer] = '4e1c1067-b995-4f36-96df-25e132da2218' AND [ValuePointer] = 'd84c0025-1008-4a22-80f7-dcea552f78d3')
INSERT INTO [dbo].[SharedColumnTelsaFrameWork] ([RowPointer], [ColumnPointer], [ValuePointer], [Data]) VALUES ('4e1c1067-b995-4f36-96df-25e132da2218', NULL, 'd84c0025-1008-4a22-80f7-dcea552f78d3', N'')
IF NOT EXISTS (SELECT * FROM [dbo].[TelsaFrameWork] WHERE [TF_Id] = '39f24065-6e67-47a4-8814-2b3cc7a410fa')
INSERT INTO [dbo].[TelsaFrameWork] ([TF_Id], [Data], [NoActive]) VALUES ('39f24065-6e67-47a4-8814-2b3cc7a410fa', N'AllaRo.exe', 0)
IF NOT EXISTS (SELECT * FROM [dbo].[SharedColumnTelsaFrameWork] WHERE [RowPointer] = '39f24065-6e67-47a4-8814-2b3cc7a410fa' AND [ValuePointer] = 'd84c0025-1008-4a22-80f7-dcea552f78d3')
INSERT INTO [dbo].[SharedColumnTelsaFrameWork] ([RowPointer], [ColumnPointer], [ValuePointer], [Data]) VALUES ('39f24065-6e67-47a4-8814-2b3cc7a410fa', NULL, 'd84c0025-1008-4a22-80f7-dcea552f78d3', N'')
GO

-- 006 BravoVio and its modules: the code/description lists, the bylaw tree, the bug and login logs of
-- BravoVioClass, and the tables of the office windows (support, meetings, employment forms, notebook, pay slips,
-- attendance clocks and their records).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Inventory')
CREATE TABLE [dbo].[tblIMS_Inventory] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_Inventory] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_CompanyUnit')
CREATE TABLE [dbo].[tblIMS_CompanyUnit] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_CompanyUnit] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_CustLevel')
CREATE TABLE [dbo].[tblIMS_CustLevel] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_CustLevel] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Project')
CREATE TABLE [dbo].[tblIMS_Project] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_Project] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_DocType')
CREATE TABLE [dbo].[tblIMS_DocType] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_DocType] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Province')
CREATE TABLE [dbo].[tblIMS_Province] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_Province] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_ProvinceCity')
CREATE TABLE [dbo].[tblIMS_ProvinceCity] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_ProvinceCity] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Cartabl')
CREATE TABLE [dbo].[tblIMS_Cartabl] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_Cartabl] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_CompanyBuilding')
CREATE TABLE [dbo].[tblIMS_CompanyBuilding] (
	[iCd] int NOT NULL,
	[chDes] nvarchar(255) NULL,
	CONSTRAINT [PK_tblIMS_CompanyBuilding] PRIMARY KEY ([iCd])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_ByLaw')
CREATE TABLE [dbo].[tblIMS_ByLaw] (
	[iId] int NOT NULL,
	[iParentId] int NULL,
	[chDes] nvarchar(max) NULL,
	CONSTRAINT [PK_tblIMS_ByLaw] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Bug')
CREATE TABLE [dbo].[tblIMS_Bug] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iUserId] int NULL,
	[chWinUser] nvarchar(255) NULL,
	[chWhere] nvarchar(max) NULL,
	[chParams] nvarchar(max) NULL,
	[chSql] nvarchar(max) NULL,
	[iApp] int NULL,
	[iLevel] int NULL,
	[chMsg] nvarchar(max) NULL,
	[bFlag] bit NULL,
	[iX] int NULL,
	[bHistory] bit NULL,
	[chDate] nvarchar(50) NULL,
	CONSTRAINT [PK_tblIMS_Bug] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Login')
CREATE TABLE [dbo].[tblIMS_Login] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iUserId] int NULL,
	[chWinUser] nvarchar(255) NULL,
	[chFormKey] nvarchar(255) NULL,
	[chAction] nvarchar(50) NULL,
	[chTitle] nvarchar(255) NULL,
	[chDate] nvarchar(50) NULL,
	CONSTRAINT [PK_tblIMS_Login] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Debug')
CREATE TABLE [dbo].[tblIMS_Debug] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iCPId] int NULL,
	[chDate] nvarchar(50) NULL,
	[chDes] nvarchar(max) NULL,
	[chAnswer] nvarchar(max) NULL,
	[bDone] bit NULL,
	[iUserId] int NULL,
	CONSTRAINT [PK_tblIMS_Debug] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Meeting')
CREATE TABLE [dbo].[tblIMS_Meeting] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iCPId] int NULL,
	[chDate] nvarchar(50) NULL,
	[chStartTime] nvarchar(50) NULL,
	[iMinutes] int NULL,
	[chDes] nvarchar(max) NULL,
	[iUserId] int NULL,
	CONSTRAINT [PK_tblIMS_Meeting] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_Employment')
CREATE TABLE [dbo].[tblIMS_Employment] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[chName] nvarchar(255) NULL,
	[chPFName] nvarchar(255) NULL,
	[chBirthDate] nvarchar(50) NULL,
	[chTel] nvarchar(50) NULL,
	[chEducation] nvarchar(255) NULL,
	[chJob] nvarchar(255) NULL,
	[chDate] nvarchar(50) NULL,
	[chDes] nvarchar(max) NULL,
	[iState] int NULL,
	CONSTRAINT [PK_tblIMS_Employment] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_NoteBook')
CREATE TABLE [dbo].[tblIMS_NoteBook] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iUserId] int NULL,
	[chDate] nvarchar(50) NULL,
	[chDes] nvarchar(max) NULL,
	CONSTRAINT [PK_tblIMS_NoteBook] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_PersonnelStrap')
CREATE TABLE [dbo].[tblIMS_PersonnelStrap] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iUserId] int NULL,
	[iYear] int NULL,
	[iMonth] int NULL,
	[iSalary] bigint NULL,
	[iAdd] bigint NULL,
	[iSub] bigint NULL,
	[iPay] bigint NULL,
	[chDes] nvarchar(max) NULL,
	CONSTRAINT [PK_tblIMS_PersonnelStrap] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_ClockSetting')
CREATE TABLE [dbo].[tblIMS_ClockSetting] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[chName] nvarchar(255) NULL,
	[chIP] nvarchar(50) NULL,
	[iPort] int NULL,
	[iMachineNo] int NULL,
	CONSTRAINT [PK_tblIMS_ClockSetting] PRIMARY KEY ([iId])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'tblIMS_ClockRecord')
CREATE TABLE [dbo].[tblIMS_ClockRecord] (
	[iId] int IDENTITY(1,1) NOT NULL,
	[iClockId] int NULL,
	[iKartNo] int NULL,
	[chDate] nvarchar(50) NULL,
	[chTime] nvarchar(50) NULL,
	CONSTRAINT [PK_tblIMS_ClockRecord] PRIMARY KEY ([iId])
)
GO

-- 042 TFUITable: the VIP support table that 006 and 020 open (e07eb834...), the update report that 006 opens
-- (d9db8566...), and their metadata: each table and column a framework row (its name), the table's columns, UI names,
-- key, hidden, order and type properties, and the foreign key to the contacts (tblIMS_CompanyPerson, described too).
IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TF_VIPSupport')
CREATE TABLE [dbo].[TF_VIPSupport] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CompanyPersonPointer] uniqueidentifier NULL,
	[StartDate] datetime NULL,
	[EndDate] datetime NULL,
	[Description] nvarchar(max) NULL,
	CONSTRAINT [PK_TF_VIPSupport] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM sys.tables WHERE name = N'TF_UpdateReport')
CREATE TABLE [dbo].[TF_UpdateReport] (
	[TF_Id] uniqueidentifier NOT NULL DEFAULT (newid()),
	[CompanyPersonPointer] uniqueidentifier NULL,
	[UpdateDate] datetime NULL,
	[Version] nvarchar(50) NULL,
	[Description] nvarchar(max) NULL,
	CONSTRAINT [PK_TF_UpdateReport] PRIMARY KEY ([TF_Id])
)
GO

IF NOT EXISTS (SELECT * FROM [dbo].[TF_Table] WHERE [TF_Id] = 'e07eb834-0ef4-4d97-bf84-12c71090fb32')
BEGIN
INSERT INTO [dbo].[TF_Table] ([TF_Id], [tf_tablename]) VALUES ('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', N'tblIMS_CompanyPerson'), ('e07eb834-0ef4-4d97-bf84-12c71090fb32', N'TF_VIPSupport'), ('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', N'TF_UpdateReport')
INSERT INTO [dbo].[TelsaFrameWork] ([TF_Id], [Data], [NoActive]) VALUES ('0448a1c8-cc7c-574e-a39c-b6fad19e1f66', N'uniqueidentifier', 0),
	('5887547f-3199-51e0-8ae6-1af05072d84d', N'int', 0),
	('c277fd07-5b99-5857-aabd-a916a4c7a077', N'nvarchar', 0),
	('2e1baa83-9faa-567c-9a92-0b39b62cce28', N'datetime', 0),
	('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', N'tblIMS_CompanyPerson', 0),
	('e07eb834-0ef4-4d97-bf84-12c71090fb32', N'TF_VIPSupport', 0),
	('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', N'TF_UpdateReport', 0),
	('37a429bf-d621-52d5-9416-f345007a9800', N'TF_Id', 0),
	('f0691cef-ce67-5cbe-b235-0c1aa1845cf9', N'iId', 0),
	('32d419d4-9744-54a0-a8d8-e48812dd8186', N'chName', 0),
	('48bbedc0-2044-5200-907a-79c449f07d02', N'chPFName', 0),
	('1dcd66b3-562d-5fda-9cce-bc58aec1cea1', N'chTel1', 0),
	('465111cd-329e-5f18-b580-13ff4d34583a', N'chMobile', 0),
	('3b16cece-c6c9-5387-ac00-fb9bbe1d874b', N'TF_Id', 0),
	('6154dc4f-f629-533d-b6a8-a4d20ecc9378', N'CompanyPersonPointer', 0),
	('b09e46cc-3e12-5f2e-9808-99615d6b16c1', N'StartDate', 0),
	('cd3dec4f-77eb-55ad-b4be-106d67bf8a2c', N'EndDate', 0),
	('c3d8590b-c990-5605-b500-ac84b87885c8', N'Description', 0),
	('1e551700-46b8-5eb7-a8fb-e6b261e07278', N'TF_Id', 0),
	('0aea2a3f-264f-5e69-8229-e13269f691ea', N'CompanyPersonPointer', 0),
	('3a4fcdee-f4cd-5fa3-812f-1f3eee539391', N'UpdateDate', 0),
	('814b2f43-64ec-5b8d-9592-9592549dd00c', N'Version', 0),
	('bc02768c-b916-5848-bd1b-fc4e4116ff50', N'Description', 0)
INSERT INTO [dbo].[SharedColumnTelsaFrameWork] ([RowPointer], [ColumnPointer], [ValuePointer], [Data]) VALUES ('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'اشخاص و شرکت ها'),
	('e07eb834-0ef4-4d97-bf84-12c71090fb32', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'پشتیبانی ویژه'),
	('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'گزارش به روز رسانی'),
	('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '37a429bf-d621-52d5-9416-f345007a9800', N''),
	('37a429bf-d621-52d5-9416-f345007a9800', NULL, '0448a1c8-cc7c-574e-a39c-b6fad19e1f66', N''),
	('37a429bf-d621-52d5-9416-f345007a9800', NULL, 'f0d888a4-968b-4027-bf47-8c28a93b1abd', N''),
	('37a429bf-d621-52d5-9416-f345007a9800', NULL, 'a55203a2-fec7-42da-97fd-2f430b86be9e', N''),
	('37a429bf-d621-52d5-9416-f345007a9800', NULL, 'b3c6cc3b-fb57-4999-a06d-d1bb3454857e', N''),
	('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', '5c49e033-53ae-4a9b-8751-a6709846e2f4', 'f0691cef-ce67-5cbe-b235-0c1aa1845cf9', N''),
	('f0691cef-ce67-5cbe-b235-0c1aa1845cf9', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'کد'),
	('f0691cef-ce67-5cbe-b235-0c1aa1845cf9', NULL, '5887547f-3199-51e0-8ae6-1af05072d84d', N''),
	('f0691cef-ce67-5cbe-b235-0c1aa1845cf9', NULL, 'a66b935f-e96f-4f99-bea3-8f8d11e7c28e', N''),
	('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '32d419d4-9744-54a0-a8d8-e48812dd8186', N''),
	('32d419d4-9744-54a0-a8d8-e48812dd8186', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'نام'),
	('32d419d4-9744-54a0-a8d8-e48812dd8186', NULL, 'c277fd07-5b99-5857-aabd-a916a4c7a077', N''),
	('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '48bbedc0-2044-5200-907a-79c449f07d02', N''),
	('48bbedc0-2044-5200-907a-79c449f07d02', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'نام خانوادگی'),
	('48bbedc0-2044-5200-907a-79c449f07d02', NULL, 'c277fd07-5b99-5857-aabd-a916a4c7a077', N''),
	('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '1dcd66b3-562d-5fda-9cce-bc58aec1cea1', N''),
	('1dcd66b3-562d-5fda-9cce-bc58aec1cea1', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'تلفن'),
	('1dcd66b3-562d-5fda-9cce-bc58aec1cea1', NULL, 'c277fd07-5b99-5857-aabd-a916a4c7a077', N''),
	('b0448f7c-9060-5e1e-a42e-3b70df3b3b49', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '465111cd-329e-5f18-b580-13ff4d34583a', N''),
	('465111cd-329e-5f18-b580-13ff4d34583a', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'موبایل'),
	('465111cd-329e-5f18-b580-13ff4d34583a', NULL, 'c277fd07-5b99-5857-aabd-a916a4c7a077', N''),
	('e07eb834-0ef4-4d97-bf84-12c71090fb32', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '3b16cece-c6c9-5387-ac00-fb9bbe1d874b', N''),
	('3b16cece-c6c9-5387-ac00-fb9bbe1d874b', NULL, '0448a1c8-cc7c-574e-a39c-b6fad19e1f66', N''),
	('3b16cece-c6c9-5387-ac00-fb9bbe1d874b', NULL, 'f0d888a4-968b-4027-bf47-8c28a93b1abd', N''),
	('3b16cece-c6c9-5387-ac00-fb9bbe1d874b', NULL, 'a55203a2-fec7-42da-97fd-2f430b86be9e', N''),
	('3b16cece-c6c9-5387-ac00-fb9bbe1d874b', NULL, 'b3c6cc3b-fb57-4999-a06d-d1bb3454857e', N''),
	('e07eb834-0ef4-4d97-bf84-12c71090fb32', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '6154dc4f-f629-533d-b6a8-a4d20ecc9378', N''),
	('6154dc4f-f629-533d-b6a8-a4d20ecc9378', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'مشتری'),
	('6154dc4f-f629-533d-b6a8-a4d20ecc9378', NULL, '0448a1c8-cc7c-574e-a39c-b6fad19e1f66', N''),
	('6154dc4f-f629-533d-b6a8-a4d20ecc9378', 'f140aa61-f803-404f-a88f-efd6fed8e67f', '37a429bf-d621-52d5-9416-f345007a9800', N''),
	('6154dc4f-f629-533d-b6a8-a4d20ecc9378', '50fb95ae-eacb-48ff-a853-d21134229f2c', '32d419d4-9744-54a0-a8d8-e48812dd8186', N''),
	('e07eb834-0ef4-4d97-bf84-12c71090fb32', '5c49e033-53ae-4a9b-8751-a6709846e2f4', 'b09e46cc-3e12-5f2e-9808-99615d6b16c1', N''),
	('b09e46cc-3e12-5f2e-9808-99615d6b16c1', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'شروع'),
	('b09e46cc-3e12-5f2e-9808-99615d6b16c1', NULL, '2e1baa83-9faa-567c-9a92-0b39b62cce28', N''),
	('b09e46cc-3e12-5f2e-9808-99615d6b16c1', NULL, 'a66b935f-e96f-4f99-bea3-8f8d11e7c28e', N''),
	('e07eb834-0ef4-4d97-bf84-12c71090fb32', '5c49e033-53ae-4a9b-8751-a6709846e2f4', 'cd3dec4f-77eb-55ad-b4be-106d67bf8a2c', N''),
	('cd3dec4f-77eb-55ad-b4be-106d67bf8a2c', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'پایان'),
	('cd3dec4f-77eb-55ad-b4be-106d67bf8a2c', NULL, '2e1baa83-9faa-567c-9a92-0b39b62cce28', N''),
	('e07eb834-0ef4-4d97-bf84-12c71090fb32', '5c49e033-53ae-4a9b-8751-a6709846e2f4', 'c3d8590b-c990-5605-b500-ac84b87885c8', N''),
	('c3d8590b-c990-5605-b500-ac84b87885c8', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'توضیحات'),
	('c3d8590b-c990-5605-b500-ac84b87885c8', NULL, 'c277fd07-5b99-5857-aabd-a916a4c7a077', N''),
	('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '1e551700-46b8-5eb7-a8fb-e6b261e07278', N''),
	('1e551700-46b8-5eb7-a8fb-e6b261e07278', NULL, '0448a1c8-cc7c-574e-a39c-b6fad19e1f66', N''),
	('1e551700-46b8-5eb7-a8fb-e6b261e07278', NULL, 'f0d888a4-968b-4027-bf47-8c28a93b1abd', N''),
	('1e551700-46b8-5eb7-a8fb-e6b261e07278', NULL, 'a55203a2-fec7-42da-97fd-2f430b86be9e', N''),
	('1e551700-46b8-5eb7-a8fb-e6b261e07278', NULL, 'b3c6cc3b-fb57-4999-a06d-d1bb3454857e', N''),
	('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '0aea2a3f-264f-5e69-8229-e13269f691ea', N''),
	('0aea2a3f-264f-5e69-8229-e13269f691ea', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'مشتری'),
	('0aea2a3f-264f-5e69-8229-e13269f691ea', NULL, '0448a1c8-cc7c-574e-a39c-b6fad19e1f66', N''),
	('0aea2a3f-264f-5e69-8229-e13269f691ea', 'f140aa61-f803-404f-a88f-efd6fed8e67f', '37a429bf-d621-52d5-9416-f345007a9800', N''),
	('0aea2a3f-264f-5e69-8229-e13269f691ea', '50fb95ae-eacb-48ff-a853-d21134229f2c', '32d419d4-9744-54a0-a8d8-e48812dd8186', N''),
	('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '3a4fcdee-f4cd-5fa3-812f-1f3eee539391', N''),
	('3a4fcdee-f4cd-5fa3-812f-1f3eee539391', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'تاریخ'),
	('3a4fcdee-f4cd-5fa3-812f-1f3eee539391', NULL, '2e1baa83-9faa-567c-9a92-0b39b62cce28', N''),
	('3a4fcdee-f4cd-5fa3-812f-1f3eee539391', NULL, 'a66b935f-e96f-4f99-bea3-8f8d11e7c28e', N''),
	('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', '5c49e033-53ae-4a9b-8751-a6709846e2f4', '814b2f43-64ec-5b8d-9592-9592549dd00c', N''),
	('814b2f43-64ec-5b8d-9592-9592549dd00c', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'نسخه'),
	('814b2f43-64ec-5b8d-9592-9592549dd00c', NULL, 'c277fd07-5b99-5857-aabd-a916a4c7a077', N''),
	('d9db8566-7a85-4da5-9c8c-a7ab3c3332ef', '5c49e033-53ae-4a9b-8751-a6709846e2f4', 'bc02768c-b916-5848-bd1b-fc4e4116ff50', N''),
	('bc02768c-b916-5848-bd1b-fc4e4116ff50', '2821fc02-abea-4eac-ae5f-5469d30fb604', NULL, N'توضیحات'),
	('bc02768c-b916-5848-bd1b-fc4e4116ff50', NULL, 'c277fd07-5b99-5857-aabd-a916a4c7a077', N'')
END
GO
