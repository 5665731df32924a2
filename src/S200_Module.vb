''' <summary>
''' The sensor's command codes, the command tables and the changed-settings flags. Each code sits at
''' the index its reply handler reports as ResponseID.
''' </summary>
Public Module S200_Module

    ''' <summary>
    ''' The value 8 equals ENTER_PASSWORD_NO_ECHO_CMD, so it points at "PW" in S200_CmdMappings; if
    ''' either number changes, the other must change with it.
    ''' </summary>
    Public Const gpos_FAC_PW As Integer = 8

    ''' <summary>
    ''' Each value is an index into S200_CmdMappings, so the code sent for a command is the string
    ''' at that position. For example, MEASUREMENT_MODE_CMD = 10 picks "MM" and SAVE_USER_SETTINGS =
    ''' 46 picks "SU". The numbers are not continuous: 9, 25 and 32 have no name here. Renumbering
    ''' an entry or reordering the table sends a different code.
    ''' </summary>
    Public Enum Commands
        ENTER_PASSWORD_NO_ECHO_CMD = 8
        MEASUREMENT_MODE_CMD = 10
        TARGET_MODE_CMD = 11
        LONG_RANGE_SCAN_MODE_CMD = 12
        ''' <summary>
        ''' PPM_CMD (13, "OP") and PPM_ILR_CMD (14, "OL") are separate codes. In measure mode 2, the
        ''' upload picks between them by the unit's build number.
        ''' </summary>
        PPM_CMD = 13
        PPM_ILR_CMD = 14
        MANUAL_START_CMD = 15
        REMOTE_TRIGGER_CMD = 16
        MEASUREMENT_DISPLAY_UNITS_DEC_CMD = 17
        STANDARD_MODE_OFFSET_INPUT__CMD = 18
        EXTENDED_MODE_OFFSET_INPUT__CMD = 19
        INTELLIGENT_MODE_OFFSET_INPUT__CMD = 20
        ENABLE_BANNER_CMD = 21
        WARM_UP_ENABLE_DISABLE_CMD = 22
        SELECT_TIME_SINCE_CMD = 23
        ERROR_OUTPUT_FORMAT_CMD = 24
        UPDATED_PASSWORD_ECHO = 26
        ''' <summary>
        ''' Baud rate has two codes. Value 27 ("BA") carries the user's baud rate, while value 58
        ''' ("BN") is queued with fixed values such as "1200" after the unit and apply steps.
        ''' </summary>
        COMM_BAUD_RATE_CMD_ECHO = 27
        SOFT_RESTART_of_Unit = 28
        SENSOR_UPDATE_PERIOD__CMD = 29
        TRIP_DISTANCE_MIN_MAX_CMD = 30
        CRITERION_OUTPUT_FORMAT_ECHO_ENG_CMD = 31
        FACTORY_DISPLAY_INTENSITY_SETTING__ECHO_ONLY = 33
        MODE_1_ECHO_ENGINEERING_DATA = 35
        ENABLE_AVERAGING_FILTERING_ECHO_ENG_CMD = 36
        LOG_CONTROL_CMD = 37
        SDI_12_HART_SET_CMD = 38
        LOW_P_MEASUREMENT_FILTER_200_Hz_MODE__ECHO_ENGINEERING = 40
        MED_P_MEASUREMENT_FILTER_200_Hz_MODE__ECHO_ENGINEERING = 41
        SKIP_OUTPUT_200_Hz_MODE__ECHO_ENGINEERING = 42
        TRIP_DISTANCE_MIN_MAX_GATE_ECHO_ENGINEERING = 43
        ECHO_USER_OFFSET__CMD = 44
        APPLY_CHANGES_CMD = 45
        SAVE_USER_SETTINGS = 46
        CURRENT_LOOP_SET_CMD = 47
        Consecutive_Errors_AllowedLS_Set = 48
        Error_ReportingLS_Set = 49
        FitlerMode_MeasInterval_NoiseVal_RunAverage_LS_Set = 50
        SET_TEMPERATURE_COMP = 52
        ECHO_WINDOW_MINIMUM_GATE_CMD = 53
        ECHO_WINDOW_TIMEOUT_CMD = 54
        ECHO_WINDOW_RANGE_CMD = 55
        COMM_BAUD_RATE_CMD_NoECHO = 58
        MEMORY_STATUS_CMD = 59
        ''' <summary>
        ''' This is the last index in S200_CmdMappings (60, "FS"). A new command must add a string
        ''' at the end of the table as well as a value here.
        ''' </summary>
        FACTORY_SETTING_CMD = 60
    End Enum

    ''' <summary>
    ''' The table has 61 entries, indexes 0 through 60, in rows of ten. Position is what counts:
    ''' inserting a string moves every later command onto the wrong code. Indexes 1, 2, 7 and 51 are
    ''' used only as raw numbers in SettingsCmdsS200.
    ''' </summary>
    Public ReadOnly S200_CmdMappings() As String = {
        "ID", "SN", "IS", "OZ", "HV", "LO", "CO", "AU", "PW", "LI",
        "MM", "DM", "LS", "OP", "OL", "MA", "TG", "MU", "O0", "O1",
        "OB", "DB", "WU", "DT", "DE", "PG", "PU", "BA", "RS", "PE",
        "RD", "CR", "CS", "DI", "DG", "EO", "FE", "FK", "FM", "IF",
        "LF", "MF", "SF", "TV", "UO", "AC", "SU", "FT", "CE", "NE",
        "OS", "LJ", "RX", "SG", "WT", "WV", "GO", "ST", "BN", "MS",
        "FS"}

    ''' <summary>
    ''' One entry of a command table: a command index and its parameter. Cmd -1 is a pause of
    ''' Param milliseconds.
    ''' </summary>
    Public Class CmdItem
        ''' <summary>
        ''' Cmd is an Integer, not a Commands value. This lets a table hold raw indexes with no enum
        ''' name, and -1 for a pause. A Commands argument widens to it with no cast.
        ''' </summary>
        Public Cmd As Integer
        Public Param As String

        ''' <summary>
        ''' Both values are stored as given, with no check. A Cmd outside 0 to 60, other than -1, is
        ''' not caught here.
        ''' </summary>
        Public Sub New(ByVal cmd As Integer, ByVal param As String)
            Me.Cmd = cmd
            Me.Param = param
        End Sub
    End Class

    ''' <summary>
    ''' Reads every setting back. SN comes first: its reply writes a saved file's header.
    ''' </summary>
    Public ReadOnly SettingsCmdsS200() As CmdItem = {
        New CmdItem(1, ""), New CmdItem(2, ""), New CmdItem(7, ""), New CmdItem(51, ""),
        New CmdItem(27, ""), New CmdItem(10, ""), New CmdItem(11, ""), New CmdItem(12, ""),
        New CmdItem(13, ""), New CmdItem(15, ""), New CmdItem(16, ""), New CmdItem(17, ""),
        New CmdItem(44, ""), New CmdItem(21, ""), New CmdItem(23, ""), New CmdItem(24, ""),
        New CmdItem(30, ""), New CmdItem(31, ""), New CmdItem(33, ""), New CmdItem(37, ""),
        New CmdItem(38, ""), New CmdItem(43, ""), New CmdItem(52, ""), New CmdItem(53, ""),
        New CmdItem(54, ""), New CmdItem(55, ""), New CmdItem(47, ""), New CmdItem(48, ""),
        New CmdItem(49, ""), New CmdItem(50, ""), New CmdItem(-1, "100")}

    ''' <summary>
    ''' Sets each setting to its factory value, then applies and saves them.
    ''' </summary>
    Public ReadOnly FactoryDefaultSettingsCmdsS200() As CmdItem = {
        New CmdItem(Commands.MEASUREMENT_MODE_CMD, "4"), New CmdItem(Commands.TARGET_MODE_CMD, "5"),
        New CmdItem(Commands.LONG_RANGE_SCAN_MODE_CMD, "0"), New CmdItem(Commands.PPM_CMD, "8"),
        New CmdItem(Commands.MANUAL_START_CMD, "2"), New CmdItem(Commands.REMOTE_TRIGGER_CMD, "0"),
        New CmdItem(Commands.MEASUREMENT_DISPLAY_UNITS_DEC_CMD, "F,2"), New CmdItem(Commands.ECHO_USER_OFFSET__CMD, "0"),
        New CmdItem(Commands.ENABLE_BANNER_CMD, "0"), New CmdItem(Commands.SELECT_TIME_SINCE_CMD, "0"),
        New CmdItem(Commands.ERROR_OUTPUT_FORMAT_CMD, "0"), New CmdItem(Commands.TRIP_DISTANCE_MIN_MAX_CMD, "1,10"),
        New CmdItem(Commands.CRITERION_OUTPUT_FORMAT_ECHO_ENG_CMD, "0"), New CmdItem(Commands.FACTORY_DISPLAY_INTENSITY_SETTING__ECHO_ONLY, "256"),
        New CmdItem(Commands.LOG_CONTROL_CMD, "0"), New CmdItem(Commands.SDI_12_HART_SET_CMD, "1,1,0,0,0"),
        New CmdItem(Commands.TRIP_DISTANCE_MIN_MAX_GATE_ECHO_ENGINEERING, "0,0,0"), New CmdItem(Commands.SET_TEMPERATURE_COMP, "0"),
        New CmdItem(Commands.ECHO_WINDOW_MINIMUM_GATE_CMD, "0"), New CmdItem(Commands.ECHO_WINDOW_TIMEOUT_CMD, "0"),
        New CmdItem(Commands.ECHO_WINDOW_RANGE_CMD, "0"), New CmdItem(Commands.CURRENT_LOOP_SET_CMD, "27.00,1.50,0,240,1,1,2,3,4"),
        New CmdItem(Commands.Consecutive_Errors_AllowedLS_Set, "10"), New CmdItem(Commands.Error_ReportingLS_Set, "0"),
        New CmdItem(Commands.FitlerMode_MeasInterval_NoiseVal_RunAverage_LS_Set, "1,1,0,1"),
        New CmdItem(Commands.APPLY_CHANGES_CMD, ""), New CmdItem(Commands.SAVE_USER_SETTINGS, ""),
        New CmdItem(-1, "100")}

    ''' <summary>
    ''' Which settings groups the next upload sends.
    ''' </summary>
    Public Structure S200ItemsChanged
        Dim HasChanges As Boolean
        Dim AdvancedSettingsChanged As Boolean
        Dim BaudRateChanged As Boolean
        Dim CurrentLoopSettingChanged As Boolean
        Dim DisplayBannerChanged As Boolean
        Dim ErrorMessageOutputFormatChanged As Boolean
        Dim LiquidSenseSettingsChanged As Boolean
        Dim LongRangeScanModeChanged As Boolean
        Dim ManualStartChanged As Boolean
        ''' <summary>
        ''' This flag makes the upload queue a save before the new mode, then the mode's own offset
        ''' and PPM commands.
        ''' </summary>
        Dim MeasurementModeChanged As Boolean
        Dim MeasurementUnitsChanged As Boolean
        Dim PulsesPerMeasurementChanged As Boolean
        Dim RemoteTriggerChanged As Boolean
        ''' <summary>
        ''' This flag gates the closing apply, buffer and save block of the upload. If it is left
        ''' False, the queued settings go out with no apply or save after them.
        ''' </summary>
        Dim SaveChangesChanged As Boolean
        Dim SDI12_HART_SettingsChanged As Boolean
        Dim TargetModeChanged As Boolean
        Dim TemperatureCompChanged As Boolean
        Dim TimeSincePowerOnChanged As Boolean
        ''' <summary>
        ''' Either trip distance flag alone sends both bounds together, Minimum then Maximum.
        ''' </summary>
        Dim TripDistanceMaxChanged As Boolean
        Dim TripDistanceMinChanged As Boolean
        Dim UpdatePeriodChanged As Boolean
        Dim UserOffsetChanged As Boolean
        ''' <summary>
        ''' The upload tests this flag, but its block queues nothing, so setting it alone adds no
        ''' command.
        ''' </summary>
        Dim UserPasswordChanged As Boolean
        Dim WarmUpPeriodChanged As Boolean
        Dim WindowMinimumGateChanged As Boolean
        Dim WindowRangeChanged As Boolean
        Dim WindowTimeoutChanged As Boolean

        ''' <summary>
        ''' The structure is a value type, so Clear resets only the copy it is called on. Calling it
        ''' through a property or method that returns this structure leaves the stored flags set. A
        ''' new flag added above needs its own line here, or it stays set across uploads.
        ''' </summary>
        Public Sub Clear()
            HasChanges = False
            AdvancedSettingsChanged = False
            BaudRateChanged = False
            CurrentLoopSettingChanged = False
            DisplayBannerChanged = False
            ErrorMessageOutputFormatChanged = False
            LiquidSenseSettingsChanged = False
            LongRangeScanModeChanged = False
            ManualStartChanged = False
            MeasurementModeChanged = False
            MeasurementUnitsChanged = False
            PulsesPerMeasurementChanged = False
            RemoteTriggerChanged = False
            SaveChangesChanged = False
            SDI12_HART_SettingsChanged = False
            TargetModeChanged = False
            TemperatureCompChanged = False
            TimeSincePowerOnChanged = False
            TripDistanceMaxChanged = False
            TripDistanceMinChanged = False
            UpdatePeriodChanged = False
            UserOffsetChanged = False
            UserPasswordChanged = False
            WarmUpPeriodChanged = False
            WindowMinimumGateChanged = False
            WindowRangeChanged = False
            WindowTimeoutChanged = False
        End Sub
    End Structure

    ''' <summary>
    ''' The aux board bits as text: bit 0 is the laser pointer.
    ''' </summary>
    Public Function GetAuxSettingString(ByVal setting As Integer) As String
        ' "X2" writes at least two uppercase hex digits, and only bit 0 decides the on or off
        ' text. For example, 5 gives "05 (laser pointer on)", 4 gives "04 (laser pointer off)",
        ' and 256 gives "100 (laser pointer off)".
        Return String.Format("{0:X2} (laser pointer {1})", setting, If((setting And 1) <> 0, "on", "off"))
    End Function

End Module
