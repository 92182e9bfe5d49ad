-- Config database (SQLite, encrypted by SQLite3 Multiple Ciphers through System.Data.SQLite's Password=) shared by TalveTor,
-- DrataNo and the web application: every table and column their code reads or writes, and the rows a first start
-- needs (one administrator, the ApplicationSetup row - unlicensed -, report modules, the TalveTor menu).
-- Make the file with Database/create-config-db.sh <file> <password>, or run this text on a new file opened with
-- "data source=<file>;Password=<password>".

-- ---------------------------------------------------------------- application, licence, users, menu
CREATE TABLE IF NOT EXISTS ApplicationSetup (
    ApplicationSetupId INTEGER PRIMARY KEY AUTOINCREMENT,
    CompanyName TEXT, ApplicationName TEXT, App_DBVersion TEXT, BrandId INTEGER DEFAULT 0,
    CompanyFontDetails TEXT, ControlSectionColor TEXT, LogoSectionColor TEXT, ReportTypeColor TEXT, ReportTypeFontDetails TEXT,
    ProductCode TEXT, ActivationKey TEXT, TagCount TEXT, UnitSubUnitCount TEXT, ClientInstallation TEXT,
    LicenseTempDays TEXT, LicenseExtendedDays TEXT,
    ESignature TEXT, ESignatureLevel INTEGER DEFAULT 0, ESignatureComment1 TEXT, ValidateESiganture TEXT, ValidateGroupLocal TEXT,
    EsignatureGroup1 TEXT, EsignatureGroup2 TEXT, EsignatureGroup3 TEXT,
    EsignatureGroupLabel1 TEXT, EsignatureGroupLabel2 TEXT, EsignatureGroupLabel3 TEXT,
    FullScreenApperance TEXT, AllowResize TEXT, AuditLog TEXT, PrintLog TEXT, AllowSave TEXT, AllowPrint TEXT, ValidatePrint TEXT,
    SourceAuthentication TEXT, SourceServer TEXT, SourceDataBase TEXT, SourceDataBase_Suffix TEXT, SourceUserName TEXT,
    SourcePassword TEXT, SourcePort TEXT, AuditSourceId INTEGER DEFAULT 0,
    Display_DateTime TEXT, Display_Draft_Watermark TEXT, WaterMark TEXT, FilePath TEXT, LogIntervalFilter TEXT, SortRecordBy TEXT,
    DataCaching TEXT
);

CREATE TABLE IF NOT EXISTS ApplicationSetup_WebLicense (
    WebLicenseId INTEGER PRIMARY KEY AUTOINCREMENT, IPAddress TEXT, MachineName TEXT
);

CREATE TABLE IF NOT EXISTS Users_Group (
    UserGroupId INTEGER PRIMARY KEY AUTOINCREMENT, GroupName TEXT
);

CREATE TABLE IF NOT EXISTS Users (
    UserId INTEGER PRIMARY KEY AUTOINCREMENT, UserName TEXT, LoginName TEXT, UserPassword TEXT,
    CompanyId INTEGER DEFAULT 1, AccessibleCompanyId TEXT, UserGroupId INTEGER, PasswordFrequency INTEGER DEFAULT 0,
    LastPasswordChange TEXT, UserStatus INTEGER DEFAULT 0
);

-- TalveTor's main window: MenuGroup = top menu, MenuName = caption, MenuCommand = screen class name,
-- UserGroupIds = groups that see it (comma-separated), FormAccess = toolbar rights (A add, E edit, D delete, F find).
CREATE TABLE IF NOT EXISTS Project_Menu (
    MenuId INTEGER PRIMARY KEY AUTOINCREMENT, MenuGroup TEXT, MenuName TEXT, MenuCommand TEXT, UserGroupIds TEXT, FormAccess TEXT
);

CREATE TABLE IF NOT EXISTS Reports_Modules (
    ReportModuleId INTEGER PRIMARY KEY AUTOINCREMENT, ReportType TEXT, ModuleName TEXT
);

CREATE TABLE IF NOT EXISTS FontAwsome_LookUp (
    FontAwsomeId INTEGER PRIMARY KEY AUTOINCREMENT, Fa_IconClass TEXT
);

CREATE TABLE IF NOT EXISTS SMTP_Config (
    SMTPId INTEGER PRIMARY KEY AUTOINCREMENT, SMTPAddress TEXT, SMTPPort TEXT, SMTPSSL TEXT, SMTPAuthentication TEXT,
    SMTPUserName TEXT, SMTPPassword TEXT, SMTPEmail TEXT, SMTPSignature TEXT
);

CREATE TABLE IF NOT EXISTS Shifts (
    ShiftId INTEGER PRIMARY KEY AUTOINCREMENT, ShiftName TEXT, FromTime TEXT, ToTime TEXT
);

-- ---------------------------------------------------------------- plant structure, sources, tags
CREATE TABLE IF NOT EXISTS Groups (
    GroupId INTEGER PRIMARY KEY AUTOINCREMENT, GroupSrno INTEGER DEFAULT 0, GroupLevel INTEGER DEFAULT 0, ParentGroupId INTEGER DEFAULT 0,
    GroupName TEXT, GroupCode TEXT, GroupDesc TEXT, Fa_IconClass TEXT, PageUrl TEXT,
    GRP_Part_of_FolderName TEXT, Part_of_FolderName TEXT,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

-- Units and sub units (GroupLevel 1, UnitGroupId = parent unit).
CREATE TABLE IF NOT EXISTS Units (
    UnitId INTEGER PRIMARY KEY AUTOINCREMENT, UnitSrno INTEGER DEFAULT 0, GroupLevel INTEGER DEFAULT 0, UnitGroupId INTEGER DEFAULT 0,
    UnitName TEXT, UnitCode TEXT, UnitDesc TEXT,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Products (
    ProductId INTEGER PRIMARY KEY AUTOINCREMENT, ProductName TEXT, ProductCode TEXT, UnitIds TEXT,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Source_Config (
    SourceId INTEGER PRIMARY KEY AUTOINCREMENT, SourceType TEXT, SourceAlias TEXT,
    SourceAuthentication TEXT, SourceServer TEXT, SourcePort TEXT, SourceDataBase TEXT, SourceDataBase_Suffix TEXT,
    SourceUserName TEXT, SourcePassword TEXT,
    TagTable TEXT, TableType TEXT, TagIdCol TEXT, TagPathCol TEXT, DataTable TEXT, StringDataTable TEXT, DigitalDataTable TEXT,
    DateTimeCol TEXT, TagValueCol TEXT, TagIdValueCol TEXT, CustomQuery TEXT, UnitFilterCol TEXT, ProductFilterCol TEXT,
    TimeOffset INTEGER DEFAULT 0, PollSimilarDB INTEGER DEFAULT 0, LogInterval TEXT, SourceFilter TEXT,
    BadQuality TEXT, BadQualityText TEXT, BadQualityValue TEXT, SplitDataDelay INTEGER DEFAULT 0, SplitDataLimit INTEGER DEFAULT 0,
    RawData TEXT,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

-- SQL_Monitoring's source lists: the SQL and OPC sources of Source_Config under the names it reads.
CREATE VIEW IF NOT EXISTS SQL_Master AS
    SELECT SourceId AS SQLID, SourceAlias AS SQLAlias, SourceId FROM Source_Config WHERE SourceType = 'SQL';

CREATE VIEW IF NOT EXISTS OPC_Master AS
    SELECT SourceId AS OPCId, SourceAlias AS OPCAlias, SourceId FROM Source_Config WHERE SourceType IN ('OPC DA', 'OPC HDA');

CREATE TABLE IF NOT EXISTS Tag_Configuration (
    TagConfigId INTEGER PRIMARY KEY AUTOINCREMENT, SourceId INTEGER, SourceType TEXT, TagGroup TEXT, TagName TEXT,
    TagPath TEXT, TagDesc TEXT, TagId TEXT, TagStatus TEXT DEFAULT '0',
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

-- ---------------------------------------------------------------- web report forms (Configuration Settings) and e-signature comments
CREATE TABLE IF NOT EXISTS Configuration_Setting (
    ConfigSettingId INTEGER PRIMARY KEY AUTOINCREMENT, GroupId INTEGER, SettingGroupCode TEXT, SettingCode TEXT, SrNo INTEGER DEFAULT 0,
    ControlType TEXT, ControlSuffix TEXT, ControlText TEXT, ControlValidate TEXT, ControlMinValue REAL, ControlMaxValue REAL,
    ControlTextLength INTEGER, ControlDropDownValue TEXT, ControlDefaultValue TEXT, ControlNote TEXT, PopluateOnload TEXT,
    DisplayControl TEXT, SqlQuery TEXT, Webmethod TEXT, SourceId INTEGER, JSEvent TEXT, ControlImageClass TEXT,
    DisplayEsignHeader TEXT, Part_of_FileName TEXT, Part_of_FolderName TEXT
);

CREATE TABLE IF NOT EXISTS Esignature_Comment (
    CommentId INTEGER PRIMARY KEY AUTOINCREMENT, Comment TEXT, Esignature_Group TEXT
);

-- ---------------------------------------------------------------- report design
CREATE TABLE IF NOT EXISTS Reports (
    ReportId INTEGER PRIMARY KEY AUTOINCREMENT, ReportName TEXT, ReportAlias TEXT, ReportStatus INTEGER DEFAULT 0, ReportCode TEXT,
    ReportType TEXT, UnitId TEXT, ProductId TEXT, GroupIds TEXT, ReportSrNo INTEGER DEFAULT 0, SourceId INTEGER,
    ReportOutPut TEXT DEFAULT 'PDF', PaperOrientation TEXT, PageMarigns TEXT, PageSize TEXT, GraphFilterOption TEXT,
    RHControlFlow TEXT DEFAULT 'V', DSControlFlow TEXT DEFAULT 'V', RFControlFlow TEXT DEFAULT 'V',
    ESignatureLevel INTEGER DEFAULT 0, EsignatureGroup1 TEXT, EsignatureGroup2 TEXT, EsignatureGroup3 TEXT,
    EsignatureGroupLabel1 TEXT, EsignatureGroupLabel2 TEXT, EsignatureGroupLabel3 TEXT, ValidateESignature TEXT,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Reports_Tables (
    TableId INTEGER PRIMARY KEY AUTOINCREMENT, ReportId INTEGER, ReportSection TEXT, TableSrNo INTEGER DEFAULT 0, TableNo TEXT,
    TableType TEXT, TableRows INTEGER DEFAULT 0, TableCols INTEGER DEFAULT 0, TableTitle TEXT, TableAlias TEXT,
    TableBorder INTEGER DEFAULT 0, TableFlowBreak TEXT, Table_Width_Type TEXT, PageBreakAfter INTEGER DEFAULT 0,
    SpacingBefore REAL DEFAULT 0, SpacingAfter REAL DEFAULT 0, SplitColRowsCount INTEGER DEFAULT 0, PivotDateCols TEXT,
    SummaryTableRows INTEGER DEFAULT 0, SummarySectionDisplay TEXT, TablePadding REAL DEFAULT 2, TableAlignment INTEGER DEFAULT 1, StartSourceId INTEGER DEFAULT 0, ChangeValue_ColumnNo INTEGER DEFAULT 0,
    CustomFunction TEXT, CustomFunction_Parameter TEXT,
    TitleFonts TEXT, TitleColor TEXT, TitleBgColor TEXT, TitleBorder INTEGER DEFAULT 0, TtitleAlignment INTEGER DEFAULT 0,
    GroupColumn TEXT, GroupAlias TEXT, GroupTitle TEXT, GroupFonts TEXT, GroupColor TEXT, GroupBgColor TEXT, GroupBorder INTEGER DEFAULT 0, GroupAlignment INTEGER DEFAULT 0,
    WhereFieldType1 TEXT, WhereOpenBracket1 TEXT, WhereField1 TEXT, WhereCondition1 TEXT, WhereFilter1 TEXT, WhereCloseBracket1 TEXT,
    WhereFieldType2 TEXT, WhereOpenBracket2 TEXT, WhereField2 TEXT, WhereCondition2 TEXT, WhereFilter2 TEXT, WhereCloseBracket2 TEXT,
    WhereFieldType3 TEXT, WhereOpenBracket3 TEXT, WhereField3 TEXT, WhereCondition3 TEXT, WhereFilter3 TEXT, WhereCloseBracket3 TEXT,
    WhereFieldType4 TEXT, WhereOpenBracket4 TEXT, WhereField4 TEXT, WhereCondition4 TEXT, WhereFilter4 TEXT, WhereCloseBracket4 TEXT,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Reports_Tables_Cells (
    CellId INTEGER PRIMARY KEY AUTOINCREMENT, TableId INTEGER, ReportId INTEGER, RowNo INTEGER DEFAULT 0, RowSpan INTEGER DEFAULT 1,
    ColumnNo INTEGER DEFAULT 0, ColSpan INTEGER DEFAULT 1, RowType TEXT, CellBgColor TEXT, CellBorder INTEGER DEFAULT 0,
    CellAlignment INTEGER DEFAULT 0, CellWidth REAL DEFAULT 0, CellHeight REAL DEFAULT 0, CellPadding TEXT, ControlAlignment INTEGER DEFAULT 0,
    CellRotation INTEGER DEFAULT 0, CellLeading REAL DEFAULT 0, CellTextRise REAL DEFAULT 0,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Reports_Tables_Cells_Controls (
    ControlId INTEGER PRIMARY KEY AUTOINCREMENT, CellId INTEGER, ReportId INTEGER, ControlType INTEGER DEFAULT 0,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Reports_Tables_Cells_Controls_Tags (
    ControlTagId INTEGER PRIMARY KEY AUTOINCREMENT, ControlId INTEGER, ReportId INTEGER, UnitId INTEGER, ProductId INTEGER,
    TagConfigId INTEGER DEFAULT 0, TagType TEXT, TagCount INTEGER DEFAULT 0,
    ControlText TEXT, ControlColor TEXT, ControlFonts TEXT, ControlFormat TEXT, ControlVisibility INTEGER DEFAULT 1,
    ControlDataPosition INTEGER DEFAULT 0, DataPosition_Condition TEXT,
    ReplaceTextCondition TEXT, ReplaceFontCondition TEXT, ReplaceColorCondition TEXT,
    GraphType TEXT, GraphTitle TEXT, Display_Legends TEXT, LegendFont TEXT, LegendTextColor TEXT, Legend_Alignment TEXT,
    Legend_Border_Width INTEGER DEFAULT 0, Ledgend_Border_Color TEXT, Legend_Display_Position TEXT,
    Axis_X_Title TEXT, Axis_X_Title_Font TEXT, Axis_X_Label_Font TEXT, Axis_X_Label_Angle INTEGER DEFAULT 0,
    Axis_X_MajorGrid_Interval REAL DEFAULT 0, Axis_X_MinorGrid_Interval REAL DEFAULT 0, Axis_Y_Label_Format TEXT,
    Axis_Y_P_Title TEXT, Axis_Y_P_Title_Font TEXT, Axis_Y_P_Label_Font TEXT, Axis_Y_P_Limit_Display TEXT, Axis_Y_P_Lower_Limt REAL, Axis_Y_P_Upper_Limt REAL,
    Axis_Y_P2_Title TEXT, Axis_Y_P2_Lower_Limt REAL, Axis_Y_P2_Upper_Limt REAL,
    Axis_Y_P3_Title TEXT, Axis_Y_P3_Lower_Limt REAL, Axis_Y_P3_Upper_Limt REAL,
    Axis_Y_P4_Title TEXT, Axis_Y_P4_Lower_Limt REAL, Axis_Y_P4_Upper_Limt REAL,
    Axis_Y_P5_Title TEXT, Axis_Y_P5_Lower_Limt REAL, Axis_Y_P5_Upper_Limt REAL,
    Axis_Y_S_Title TEXT, Axis_Y_S_Title_Font TEXT, Axis_Y_S_Label_Font TEXT, Axis_Y_S_Limit_Display TEXT, Axis_Y_S_Lower_Limt REAL, Axis_Y_S_Upper_Limt REAL,
    Axis_Y_S2_Title TEXT, Axis_Y_S2_Lower_Limt REAL, Axis_Y_S2_Upper_Limt REAL,
    Axis_Y_S3_Title TEXT, Axis_Y_S3_Lower_Limt REAL, Axis_Y_S3_Upper_Limt REAL,
    Axis_Y_S4_Title TEXT, Axis_Y_S4_Lower_Limt REAL, Axis_Y_S4_Upper_Limt REAL,
    Axis_Y_S5_Title TEXT, Axis_Y_S5_Lower_Limt REAL, Axis_Y_S5_Upper_Limt REAL,
    Lower_Safety_Limit REAL, Lower_Safety_Limit_Title TEXT, Upper_Safety_Limit REAL, Upper_Safety_Limit_Title TEXT,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Reports_Tables_Cells_Controls_Tags_Graph (
    GraphTagId INTEGER PRIMARY KEY AUTOINCREMENT, ControlTagId INTEGER, ReportId INTEGER, TagConfigId INTEGER,
    Series_Title TEXT, Series_Axsis TEXT, Series_Color TEXT, Plot_Axis TEXT, Lower_Limit REAL, Upper_Limit REAL,
    CreatedBy TEXT, CreatedDate TEXT DEFAULT (datetime('now','localtime')), ModifedBy TEXT, ModifedDate TEXT DEFAULT (datetime('now','localtime'))
);

-- Report filter screen of DrataNo: which filter controls each report type shows.
CREATE TABLE IF NOT EXISTS Reports_Screen_Lookup (
    ReportScreenLockUpId INTEGER PRIMARY KEY AUTOINCREMENT, ControlCode TEXT, ControlType TEXT, ControlLabel TEXT, DropDownValue TEXT, ReportType TEXT, ControlVisible TEXT
);

-- SrNo, RowNo, Section, SectionLabel and SectionReserved place a row on TalveTor's Report_Screen_Setup_Bak.
CREATE TABLE IF NOT EXISTS Reports_Screen (
    ReportScreenId INTEGER PRIMARY KEY AUTOINCREMENT, ReportScreenLockUpId INTEGER, ReportType TEXT, ControlVisible TEXT, ControlVisibleText TEXT,
    ControlText TEXT, ControlValidation TEXT, ControlTypeText TEXT, ControlDropDwonValue TEXT,
    SrNo INTEGER DEFAULT 0, RowNo INTEGER, Section TEXT, SectionLabel TEXT, SectionReserved TEXT
);

-- ---------------------------------------------------------------- scheduler (DrataNo Report_Schedule)
CREATE TABLE IF NOT EXISTS Reports_Schedule (
    ScheduleId INTEGER PRIMARY KEY AUTOINCREMENT, ScheduleName TEXT, ScheduleType TEXT, ScheduleDateTime TEXT, ReportType TEXT, ReportIds TEXT,
    DataDays INTEGER DEFAULT 0, FolderPath TEXT, CustomFunction TEXT, EmailOption TEXT, EmailAddress TEXT, EmailSubject TEXT, EmailContent TEXT,
    LastScheduleExecDate TEXT, CreateDate TEXT DEFAULT (datetime('now','localtime'))
);

CREATE TABLE IF NOT EXISTS Reports_Schedule_Details (
    ScheduleDetailId INTEGER PRIMARY KEY AUTOINCREMENT, ScheduleId INTEGER, ReportId INTEGER, UnitId INTEGER, Sub_UnitId INTEGER, ProductId INTEGER,
    BatchId TEXT, BatchNo TEXT, FromDateTime TEXT, ToDateTime TEXT, LogInterval TEXT, LogIntervalType TEXT, GraphFilterOption TEXT, TagConfigIds TEXT,
    AddOn1 TEXT, AddOn2 TEXT, AddOn3 TEXT, AddOn4 TEXT, AddOn5 TEXT, AddOn6 TEXT, AddOn7 TEXT
);

-- ---------------------------------------------------------------- first-start rows
-- Unlicensed: no product code, activation key or licence days; e-signature off (clsCryptography.Encrypt("N")),
-- ClientInstallation = Encrypt("NA").
INSERT INTO ApplicationSetup (CompanyName, ApplicationName, App_DBVersion, BrandId, ProductCode, ActivationKey, TagCount, UnitSubUnitCount,
    ClientInstallation, LicenseTempDays, LicenseExtendedDays, ESignature, ESignatureLevel, ValidateESiganture,
    FullScreenApperance, AllowResize, AuditLog, PrintLog, AllowSave, AllowPrint, ValidatePrint,
    SourceAuthentication, SourceServer, SourceDataBase, SourceUserName, SourcePassword, SourcePort, AuditSourceId,
    Display_DateTime, Display_Draft_Watermark, WaterMark, FilePath, LogIntervalFilter, SortRecordBy,
    LogoSectionColor, ReportTypeColor, ControlSectionColor, CompanyFontDetails, ReportTypeFontDetails)
VALUES ('COMPANY', 'REPORTS', '2.2.1.0', 0, '', '', '', '',
    'qeU4IpCvzJI%3d', '', '', '53QX0yIbIEU%3d', 0, 'N',
    'N', 'Y', 'N', 'N', 'Y', 'Y', 'N',
    'S', '127.0.0.1', '', '', '', '1433', 0,
    'Y', '', '', '', '', 'ASC',
    'MidnightBlue', 'SteelBlue', 'White', 'Microsoft Sans Serif, 14.25pt|White', 'Microsoft Sans Serif, 10.2pt, style=Bold|White|SteelBlue');

INSERT INTO Users_Group (UserGroupId, GroupName) VALUES (1, 'ADMINISTRATOR'), (2, 'USER');

-- Icons the group screens offer (Groups.Fa_IconClass).
INSERT INTO FontAwsome_LookUp (Fa_IconClass) VALUES ('fa fa-folder'), ('fa fa-industry'), ('fa fa-cogs'), ('fa fa-file-text'), ('fa fa-bar-chart');

-- Administrator: login admin, password admin (stored as clsCryptography.Encrypt("admin"), as LoginForm compares it).
INSERT INTO Users (UserId, UserName, LoginName, UserPassword, CompanyId, UserGroupId, PasswordFrequency, UserStatus)
VALUES (1, 'ADMINISTRATOR', 'admin', '0AAnn%2fX8cZI%3d', 1, 1, 0, 0);

INSERT INTO Reports_Modules (ReportType, ModuleName) VALUES
    ('DL', 'DATA LOG'), ('BH', 'BATCH'), ('SH', 'SHIFT'), ('AL', 'ALARM'), ('AU', 'AUDIT'), ('MKT', 'MKT');

-- Report_Builder's parameter panels (pnl<ControlCode>) and, per report type, the rows Report_Screen_Setup_Bak edits
-- (RowNo = its table row; Section FDTD and BSDED carry two controls, the second one's Section ends in _1).
INSERT INTO Reports_Screen_Lookup (ControlCode, ControlType, ControlLabel, DropDownValue, ReportType, ControlVisible) VALUES
    ('FD', 'DT', 'From Date & Time', '', 'DL,BH,SH,AL,AU,MKT', 'Y'), ('TD', 'DT', 'To Date & Time', '', 'DL,BH,SH,AL,AU,MKT', 'Y'),
    ('U', 'TD', 'Unit', '', 'DL,BH,SH,AL,AU,MKT', 'N'), ('PR', 'TD', 'Product Name', '', 'DL,BH,SH,AL,AU,MKT', 'N'),
    ('RN', 'TD', 'Report Name', '', 'DL,BH,SH,AL,AU,MKT', 'Y'), ('TAGS', 'TD', 'Report Parameters', '', 'DL,BH,SH,AL,AU,MKT', 'N'),
    ('BHN', 'TD', 'Batch', '', 'BH', 'Y'), ('ST', 'DT', 'Start Date & Time', '', 'BH,SH', 'Y'), ('ET', 'DT', 'End Date & Time', '', 'BH,SH', 'Y'),
    ('TBLT', 'TD', 'Batch Events', '', 'BH', 'N'), ('BS', 'TT', 'Batch Size', '', 'BH', 'N'), ('SH', 'TD', 'Shift', '', 'SH', 'Y'),
    ('LI', 'TD', 'Time Interval', '', 'DL,BH,SH,AL,AU,MKT', 'N');

WITH S (ControlCode, RowNo, Section, SectionLabel, SectionReserved, OnlyType) AS (VALUES ('FD', 0, 'FDTD', 'From Date Time / To Date Time', 'Y', ''), ('TD', 0, 'FDTD_1', 'From Date Time / To Date Time', 'Y', ''),
    ('U', 1, 'U', 'Equipment / Reactor', 'N', ''), ('PR', 2, 'PR', 'Product Name', 'N', ''), ('RN', 3, 'RN', 'Report Name', 'Y', ''),
    ('TAGS', 5, 'TAGS', 'Tag Selection', 'N', ''), ('BHN', 6, 'BHN', 'Batch No', 'N', ''),
    ('ST', 7, 'BSDED', 'Batch Start Date Time / End Date Time', 'N', 'BH'), ('ET', 7, 'BSDED_1', 'Batch Start Date Time / End Date Time', 'N', 'BH'),
    ('TBLT', 8, 'TBLT', 'Batch Events', 'N', ''), ('BS', 9, 'BS', 'Batch Size', 'N', ''), ('SH', 10, 'SH', 'Shift Name', 'N', ''),
    ('ST', 11, 'BSDED', 'Shift Start Date Time / End Date Time', 'N', 'SH'), ('ET', 11, 'BSDED_1', 'Shift Start Date Time / End Date Time', 'N', 'SH'),
    ('LI', 12, 'LI', 'Log Interval', 'N', ''))
INSERT INTO Reports_Screen (ReportScreenLockUpId, ReportType, ControlVisible, ControlVisibleText, ControlText, ControlValidation, ControlTypeText,
    ControlDropDwonValue, SrNo, RowNo, Section, SectionLabel, SectionReserved)
SELECT RSL.ReportScreenLockUpId, RM.ReportType, RSL.ControlVisible, RSL.ControlVisible, RSL.ControlLabel, 'Y', RSL.ControlType, '',
    S.RowNo + 1, S.RowNo, S.Section, S.SectionLabel, S.SectionReserved
FROM S INNER JOIN Reports_Screen_Lookup RSL ON RSL.ControlCode = S.ControlCode
INNER JOIN Reports_Modules RM ON (',' || RSL.ReportType || ',') LIKE ('%,' || RM.ReportType || ',%') AND (S.OnlyType = '' OR S.OnlyType = RM.ReportType);

INSERT INTO Project_Menu (MenuGroup, MenuName, MenuCommand, UserGroupIds, FormAccess) VALUES
    ('MASTERS', 'GROUPS', 'Groups', '1,2', 'AEDF'),
    ('MASTERS', 'SUB GROUPS', 'SubGroups', '1,2', 'AEDF'),
    ('MASTERS', 'UNITS', 'Units', '1,2', 'AEDF'),
    ('MASTERS', 'SUB UNITS', 'Units_Sub', '1,2', 'AEDF'),
    ('MASTERS', 'PRODUCTS', 'Products', '1,2', 'AEDF'),
    ('MASTERS', 'USERS', 'UserConfig', '1', 'AEDF'),
    ('SOURCES', 'SQL SOURCES', 'SQL_Config', '1', 'AEDF'),
    ('SOURCES', 'SOURCE SERVERS', 'Manual_Source', '1', 'AEDF'),
    ('SOURCES', 'SOURCE MONITORING', 'SQL_Monitoring', '1', 'AEDF'),
    ('TAGS', 'TAG CONFIGURATION', 'Tag_Config_Manage', '1', 'AEDF'),
    ('TAGS', 'TAG IMPORT', 'Tag_Import', '1', 'AEDF'),
    ('REPORTS', 'REPORT DESIGN', 'Report_Config', '1', 'AEDF'),
    ('REPORTS', 'CONFIGURATION SETTINGS', 'ConfigurationSettings', '1', 'AEDF'),
    ('REPORTS', 'REPORT SCREEN SETUP', 'Report_Screen_Setup_Bak', '1', 'AEDF'),
    ('SETUP', 'REPORT MODULE SETUP', 'Report_Module_Setup', '1', 'AEDF');
