Imports System.IO.Ports

''' <summary>
''' Holds only shared state. The private constructor stops any instance from being created.
''' </summary>
Public Class Model
    'The data for either the S100 or the S200
    'Access in other places for display and to change. Also to save it.

    'Must init with constant data only; collected data is only from the device
    Public Structure Advanced
        Dim EnableFiltering As String                       '1bit for averaging or filtering
        Dim CriterionFormat As String                       'Criterion Format Byte
        Dim LockStatus As String
        Dim SoftLockStatus As String
        Dim ShowInfo As String
        Dim ChecksumInfo As String
        Dim MeterInfo As String
        Dim Mode1_EnableEngData As String                   'Dev FW newer than 3.6
        Dim Mode200HzItems As Mode200Hz
    End Structure
    Public Enum CoreTypes
        MODEL_S200 = 200
        MODEL_S210 = 210
        MODEL_S230 = 230
        MODEL_S310 = 310
        MODEL_S330 = 330
    End Enum
    Public Structure AuxBoard
        Dim AuxConfig As Integer
        Dim WorkingConfig As Integer
        Dim FactorySetting As Integer
    End Structure
    ''' <summary>
    ''' The upload joins these fields in declaration order. Reordering them here does not change the
    ''' order on the wire; that order is set where the string is built.
    ''' </summary>
    Public Structure CurrentLoop
        Dim Range_4mA As String                              'Actual range in mm*100
        Dim Range_20mA As String
        Dim UpdatePeriod As String                          'Sample Interval
        Dim ErrorHandling As String                         'Fill in type of error handling
        Dim NumMeasurements As String
        Dim HART_Setting As HART
    End Structure
    Public Structure DeviceLabels                           'Fill in the labels for the current unit/instrument we are working with
        Dim Model As String                             'To put in the title for details
        Dim PC_ComPort As String                        'Unit Com Port
        Dim PC_BaudRate As String                       'Baud Rate
    End Structure
    Public Structure DeviceStatusS200                       'CmdDeviceStatus 0x8C
        Dim [Laser] As String                               'Laser on or off
        Dim SysError As String                              'System Error Flags (hex string)
        Dim Password As String
    End Structure
    Public Structure GoParams                               'Not sure I want to use this
        Dim Mode As String
        Dim Iterations As String
        Dim UpdatePeriod As String
    End Structure
    ''' <summary>
    ''' These four are appended after the five current loop fields, in PV, SV, TV, QV order.
    ''' </summary>
    Public Structure HART
        Dim PV As String                                    'Primary Variable
        Dim SV As String                                    'Secondary Variable
        Dim TV As String                                    'Temperature
        Dim QV As String                                    'Signal Quality
    End Structure
    Public Structure HVS                                    'High Voltage Supplies
        Dim TxErr As String                                 'Transmit Error
        Dim TxMaxErr As String
        Dim RxErr As String
        Dim RxMaxErr As String
        Dim PWM_Frequency As String
        Dim PWM_Duty As String
    End Structure
    ''' <summary>
    ''' The first four fields are sent as one comma-separated parameter. ErrorReporting and
    ''' ConsecutiveErrors each go out in their own command.
    ''' </summary>
    Public Structure LiquidMeasurements
        Dim FilterMode As String
        Dim OutMeasurementRate As String
        Dim NoiseVal As String
        Dim RunningAverage As String
        Dim ErrorReporting As String
        Dim ConsecutiveErrors As String
    End Structure
    ''' <summary>
    ''' When the 200 Hz gate command is built, TripDistanceMax is placed before TripDistanceMin.
    ''' </summary>
    Public Structure Mode200Hz                              'These will need to be adjusted to millimeters after retrieved from instrument.
        Dim TripDistanceMin As String                       'Range minimum, resolution 0.01 meters or 1mm (units  cm unless changed)
        Dim TripDistanceMax As String
        Dim MinGate As String
        Dim LP_Filter As String
        Dim MediumFilter As String
        Dim SkipOutput As String
        Dim DisplayIntensity As String
    End Structure
    Public Structure S200_DeviceSettings                    'All the Settings for the Model S200 Liquid Level Measurement Device
        ''' <summary>
        ''' Most values are kept as strings and passed unchanged as command parameters.
        ''' MeasureUnitsDecimals is an Integer and is turned into text with ToString when it is
        ''' sent.
        ''' </summary>
        Dim AutoStartLaserUpdatePeriod As String,
                    AuxBoardStatus As AuxBoard,
                    BannerEnable As String,
                    BaudRate As String,
                    CurrentLoopSetting As CurrentLoop,
                    SDI12_HART_Setting As SDI12_HART,
                    AdvancedSetting As Advanced,
                    ErrorFormat As String,
                    GoParameters As GoParams,
                    HighVoltageStatus As HVS,
                    InstrumentStatus As DeviceStatusS200,
                    LogicalJumper As String,               'New, should be either A or B! Prob an ootput based on the mode!
                    LongRangeMode As String,
                    ManualStart As String,
                    MeasureMode As String,
                    MeasureUnits As String,
                    MeasureUnitsDecimals As Integer,
                    PowerOnTime As String,
                    PPM As String,                              'once again, updated
                    PPM_ILR As String,                 'To differentiate PPM from PPM_ILR, at least on therein
                    LiquidMeasurementsSetting As LiquidMeasurements,
                    RemoteTrigger As String,
                    TargetMode As String,
                    Temperature As String,                       'Not sure I need this
                    TemperatureComp As String,
                    TripDistanceMinMax As TripDistance,
                    UserOffset As String,
                    UserOffsetExtended As String,
                    UserOffsetIntelligent As String,
                    UserOffsetStandard As String,              'Normal
                    WarmUpEnable As String,
                    WindowMinimumGate As String,
                    WindowTimeout As String,
                    WindowRange As String            'These three are new, do we need?
    End Structure
    ''' <summary>
    ''' LogControl is sent separately from the other five fields.
    ''' </summary>
    Public Structure SDI12_HART
        Dim Address As String                               'Needed for both as might get confused.
        Dim LoopMode As String
        Dim BurstDisable As String
        Dim NoticeTempUnit As String
        Dim HART_WriteProtect As String
        Dim LogControl As String
    End Structure
    ''' <summary>
    ''' Minimum and Maximum are always sent together as "Minimum,Maximum".
    ''' </summary>
    Public Structure TripDistance                           'Applies to Normal and 200Hz; will have to be revised for Liquid Sense mode
        Dim Minimum As String
        Dim Maximum As String
    End Structure
    Public Structure UnitID
        Dim Product As String                               'Product name
        Dim Model As String
        Dim FWversion As String
        Dim VersionNum As Single
        ''' <summary>
        ''' The upload compares this against 37 to choose between the two PPM commands in
        ''' intelligent mode.
        ''' </summary>
        Dim BuildNum As Integer
        Dim FWdate As String
        Dim SerialNum As String
        Dim ID_String As String
        Dim IM_String As String
        Dim SN_String As String
        Dim ModelNumber As String
    End Structure

    '............................................................
    'vvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvvv

    Public Const MAX_BAUD As Integer = 115200                                                'Model S100
    Public Const MIN_BAUD As Integer = 4800
    Public Shared BaudRates() As Integer = {4800, 9600, 19200, 38400, 57600, 115200} 'DEFINE THE OPTIONS
    ''' <summary>
    ''' A Dictionary with the default comparer matches keys case-sensitively, and adding a key that
    ''' is already present throws an exception.
    ''' </summary>
    Public Shared ComPortItems As Dictionary(Of String, Integer)                    'Hash Table for fast matching name to value
    Public Shared CurrentUnit As UnitID
    Public Shared VersionString As String
    Public Shared AppPath As String
    Public Shared TheLogFile As String
    Public Shared RecentConfigFilename As String                 'Filename for the recently used configuration.
    Public Shared LoadingComPorts As Boolean
    ''' <summary>
    ''' This is a structure, so copying it into a local variable makes a separate copy. Edits to
    ''' that copy do not reach this shared field. Assign through Model.S200_CurrentSettings directly
    ''' to change the stored settings.
    ''' </summary>
    Public Shared S200_CurrentSettings As S200_DeviceSettings                'This has to be structure to select while file is read and fed
    Public Shared DevicePicture As DeviceLabels

    Public Shared StartupPosition As Point                      'To replace the NewLeft() and etc
    Public Shared ComPort As String
    Public Shared BaudRate As Integer = MAX_BAUD
    Public Shared LogFilePath As String = "."
    Public Shared S200_Password As String
    Public Shared EnableErrorBeepsFlag As Boolean
    Public Shared CheckResponseCRCFlag As Boolean
    Public Shared UseBluetoothComPorts As Boolean
    Public Shared CmdDelay As Integer

    Public Shared Sub Init(ByVal inifile As String)
        Get_INI_Data(inifile)
    End Sub
    Public Shared Sub SaveTheData()
        Save_INI_Data()
    End Sub
    ''' <summary>
    ''' Private so that no instance of Model can be created.
    ''' </summary>
    Private Sub New() 'No instantiation.
    End Sub

End Class
