Module modTPSGlobals
    Public bMultiThreading As Boolean = True
    Public bNoPusher As Boolean = True
    Public notcher_numerator As Integer '5/29/09 - adjust for fractional encoder ratio machines (like 700 and 1100)
    ''' <summary>
    ''' Both names are Single, because in VB the As at the end of a list applies to every name in
    ''' it. The same holds for the four oil intervals and the other comma lists below.
    ''' </summary>
    Public database_part_height, database_part_depth As Single 'Present REAL part dimensions
    Public NOTCHER As Boolean
    Public CutBack As Single
    Public FabOnly As Boolean
    Public Testing As Boolean 'THIS IS FOR CODABLE ITEMS
    Public aryRemarks() As String
    Public OptFailed As Boolean
    Public SystemHalt As Boolean
    Public FabCancel As Boolean
    Public Selected_Batch As String              'Selected batch#
    Public LastALOffset As Single = 0
    Public Saw_Hertz As Integer
    Public Saw_RPM As Integer
    Public bPulseOil As Boolean
    Public TopOilInterval, BottomOilInterval, FrontOilInterval, BackOilInterval As Single
    Public NEXT_MOVE_SLOW As Boolean
    Public TrimPosition As Single

    ''' <summary>
    ''' Fields declared with Dim inside a Structure are Public, so every field here can be read and
    ''' set from any code that holds a ChuckTool.
    ''' </summary>
    Public Structure ChuckTool
        Dim FabAxis As Short            'ORIENTATION OF THE CHUCKS 0=TOP 1=rear 2=RIGHT SIDE 3=LEFT SIDE  4=rear SAW 5=FRONT SAW'
        Dim ChuckName As String       'Name of the chuck
        Dim Dim1 As Single              'A DIM
        Dim Dim2 As Single              'B DIM
        Dim Dim3 As Single              'C DIM (IF SQUARE IS USED THEN THE SIDE USED WIDTH IS PUT IN THIS DIM)
        Dim ChuckType As String       'Shape of chuck (BOX OR CIRCLE OR SLOT)
        Dim ColletSize As String      'Uniqe collet type we will only clamp this piece of stock with this collet 
    End Structure
    ''' <summary>
    ''' VB array bounds give the highest index, not the count. chuck(4) holds five chucks, indices 0
    ''' to 4.
    ''' </summary>
    Public chuck(4) As ChuckTool

    ''' <summary>
    ''' Eight tool names, indices 0 to 7. DrillHoles and drill_home below hold four entries each,
    ''' indices 0 to 3.
    ''' </summary>
    Public DRILL_TOOLS(7) As String
    Public DrillHoles(3) As Single
    Public drill_home(3) As Single
    Public ToolIndex(30) As Single
    Public RELOAD(4) As Integer
    Public Drops As Boolean

    ''' <summary>
    ''' Twelve entries, indices 0 to 11, like MASTER_POSITION, Stock_Multiplier and Stop_Button
    ''' below.
    ''' </summary>
    Public EngineProcess(11) As Short
    Public PartCutLength(11) As Single
    ''' <summary>
    ''' Each of these four arrays holds 1501 entries, indices 0 to 1500. They share that bound, so
    ''' any index valid in one is valid in all four.
    ''' </summary>
    Public RUN_NAME(1500) As String
    Public Run_Finish(1500) As String
    Public Run_Qty(1500) As Integer
    Public Batch(1500) As String
    Public MASTER_POSITION(11) As Single
    Public Output_Array(32) As Boolean
    Public Input_Array(32) As Boolean
    Public OutputBack(32) As Boolean
    Public Stock_Multiplier(11) As Short
    Public LoadList() As String
    Public Stop_Button(11) As Boolean
    ''' <summary>
    ''' Indices into Stop_Button. The transport stop is slot 0, the master stop the machine code checks.
    ''' </summary>
    Public Enum StringNotch As Integer
        ST_TRANSPORT = 0
    End Enum
    Public Decimal_flag As Short
    Public bTestRun As Boolean = False
    Public iTestRunQty As Integer = 1

    ''' <summary>
    ''' Created stopped; Elapsed stays zero until Start is called.
    ''' </summary>
    Public swQuality As Stopwatch = New Stopwatch

    ''' <summary>
    ''' 31 entries each, indices 0 to 30. An index past 30 throws IndexOutOfRangeException.
    ''' </summary>
    Public Vel(30) As Single
    Public accel(30) As Single
    Public Home_Velocity(30) As Single
    Public Home_Strength(30) As Single
    Public Move_Strength(30) As Single
    Public MinDim(30) As Single
    Public MaxDim(30) As Single
    ''' <summary>
    ''' Five entries, indices 0 to 4, the same bound as IPlane and RELOAD.
    ''' </summary>
    Public StrokeSpeed(4) As Single
    Public crash_zone(30) As Single
    Public YOffset(30) As Single
    Public YasCalibration(30) As Integer
    Public Offset(11) As Single
    Public Tol(30) As Single

    Public StrokeLen As Single
    Public IPlane(4) As Single               'INTERPOLATE PLANES FOR 2 AND 3 AXIS INTERPOLATION'USED TO DETERMINE IF WE NEED THIS TYPE OF MOVE
    Public TopStartPosition As Single
    Public BottomStartPosition As Single
    Public FrontStartPosition As Single

    Public ClockwiseTop As Boolean = False
    Public ClockwiseFront As Boolean = False
    Public ClockwiseBottom As Boolean = False
    Public ClockwiseBack As Boolean = False

    ''' <summary>
    ''' Created with New, so the list is empty rather than Nothing before any fab is added, and
    ''' Contains or Add can be called at once.
    ''' </summary>
    Public FabsToSkip As New List(Of Integer)

    Public UMID As String

    Public Structure StoPointRecord
        Dim DrvID As Integer
        Dim Dual As Short         ' Number of boards in this computer
        Dim Software_level As Short    'Version of the Software
        Dim Demo As Short
        Dim Max_Axis As Short
        Dim Pusher As Short
        Dim Fabricate As Short
        Dim Automatic As Short
        Dim PPak As Short
        Dim MoxaIO As Short
        Dim Machine_Type As Short       'Rhino Only machine 0=Table 1=Integrated
        Dim MyKey As Integer
        Dim Decimal_flag As Integer
        Dim Program_Ver As Single
        Dim Offset_Correction As Short
        Dim Mfg_Number As Short
    End Structure

    Public MDR(11) As Boolean
    Public PusherArmHt As Single = 2.75
    Public Saw_to_EyeOUT As Single = 9
    Public bBackcut As Boolean = True

    'INPUT OUTPUT NAME ARRAYS
    Public INPUT_NAME(32) As String                      'Assign a unique name to each input/output
    Public INPUT_DIR(32) As Short                      '0=+,1=-

    ''' <summary>
    ''' 33 entries, indices 0 to 32, matching Output_Array and OutputBack.
    ''' </summary>
    Public OUTPUT_NAME(32) As String                      'Assign a unique name to each input/output
    Public OUTPUT_DIR(32) As Short                      '0=+,1=-

    'AXIS STRUCTURE
    Public AXIS_NAME(50) As String                      'Assign a unique name to each Axis
    Public AXIS_DIR(50) As Short                      '0=+,1=-

    ''' <summary>
    ''' Twelve entries each, indices 0 to 11, the same bound as Stock_Weight and SP_Label below, so
    ''' one stock index fits all five arrays.
    ''' </summary>
    Public Part_Name(11) As String
    Public Stock_Size(11) As Single
    Public Quantity(11) As Integer

    Public SkipTopFab1 As Boolean
    Public SkipBottomFab1 As Boolean
    Public SkipFrontFab1 As Boolean
    Public SkipTopTap1 As Boolean
    Public SkipBottomTap1 As Boolean
    Public SkipFrontTap1 As Boolean
    Public SkipBackTap1 As Boolean
    Public SkipBackFab1 As Boolean

    Public SkipTopFab2 As Boolean
    Public SkipBottomFab2 As Boolean
    Public SkipFrontFab2 As Boolean
    Public SkipTopTap2 As Boolean
    Public SkipBottomTap2 As Boolean
    Public SkipFrontTap2 As Boolean
    Public SkipBackTap2 As Boolean
    Public SkipBackFab2 As Boolean

    Public bEstimateMsgShown As Boolean = False
    Public SkipHomeToggles As Boolean = True
    Public OutfeedTableLength As Single

    ''' <summary>
    ''' Every member has an explicit number, so an Integer stored or compared against RV keeps
    ''' naming the same machine when members are added or reordered. A new member needs a number not
    ''' yet taken; the highest so far is 114.
    ''' </summary>
    Public Enum RV As Integer
        v145 = 0
        v545 = 1
        v845 = 2
        v600_1 = 3
        v600_2 = 4
        v600_3 = 5
        v900_2_5 = 6
        v900_2 = 7
        v900_3 = 8
        v950 = 9
        v1100 = 10
        v1150 = 11
        v1400 = 12
        vRhinoStop_1 = 13
        vRhinoPusher_1 = 14
        vRhinoStop_2 = 15
        vRhinoPusher_2 = 16
        v100 = 17
        v1350 = 18
        v100_Sigma5 = 19 'S 5
        vNotcher = 20
        vNotcher_Sigma5 = 21
        ' From 22 on, numbered models follow their model number (a variant after its base model),
        ' then the unnumbered families, the named builds, and the dated builds in date order.
        ' Every model from v1800 on is homed directly at start-up (MyApplication).
        v12 = 22
        v14EUR = 23
        v16 = 24
        v19 = 25
        v84ET = 26
        v84v3 = 27
        v102 = 28
        v125 = 29
        v130 = 30
        v131 = 31
        v135 = 32
        v140 = 33
        v145OA = 34
        v156 = 35
        v215 = 36
        v245 = 37
        v255 = 38
        v290 = 39
        v300 = 40
        v325 = 41
        v350 = 42
        v445 = 43
        v460 = 44
        v468 = 45
        v473 = 46
        v505 = 47
        v600 = 48
        v600V1 = 49
        v600V2 = 50
        v900 = 51
        v900_4 = 52
        v900_5 = 53
        v1000 = 54
        v1000_CSB = 55
        v1000_OBO = 56
        v1000_PSS = 57
        v1000_STD = 58
        v1000_XL = 59
        v1000_XP = 60
        v1050_Sigma5 = 61
        v1135 = 62
        v1135_1350 = 63
        v1150_Sigma5 = 64
        v1200 = 65
        v1300 = 66
        v1350_Sigma5 = 67
        v1500 = 68
        v1600 = 69
        v1600_slx = 70
        v1800 = 71
        v2000 = 72
        v2400 = 73
        v2400_slx = 74
        v2600_slx = 75
        v3000 = 76
        v3001 = 77
        v3600 = 78
        v3600_WIN7 = 79
        v3600_slx = 80
        v3600XP = 81
        v3600XP_WIN7 = 82
        v6000 = 83
        v8000 = 84
        vNotcher_NG = 85
        vRhino1200 = 86
        DORNER = 87
        DTCNC_FC = 88
        DTCNC_FC4 = 89
        DTCNC_FC4H = 90
        Quaneren = 91
        zenritro1400 = 92
        zenritro1500 = 93
        Rhino_600_07_17 = 94
        Rhino_900_06_18 = 95
        Rhino_600_09_18 = 96
        Rhino_100_10_18 = 97
        Rhino_145_10_18 = 98
        Rhino_545_10_18 = 99
        Rhino_600_10_18 = 100
        Rhino_900_10_18 = 101
        Rhino_950_10_18 = 102
        Rhino_950_10_18Rev2 = 103
        Rhino_1100_10_18 = 104
        Rhino_1150_10_18 = 105
        Rhino_1350_10_18 = 106
        Rhino_1400_10_18 = 107
        Rhino_Stop_03_19 = 108
        Rhino_100_04_19 = 109
        Rhino_Stop_04_19 = 110
        EvviVik_07_19 = 111
        EvviVik_Auto_11_19 = 112
        EvviVik_Auto_01_2020 = 113
        EvviVik_Auto_03_2020 = 114
    End Enum

    ''' <summary>
    ''' Frame families whose clamp offsets ClampPositions sets when RhinoVersion holds one of them.
    ''' The numbers start at 1000, clear of every RV member, so no RV model takes a family's offsets.
    ''' </summary>
    Public Enum eRhinoMachineVersion As Integer
        Pegasus = 1000
        Metaler = 1001
        Legacy = 1002
        Capricorn = 1003
        TaurusForward = 1004
        Taurus = 1005
        Virgo = 1006
        GeminiScorpio = 1007
        Libra = 1008
        Unknown = 1009
        TaurusII = 1010
        Sol = 1011
    End Enum

    ''' <summary>
    ''' Holds vNotcher, value 20, until something assigns another machine type.
    ''' </summary>
    Public RhinoVersion As RV = RV.vNotcher
    Public EncoderNumerator As Integer = 1
    Public sPrideLixServer As String
    ''' <summary>The PrideLix server's login, from MachineSettings.ini (PrideLixUser, PrideLixPassword).</summary>
    Public sPrideLixUser As String
    Public sPrideLixPassword As String
    Public bRSNetwork As Boolean
    Public bRSAttemptConnect As Boolean = True

    Public bIs1400 As Boolean = False
    Public bIsSigma7 As Boolean = False
    Public Is600 As Boolean = False
    Public bHasMiter As Boolean = True

    ''' <summary>
    ''' In TrickOptimizer every field starts as False or 0 until the optimizer sets it.
    ''' </summary>
    Public Structure TrickOpt
        Dim RetryOptimization As Boolean
        Dim HasNegativeDrop As Boolean
        Dim TrickFactor As Single
        Dim DropWillBindOnMiterSaws As Boolean
        Dim UseOriginalOptimization As Boolean
    End Structure

    Public TrickOptimizer As TrickOpt

    Public Structure EStopRecovery
        Dim dvPatterns As DataView
        Dim dvFabList As DataView
        Dim dvPatternDetails As DataView
        Dim iPatternNumber As Integer
        Dim iPatternRow As Integer
        Dim iPatternDetailsID As Integer
        Dim PartName As String
        Dim Finish As String
        Dim OrderID As Integer
        Dim CurrentPartLength As Single
    End Structure

    ''' <summary>
    ''' EStopRecovery is a value type. A copy gets its own pattern numbers, name and length, but it
    ''' shares the same DataView objects with EStopResume.
    ''' </summary>
    Public EStopResume As EStopRecovery

    Public bForceLogin As Boolean = False
    Public bJustBackedUp As Boolean = False
    Public bCheckForUpdate, bSendData, bAskedEULA As Boolean
    Public VersionAvailable, UpdateUrgency As String
    Public PursuitAccountNumber As Integer
    Public bOptimize As Boolean
    Public dBevelZOffset As Double
    Public bHasDrills As Boolean

    Public Structure FabParams
        Dim PartName As String
        Dim Quantity As Double
        Dim Finish As String
        Dim OrderName As String
        Dim OrderID As Integer
        Dim Batch As String
        Dim LeadTrim As Single
        Dim TrailTrim As Single
        Dim UseDrops As Boolean
        Dim IsCustom As Boolean
        Dim DepleteDrops As Boolean
        Dim CurrentPartLength As Single
        Dim Orientation As String
        Dim Oil As Boolean
        Dim PartDepth As Single
        Dim PartHeight As Single
        Dim MatchPart As String
        Dim MatchFinish As String
        Dim MatchMultiplier As String
        Dim Multiplier As Integer
        Dim Multiples As Integer
        Dim LabelQuantity As Double
        Dim Offset As Double
        Dim LabelOffset As Double
        Dim IsRecut As Boolean
        Dim Color As String
        Dim SkippedBatches As ArrayList
        Dim PartDescription As String
        Dim EstopResume As Boolean
    End Structure

    ''' <summary>
    ''' FabParams is a Structure, so assigning FabRun to a local variable copies its fields, and
    ''' changes to that copy do not reach FabRun. SkippedBatches is an ArrayList, so the copy and
    ''' FabRun still share that one list.
    ''' </summary>
    Public FabRun As FabParams

    Public Structure FabTool
        Dim FabAxis As Short            'ORIENTATION OF THE FABRICATION ON THE PART
        Dim DrillName As String       'Name of the fabrication
        Dim DrillLen As Single          'A DIM
        Dim DrillDia As Single          'B DIM
        Dim DrillFeed As Single         'C DIM
        Dim DrillRPM As Single          'D DIM (RPM)

        Dim StepLen As Single
        Dim StepDia As Single
        Dim StepFeed As Single
        Dim StepRPM As Single

        Dim CSAngle As Single           'ANGLE OF COUNTERSINK (IF NEEDED)
        Dim ImageName As String       'Name of the file we would like to display during labeling

        Dim CSOffset As Single            'COUNTERSINK OFFSET BACK TO KEEP CS/FLIPPER APART
        Dim OilPPM As Integer
        Dim BoxPath As String
        Dim CirclePath As Single
        Dim RoutStepSize As Single
        Dim NewDrillDepth As Single
        Dim ColletType As String
    End Structure
    ''' <summary>
    ''' Twelve entries, indices 0 to 11. With the last six used as the temporary library, that is
    ''' indices 6 to 11, which leaves 0 to 5 for the rest.
    ''' </summary>
    Public tool(11) As FabTool        '4 set to 11 WE NOW USE THE LAST 6 AS A TEMP TOOL LIBRARY FOR USER TO SELECT AND MOVE EM OVER(SWAP)

    Public SelectPartBool As Boolean
    Public SelectedPart As String
    Public SelectToolBool As Boolean
    Public SelectedTool As String

    'FABRICATION DISTANCES
    Public PreDrillOffset As Single
    Public SAW_TO_DRILL_OFFSET As Single
    Public SawDia As Single
    Public SawRPM As Single
    Public BevelRPM As Single
    Public PreSawOffset As Single
    Public SawExtend As Single
    Public MinAutoloadLength As Single              'STOPS THE AUTOLOADER FROM LOADING SHORT PIECES
    Public bMachine_Homed As Boolean                 'TELL MY MACHINE IT HAS BEEN HOMED AND IS SAFE TO ROUTINE

    Public PlungerOffset As Single                        'We home on a negative offest and this is the backup of allignment
    Public PlungerAdjustment As Single                    'This is manual key adjusted to help with optimization

    Public Inventory_Control As Boolean          'CONTROL THE PARTS AND LENGTHS BEING CUT DOWN TO THROW INTO RACKS
    Public FirstPassDeduction As Single
    Public DoubleLabels As Boolean                'ASKS USER IF THEY WANT TO PRINT A SECOND LABEL 
    Public BevelDia As Double
    Public Offset_Correction As Single          'This can range from 0-.5 to allow machines to reach the zero

    Public Fabricate As Boolean                  'SHALL WE FABRICATE OR NOT
    Public NetworkComputerName As String          'Used to store the networks computer name
    Public NetAddress As String

    Public FabLogLocation As String
    Public MachineIdentifier As String

    Public current_position As Single
    ''' <summary>
    ''' These start as empty strings rather than Nothing, so Length and other String members work
    ''' before the first assignment.
    ''' </summary>
    Public sCurrentOrder As String = ""
    Public sCurrentPart As String = ""
    Public sCurrentScreen As String = ""
    Public bUseColorMenu As Boolean = False

    'VARIABLES NEEDED FOR FAB AND OPTIMIZE ONLY
    Public Stock_LIST As String
    Public Tolerance As Single
    Public SmartFabFlag As Boolean        'SMART FABRICATION KEEP ON GOING GOBBLY GOOK ONFAB LIST
    Public BackUpMove As Single
    Public MoxaIO As Boolean          'MOXA BOARDS FOUND ON MACHINE
    Public Barcode As String

    Public bMeasureStock As Boolean
    Public bTrimFlag As Boolean
    Public Trim_Flag As Boolean
    Public bTimeLog As Boolean
    Public bMotionLog As Boolean
    Public MeasureVelocity As Single
    Public SlowMoveVelocity As Single
    Public Sawfeed As Single
    Public BevelFeed As Single
    ''' <summary>
    ''' These builders are shared by all code in the program. StringBuilder is not safe for
    ''' concurrent appends, so when bMultiThreading is on, writers on different threads must not
    ''' append at the same time.
    ''' </summary>
    Public sbPathQueueLog As New System.Text.StringBuilder
    Public sbDiagnosticLog As New System.Text.StringBuilder
    Public sbRPMLog As New System.Text.StringBuilder
    Public sbPauseLog As New System.Text.StringBuilder
    ''' <summary>
    ''' Created stopped like swQuality, so a dust time read before Start is zero.
    ''' </summary>
    Public swDustSaw As New Stopwatch
    Public swDustFab As New Stopwatch
    Public dDustSawTime As Double
    Public dDustFabTime As Double
    Public dBackupVelocity As Double
    Public dDefaultStockLength As Double

    ''' <summary>
    ''' Every field defaults to False, so each motor counts as not homed until its flag is set.
    ''' Assigning a new HomedMotor value to HomedMotors sets every flag back to False at once.
    ''' </summary>
    Public Structure HomedMotor
        Dim bHomedTopX As Boolean
        Dim bHomedTopY As Boolean
        Dim bHomedTopZ As Boolean

        Dim bHomedBottomX As Boolean
        Dim bHomedBottomY As Boolean
        Dim bHomedBottomZ As Boolean

        Dim bHomedFrontX As Boolean
        Dim bHomedFrontY As Boolean
        Dim bHomedFrontZ As Boolean

        Dim bHomedBackX As Boolean
        Dim bHomedBackY As Boolean
        Dim bHomedBackZ As Boolean

        Dim bHomedPusher As Boolean

        Dim bHomedMiterAngle As Boolean
        Dim bHomedMiterStroke As Boolean

        Dim bHomedBevel As Boolean
    End Structure

    Public HomedMotors As HomedMotor
    Public UoMformat As String
    Public UoMlabel As String
    Public bFishMouth As Boolean
    Public Keyid As Integer                      'Key id that will be used.

    Public Demo As Boolean
    Public UNITS As Single
    Public Metric As Boolean
    Public AXIS As Integer                      'Holds the axis number that we are using for the "KEY" currently

    Public Main_Passkey As Short
    Public FrontYOffset As Short
    Public MyKey As Short
    Public Mfg_Number As Short
    Public Pusher As Short

    Public ListCompleted As Boolean

    Public PhotoEYE_to_SAW As Single

    Public SAFE_ZONE As Single
    Public Delete_Old_Files As Short
    Public SkipLine As Short
    Public Machine_Number As Short

    Public Jigtool As Single
    Public Machine_Type As Short

    '--Program Version
    Public Controller_Type As Short
    Public Print_Tags As Boolean

    Public Program_Version As Single
    Public Drop_Tracking As Boolean

    Public DRILL_SAFE_ZONE1 As Single
    Public DRILL_SAFE_ZONE2 As Single
    Public FRONT_DIE_LOCATION As Single
    Public CSOffset As Single

    Public Automatic As Short
    Public AutomaticSave As Short
    ''' <summary>
    ''' Values of Automatic. ManualCut marks the manual cutting screen.
    ''' </summary>
    Public Enum AM As Short
        ManualCut = 1
    End Enum
    Public New_Stock As Boolean
    Public JOB_NAME As String
    Public PrevJobName As String
    Public CUTLIST_NAME As String
    Public Selected_Finish As String
    Public bolEnable_Reporting As Boolean

    Public Hidden_Menu As Boolean
    Public Drops_First As Boolean
    Public bDepleteDrops_Cannibalize As Boolean
    Public Cannibal_Max_Len As Single                'MAXIMUM CANNIBALIZED LENGTH
    Public Cannibal_Min_Yield As Single             'MAXIMUM CUT TO LOSS

    Public LOADER_TURNED_ON As Boolean

    Public RETRY_AUTOLOADER_SECTION As Boolean

    Public AxesToTrigger As String

    '-- FEED FROM LEFT TO RIGHT OR OTHER OPTIONS
    Public FEED_LEFT_TO_RIGHT As Boolean
    Public CONVEYOR_ENABLED As Boolean

    Public Auto_Bin As Integer
    Public Auto_Row As Integer

    Public Max_Inputs As Short
    Public Max_Outputs As Short
    Public Backup As Single
    Public bWriteParameters As Boolean

    Public bPrintMiterLabel As Boolean             'Should we print a label as a miter has happened
    Public bPrintInformationLabels As Boolean
    Public bPrintFabOnlyLabels As Boolean
    Public bPrintBarcode As Boolean
    Public bUseCustomMerge As Boolean
    Public bShowCompletedOrders As Boolean

    Public CurQCAmount As Integer     'Quality check label ,,,(1 beinge first piece each batch 2 being every tenth piece.)

    Public FileType As Short                '0=Commaa 1=TAB, 2=SPACE 
    Public FileExt As String             'What is the extension of the file
    Public F_Delimiter As String            'CHAR = COMMA, TAB OR SPACE
    ''' <summary>
    ''' Positions are zero-based. With F_Name = 0, F_Finish = 1 and F_Length = 2, the line
    ''' "A12,WHITE,144" gives length 144 from its third field.
    ''' </summary>
    Public F_Name As Short                      'Location of fields in file first field = 0
    Public F_Finish As Short                'Location of fields in file first field = 0
    Public F_Length As Short                'Location of fields in file first field = 0
    Public F_Quantity As Short              'Location of fields in file first field = 0
    Public F_Order As Short                 'Location of fields in file first field = 0
    Public F_Machine As Short               'Location of fields in file first field = 0
    Public F_Bin As Short                   'Location of fields in file first field = 0
    Public F_Remarks As Short               'Location of fields in file first field = 0
    Public F_Batch As Short               'Location of fields in file first field = 0

    'DB FIELD CONFIG
    Public S_Name As Short               'Location of fields in file first field = 0
    Public S_Finish As Short               'Location of fields in file first field = 0
    Public S_Length As Short               'Location of fields in file first field = 0
    Public S_Quantity As Short               'Location of fields in file first field = 0
    Public S_Order As Short               'Location of fields in file first field = 0
    Public S_Machine As Short               'Location of fields in file first field = 0
    Public S_Bin As Short               'Location of fields in file first field = 0
    Public S_Remarks As Short               'Location of fields in file first field = 0
    Public S_Batch As Short               'Location of fields in file first field = 0

    Public GlobalFabDataType As String

    Public Mfg As String
    Public Saw_Kerf As Single           'Added to allow for proper gap on saw cuts
    Public STrim As Single
    Public LeadTrim As Single           'This is now represented Per Part, but kept as a Global Variable for Common MiterSaw Code between Rhino and FabAid
    Public TrailTrim As Single
    Public SawHeight As Integer
    Public BevelKerf As Double 'This is the kerf of the bevel wheel. Drawing 3190C83002 (Rev A).pdf

    Public PartHeight As Single               'DATABASE DEFINED PART HEIGHT
    Public PartDepth As Single             '%''''''''''''DATABASE DEFINED PART Depth
    Public FenceOffset As Single
    Public SideOffset As Single
    Public PreMiterPosition As Single
    Public PreBevelPosition As Single
    Public SawIndex As Single
    Public AUTO_LOADER_LOADED As Boolean
    Public LoadingPart As Boolean

    Public SawToTensionRollerIn As Single
    Public SawToTensionRollerOut As Single

    'STPOINT POSITIONS
    Public SawToHFabIn As Single
    Public SawToVFabIn As Single

    Public SawToHFabOut As Single
    Public SawToVFabOut As Single

    Public SawToHSawIn As Single
    Public SawToVSawIn As Single
    Public SawToHSawOut As Single
    Public SawToVSawOut As Single
    Public SawHClampAngle As Single

    Public SawToBlackSawIn As Single
    Public SawToBlackSawOut As Single

    'QUALITY CONTROL STUFFS
    Public bQCEnabled As Boolean
    Public QCType As String
    Public QCAmount As Single

    Public AutoExport As String
    Public AutoExportTime As String
    Public bRawDataOnly As Boolean
    Public LastAutoExport As String

    Public bRemoveEachPart As Boolean      'Remove separate parts with spaces between
    Public bTurnOffDrillsWhenCutting As Boolean    'When cutting on a Bosh, turning off the drills should be considered  
    Public bUnlimitedStock As Boolean            'should we use limited stock or unlimited 

    Public CurrentUserID As String
    Public CurrentClearanceLevel As String

    Public RSMultiDBLocation As String
    Public dCheckPusherTimeOut As Double
    ''' <summary>
    ''' Created stopped; a timeout check against dCheckPusherTimeOut sees zero elapsed until Start
    ''' is called.
    ''' </summary>
    Public swCheckPusherTimeOut As New Stopwatch

    Public dvManualPattern, dvGlobalDrillLib As DataView
    Public dvGlobalChuckLib As DataView
    Public ServerName As String

    Public dvBevelStroke As DataView 'from BevelInLength.MDB

    'PATH QUEUE INFO
    Public LastXZPathQueue, LastYPathQueue As Single
    Public LastXZPathQueueTop, LastYPathQueueTop As Single
    Public LastXZPathQueueFront, LastYPathQueueFront As Single
    Public LastXZPathQueueBottom, LastYPathQueueBottom As Single
    Public LastXZPathQueueBack, LastYPathQueueBack As Single
    Public dvPathQueueBottom, dvPathQueueTop, dvPathQueueFront, dvPathQueueBack As DataView

    Public Oiler As Boolean
    Public AutoLoad As Boolean
    Public Yshift As Single

    Public TOP_FAB_LIST As String
    Public FRONT_FAB_LIST As String
    Public BOTTOM_FAB_LIST As String

    Public SecondPassRoutTOP1 As Boolean
    Public SecondPassRoutFRONT1 As Boolean
    Public SecondPassRoutBOTTOM1 As Boolean
    Public SecondPassRoutBACK1 As Boolean

    Public SecondPassRoutTOP2 As Boolean
    Public SecondPassRoutFRONT2 As Boolean
    Public SecondPassRoutBOTTOM2 As Boolean
    Public SecondPassRoutBACK2 As Boolean
    Public dcTotals As DataCls

    Public DepthTopCheckbox As Integer
    Public DepthFrontCheckbox As Integer
    Public DepthBottomCheckbox As Integer
    Public bStartAtCenterY As Boolean
    Public dvGlobalMotorSettings As DataView

#Region "HardwareConfigGlobals"

    Public FabWindowWidth As Single
    Public TestTopAxis, TestBottomAxis, TestFrontAxis As Boolean

#End Region

    Public Stock_Weight(11) As Integer         'Weight of the stock about to be cut
    Public SP_Label(11) As Boolean             'Special label acknowgement for stock requiring more than one label

End Module
