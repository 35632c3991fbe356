-- EvviVik database (Initial Catalog=EvviVik): the tables the program reads and writes but does not
-- create itself. Run on an empty database, then Seed.sql.
--
-- Left to the program (TPSUTIL.UpdateDatabaseTables, PID_TPS.Load_Defaults, modOptimize.CALCULATE_FAB_RUN and _NEW):
-- the tables MotionLog, JobTimeLog, CalibrateDrillsSettings, Users, FabLog, ColorMenu, Labels,
-- LabelDetails, LabelFields, LabelBarcodes, TotalsLog and QCLog, the indexes IX_CUTLIST and IX_FabData,
-- and the columns it adds with ALTER TABLE when a check finds them missing. Only these added columns
-- are created here, because the seed rows need them before the program starts:
--   SystemSettings.MachineNumber, MotorSettings.MachineNumber, Inputs.MachineNumber,
--   Outputs.MachineNumber (rows of two models side by side; when the column is missing the program
--   tags every row with the running model), MotorSettings.YOffset (added only together with
--   MachineNumber, and read by Load_Defaults), SystemSettings.AskedEULA and SendData (added together;
--   a machine starts at AskedEULA = 0, so its first start shows the EULA) and SystemSettings.CheckForUpdate (when the program
--   adds it, it sets it to 1 in every row, which starts the update check over the network).

CREATE TABLE SystemSettings (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    Mfg_Name nvarchar(50),
    Main_Passkey smallint,
    NetAddress nvarchar(250),
    Demo bit,
    Metric bit,
    Conveyor_Enabled bit,
    PulseOil bit,
    Optimize bit,
    Inventory_Control bit,
    Drop_Tracking bit,
    Drops_First bit,
    Enable_Reporting bit,
    Print_Tags bit,
    Canibalize bit,
    Canibal_Max_Len real,
    Canibal_Min_Yield real,
    BackupDim real,
    Tolerance real,
    Jigtool real,
    Saw_Kerf real,
    SawDia real,
    SawRPM real,
    TotalTrim real,
    LeadTrim real,
    TrailTrim real,
    PlungerOffset real,
    PreDrillOffset real,
    PreSawOffset real,
    Saw_to_Drill real,
    Saw_to_Eye real,
    SAFE_ZONE real,
    Drill_Safe_Zone real,
    Mid_Roller_Zone real,
    FenceOffset real,
    Saw_to_Eye_Out real,
    MeasureStock bit,
    ZONEADJUST1 real,
    ZONEADJUST2 real,
    ZONEADJUST3 real,
    ZONEADJUST4 real,
    ZONEADJUST5 real,
    ZONEADJUST6 real,
    extencoder bit,
    MachineNumber real,
    AskedEULA bit NOT NULL DEFAULT(0),
    SendData bit NOT NULL DEFAULT(0),
    CheckForUpdate bit NOT NULL DEFAULT(0)
)
GO

CREATE TABLE MotorSettings (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    motor_number int,
    motor_name nvarchar(50),
    min_dim real,
    max_dim real,
    calibration int,
    move_velocity real,
    acceleration real,
    torque_limit real,
    home_torque real,
    home_velocity real,
    tool_index real,
    motor_direction int,
    Tolerance real,
    MachineNumber real,
    YOffset real
)
GO

CREATE TABLE Inputs (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    InputNumber int,
    InputName nvarchar(50),
    State smallint,
    MachineNumber real
)
GO

CREATE TABLE Outputs (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    OutputNumber int,
    OutputName nvarchar(50),
    State smallint,
    MachineNumber real
)
GO

CREATE TABLE MergeInfo (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    FileExtension nvarchar(10),
    F_Delimiter nvarchar(5),
    F_Order int,
    F_Name int,
    F_Finish int,
    F_Quantity int,
    F_Length int,
    F_Bin int,
    F_Remarks int,
    F_Batch int,
    F_Machine int
)
GO

CREATE TABLE Orders (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    NAME nvarchar(100),
    LoadDate datetime,
    MACHINE int,
    REMARKS nvarchar(255),
    IsCustom bit
)
GO

CREATE TABLE Cutlist (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    OrderID int,
    NAME nvarchar(50),
    FINISH nvarchar(50),
    QTY int,
    QTY_CUT int,
    QtyUsed int,
    Used int,
    LENGTH real,
    CutLength real,
    BIN_INFO nvarchar(250),
    REMARKS nvarchar(MAX),
    MACHINE int,
    OrderLineWindow nvarchar(100),
    Barcode nvarchar(100),
    BATCH nvarchar(50),
    PROJECTNAME nvarchar(100),
    OrderName nvarchar(100),
    FRAMESET nvarchar(50),
    FRAMENAME nvarchar(50),
    STICKID nvarchar(50),
    PartFunction nvarchar(50),
    FABDATA nvarchar(MAX),
    PartDepth real,
    PartHeight real,
    LeadAngle real,
    TrailAngle real,
    BlockAdd real,
    Orientation nvarchar(25),
    Miter bit,
    FabOnly bit,
    Sequence int,
    LoadDate datetime
)
GO

CREATE TABLE FabData (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    OrderID int,
    CutListID int,
    XLocation real,
    YLocation real,
    ZLocation real,
    FabLocation nvarchar(25),
    Tool nvarchar(50),
    ToolDia real,
    Depth real,
    MaxDepth real,
    MaterialHeight real,
    MaterialWidth real,
    TopIPlane real,
    FrontIPlane real,
    FabCode nvarchar(25),
    ActionDescriptor nvarchar(50),
    CenterX real,
    CenterY real,
    Width real,
    Height real,
    Diameter real,
    PatternData nvarchar(MAX)
)
GO

CREATE TABLE Extrusion (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    PART_NAME nvarchar(50),
    DIENAME nvarchar(50),
    HEIGHT real,
    DEPTH real,
    IPLANETOP real,
    IPLANEFRONT real,
    LeadTrim real,
    TrailTrim real,
    StrokeSpeed real,
    Saw_kerf real,
    Offset real,
    OIL bit
)
GO

CREATE TABLE FAB_SEQ (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    LENGTH real,
    FAB nvarchar(MAX),
    YShift real,
    StickEnd nvarchar(25)
)
GO

CREATE TABLE Patterns (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    OrderID int,
    [ORDER] nvarchar(100),
    DateCreated datetime,
    BATCH nvarchar(50),
    MinLength real,
    TotalYield real,
    Trim real,
    [Drop] real,
    SawKerf real,
    UsableDrop real,
    PatternLength real,
    Yield real,
    PatternNumber int
)
GO

CREATE TABLE PatternDetails (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    OrderID int,
    PatternID int,
    PatternNumber int,
    CutListID int,
    QTY int,
    NAME nvarchar(50),
    FINISH nvarchar(50),
    LENGTH real,
    POSITION real,
    LeadAngle real,
    TrailAngle real,
    PartDepth real,
    PartHeight real,
    BlockAdd real,
    CutLength real,
    PartFunction nvarchar(50),
    FrameName nvarchar(50),
    FrameSetName nvarchar(50),
    StickID nvarchar(50),
    Barcode nvarchar(100)
)
GO

CREATE TABLE PullList (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    Name nvarchar(50),
    FINISH nvarchar(50),
    LENGTH real,
    QTY int,
    Rack nvarchar(50),
    BinNumber int,
    RackType nvarchar(10),
    SourceID int,
    OrderID int
)
GO

CREATE TABLE Stock (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    PARTNAME nvarchar(50),
    FINISH nvarchar(50),
    LENGTH real,
    QTY int,
    RACKNAME nvarchar(50),
    BINNO int
)
GO

CREATE TABLE Drops (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    PARTNAME nvarchar(50),
    FINISH nvarchar(50),
    LENGTH real,
    QTY int,
    RACKNAME nvarchar(50),
    RACKID int,
    BINNO int
)
GO

CREATE TABLE RackNames (
    RACKID int IDENTITY(1,1) PRIMARY KEY,
    RACKNAME nvarchar(50),
    RACKTYPE nvarchar(10),
    MINSIZE real,
    MAXSIZE real,
    NOBINS int,
    PARTSPERBIN int
)
GO

CREATE TABLE AcceptRackItems (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    RACKID int,
    ACCEPTCATEGORY nvarchar(10),
    ACCEPTITEM nvarchar(50)
)
GO

CREATE TABLE DrillLib (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    DrillName nvarchar(50),
    DrillLen real,
    DrillDia real,
    DrillFeed real,
    DrillRPM real,
    StepLength real,
    StepDia real,
    StepFeed real,
    StepRPM real,
    CSAngle real,
    CSOffset real,
    Image nvarchar(50),
    Collet nvarchar(25),
    OILPPM int
)
GO

CREATE TABLE ChuckLibrary2 (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    ChuckName nvarchar(25),
    ChuckType nvarchar(25),
    ColletSize nvarchar(25),
    Dimension1 real,
    Dimension2 real,
    Dimension3 real
)
GO

CREATE TABLE ScanList (
    PKey int IDENTITY(1,1) PRIMARY KEY,
    OrderID int,
    [Order] nvarchar(100)
)
GO
