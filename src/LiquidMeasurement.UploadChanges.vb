' Turns the change flags in S200ChangedItems into an ordered queue of device commands. Each
' CmdItem in the queue pairs a command with a parameter string, and the values come from the
' shared Model.S200_CurrentSettings. The checks run in a fixed order, so the queue order is the
' order in which the commands are enqueued: the password sequence first, then each changed
' setting, then the apply-and-save sequence last. Most multi-choice settings are only queued when
' their stored string matches one of the listed values; any other value is skipped without a
' message. The finished queue goes to InitiateDoingSettings only when it holds at least one item.
Imports System.IO.Ports

Partial Public Class LiquidMeasurement
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the whole command list locally before anything is handed on, so one call covers every
    ''' flagged change. Several blocks can queue the same command, for example a measure mode change
    ''' and an offset change both queue the offset command. Each duplicate is kept in the queue.
    ''' </summary>
    Private Sub UploadChangedSettingsS200()
        ' Holds the commands in first-in, first-out order, so the position of each block below
        ' decides when its commands run relative to the others.
        Dim tempQueue As New Queue(Of S200_Module.CmdItem)
        ' Each temp string holds a copy of one setting so that it can be tested against its
        ' allowed values. tempPPM holds the measure mode, not the PPM value.
        Dim tempParams, tempMeasureMode, tempTargetMode, tempLongRange, tempManualStart, tempRemoteTrigger, tempBanner, tempUnits, tempTimeOn, tempErrorFormat, tempPPM As String
        Dim tempArray() As String

        ' Queued before every settings block, so the password entries and the soft restart come
        ' ahead of any setting command in the queue.
        If PasswordNeeded Then
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.UPDATED_PASSWORD_ECHO, "DEVICE_PASSWORD_PLACEHOLDER"))        'CHECK IS COMMAND WORKS ECHO ONLY
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ENTER_PASSWORD_NO_ECHO_CMD, "NO_PASSWORD"))           'Just put in default password
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ENTER_PASSWORD_NO_ECHO_CMD, "NO_PASSWORD"))           'Just put in default password
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SOFT_RESTART_of_Unit, ""))
        End If

        If S200ChangedItems.UserPasswordChanged Then

        End If

        ' This is the only settings block that queues its own save, so a units change is saved
        ' even when SaveChangesChanged is not set.
        If S200ChangedItems.MeasurementUnitsChanged Then
            tempUnits = Model.S200_CurrentSettings.MeasureUnits
            ' The match is an exact string match, so "m" or " M" fails the test and nothing from
            ' this block is queued.
            If tempUnits = "M" OrElse tempUnits = "N" OrElse tempUnits = "F" Then
                ' The parameter is the unit letter and the decimal count joined by a comma. For
                ' example, units "F" with MeasureUnitsDecimals 3 gives "F,3".
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MEASUREMENT_DISPLAY_UNITS_DEC_CMD, Model.S200_CurrentSettings.MeasureUnits & "," & Model.S200_CurrentSettings.MeasureUnitsDecimals.ToString))
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.COMM_BAUD_RATE_CMD_NoECHO, "1200"))              'Used to clean serial buffer
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.COMM_BAUD_RATE_CMD_NoECHO, "800"))               'Used to clear serial buffer if not connected at time
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SAVE_USER_SETTINGS, ""))
            End If
        End If

        If S200ChangedItems.ErrorMessageOutputFormatChanged Then
            tempErrorFormat = Model.S200_CurrentSettings.ErrorFormat
            ' Only "0" and "4" are passed on. Any other ErrorFormat string leaves the queue
            ' unchanged for this item.
            If tempErrorFormat = "0" OrElse tempErrorFormat = "4" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ERROR_OUTPUT_FORMAT_CMD, Model.S200_CurrentSettings.ErrorFormat))
            End If
        End If

        If S200ChangedItems.MeasurementModeChanged Then
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SAVE_USER_SETTINGS, ""))                             'Want this to happen before the measure mode is changed
            tempMeasureMode = Model.S200_CurrentSettings.MeasureMode
            ' Each accepted mode queues the mode command first and then that mode's own offset and
            ' PPM values. Mode "4" queues the mode command alone, and any other value queues only
            ' the save above.
            If tempMeasureMode = "0" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MEASUREMENT_MODE_CMD, Model.S200_CurrentSettings.MeasureMode))
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.STANDARD_MODE_OFFSET_INPUT__CMD, Model.S200_CurrentSettings.UserOffsetStandard))
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_CMD, Model.S200_CurrentSettings.PPM))
            ElseIf tempMeasureMode = "1" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MEASUREMENT_MODE_CMD, Model.S200_CurrentSettings.MeasureMode))
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.EXTENDED_MODE_OFFSET_INPUT__CMD, Model.S200_CurrentSettings.UserOffsetExtended))
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_CMD, Model.S200_CurrentSettings.PPM))
            ElseIf tempMeasureMode = "2" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MEASUREMENT_MODE_CMD, Model.S200_CurrentSettings.MeasureMode))
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.INTELLIGENT_MODE_OFFSET_INPUT__CMD, Model.S200_CurrentSettings.UserOffsetIntelligent))
                ' The choice depends on the connected unit's build number. Build 38 sends PPM_CMD
                ' with the PPM field, while build 37 or lower sends PPM_ILR_CMD with the PPM_ILR
                ' field.
                If Model.CurrentUnit.BuildNum > 37 Then
                    tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_CMD, Model.S200_CurrentSettings.PPM))
                Else
                    tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_ILR_CMD, Model.S200_CurrentSettings.PPM_ILR))
                End If
            ElseIf tempMeasureMode = "4" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MEASUREMENT_MODE_CMD, Model.S200_CurrentSettings.MeasureMode))
            End If
        End If

        If S200ChangedItems.TargetModeChanged Then
            tempTargetMode = Model.S200_CurrentSettings.TargetMode
            ' Accepts "1" through "9" in any order of the tests. "0", "10" or "01" fail the match
            ' and are not sent.
            If tempTargetMode = "1" OrElse tempTargetMode = "2" OrElse tempTargetMode = "4" OrElse tempTargetMode = "5" OrElse tempTargetMode = "6" OrElse tempTargetMode = "3" OrElse tempTargetMode = "7" OrElse tempTargetMode = "8" OrElse tempTargetMode = "9" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.TARGET_MODE_CMD, Model.S200_CurrentSettings.TargetMode))
            End If
        End If

        If S200ChangedItems.LongRangeScanModeChanged Then
            tempLongRange = Model.S200_CurrentSettings.LongRangeMode
            ' Only "0", "1" and "2" are accepted; other values are dropped without a message.
            If tempLongRange = "0" OrElse tempLongRange = "1" OrElse tempLongRange = "2" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.LONG_RANGE_SCAN_MODE_CMD, Model.S200_CurrentSettings.LongRangeMode))
            End If
        End If

        If S200ChangedItems.ManualStartChanged Then
            tempManualStart = Model.S200_CurrentSettings.ManualStart
            ' Only "0" and "2" are accepted; "1" or any other value is dropped.
            If tempManualStart = "0" OrElse tempManualStart = "2" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MANUAL_START_CMD, Model.S200_CurrentSettings.ManualStart))
            End If
        End If

        If S200ChangedItems.RemoteTriggerChanged Then
            tempRemoteTrigger = Model.S200_CurrentSettings.RemoteTrigger
            ' Values "0" to "5" are accepted. An accepted value also queues a memory status
            ' command with an empty parameter straight after the trigger command.
            If tempRemoteTrigger = "0" OrElse tempRemoteTrigger = "1" OrElse tempRemoteTrigger = "2" OrElse tempRemoteTrigger = "3" OrElse tempRemoteTrigger = "4" OrElse tempRemoteTrigger = "5" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.REMOTE_TRIGGER_CMD, Model.S200_CurrentSettings.RemoteTrigger))
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MEMORY_STATUS_CMD, ""))
            End If
        End If

        If S200ChangedItems.DisplayBannerChanged Then
            tempBanner = Model.S200_CurrentSettings.BannerEnable
            ' Only "0" or "1" is sent. Any other BannerEnable value is dropped.
            If tempBanner = "0" OrElse tempBanner = "1" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ENABLE_BANNER_CMD, Model.S200_CurrentSettings.BannerEnable))
            End If
        End If

        If S200ChangedItems.TimeSincePowerOnChanged Then
            tempTimeOn = Model.S200_CurrentSettings.PowerOnTime
            ' Only "0" and "2" are accepted, the same pair as ManualStart.
            If tempTimeOn = "0" OrElse tempTimeOn = "2" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SELECT_TIME_SINCE_CMD, Model.S200_CurrentSettings.PowerOnTime))
            End If
        End If

        ' From here to the baud rate block, several settings are sent exactly as stored, with no
        ' check against a list of allowed values.
        If S200ChangedItems.TemperatureCompChanged Then
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SET_TEMPERATURE_COMP, Model.S200_CurrentSettings.TemperatureComp))
        End If

        If S200ChangedItems.UserOffsetChanged Then
            ' Picks the offset command and field from the current measure mode. A mode outside
            ' "0", "1", "2" and "4" queues nothing, even though the flag is set.
            Dim mMod = Model.S200_CurrentSettings.MeasureMode
            If mMod = "0" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.STANDARD_MODE_OFFSET_INPUT__CMD, Model.S200_CurrentSettings.UserOffsetStandard))
            ElseIf mMod = "1" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.EXTENDED_MODE_OFFSET_INPUT__CMD, Model.S200_CurrentSettings.UserOffsetExtended))
            ElseIf mMod = "2" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.INTELLIGENT_MODE_OFFSET_INPUT__CMD, Model.S200_CurrentSettings.UserOffsetIntelligent))
            ElseIf mMod = "4" Then
                ' Mode "4" uses a separate command with the general UserOffset field instead of
                ' one of the three per-mode fields.
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ECHO_USER_OFFSET__CMD, Model.S200_CurrentSettings.UserOffset))                           'Liquid sense mode stores for the data presentation
            End If
        End If

        If S200ChangedItems.WarmUpPeriodChanged Then
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.WARM_UP_ENABLE_DISABLE_CMD, Model.S200_CurrentSettings.WarmUpEnable))
        End If

        ' The three window settings are independent, so each flag queues only its own command.
        If S200ChangedItems.WindowMinimumGateChanged Then
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ECHO_WINDOW_MINIMUM_GATE_CMD, Model.S200_CurrentSettings.WindowMinimumGate))
        End If
        If S200ChangedItems.WindowRangeChanged Then
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ECHO_WINDOW_RANGE_CMD, Model.S200_CurrentSettings.WindowRange))
        End If
        If S200ChangedItems.WindowTimeoutChanged Then
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ECHO_WINDOW_TIMEOUT_CMD, Model.S200_CurrentSettings.WindowTimeout))
        End If

        If S200ChangedItems.PulsesPerMeasurementChanged Then
            ' The PPM command is picked by measure mode, not by the PPM value. Mode 2 picks it by
            ' build number, as a measure mode change does.
            tempPPM = Model.S200_CurrentSettings.MeasureMode
            ' Modes "0" and "1" both send PPM_CMD. Any mode outside the four handled here queues
            ' nothing.
            If tempPPM = "0" OrElse tempPPM = "1" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_CMD, Model.S200_CurrentSettings.PPM))
            ElseIf tempPPM = "2" Then
                If Model.CurrentUnit.BuildNum > 37 Then
                    tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_CMD, Model.S200_CurrentSettings.PPM))
                Else
                    tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_ILR_CMD, Model.S200_CurrentSettings.PPM_ILR))
                End If
            ElseIf tempPPM = "4" Then
                tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.PPM_CMD, Model.S200_CurrentSettings.PPM))            'PPM for Liquid sense
            End If
        End If

        ' The update period is queued before the factory setting command, so the period value
        ' comes first in the queue.
        If S200ChangedItems.UpdatePeriodChanged Then                'Enter into factory setting mode
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SENSOR_UPDATE_PERIOD__CMD, Model.S200_CurrentSettings.AutoStartLaserUpdatePeriod))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.FACTORY_SETTING_CMD, ""))
        End If

        ' A change to either bound sends both. For example, Minimum "100" and Maximum "2500" give
        ' the parameter "100,2500".
        If S200ChangedItems.TripDistanceMinChanged OrElse S200ChangedItems.TripDistanceMaxChanged Then
            tempParams = Model.S200_CurrentSettings.TripDistanceMinMax.Minimum & "," & Model.S200_CurrentSettings.TripDistanceMinMax.Maximum
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.TRIP_DISTANCE_MIN_MAX_CMD, tempParams))
        End If

        If S200ChangedItems.CurrentLoopSettingChanged Then
            ' The nine loop and HART fields are interleaved with comma elements, so concatenating
            ' them gives one comma-separated string. For example, "400,2000,1,0,5,1,2,3,4" gives
            ' the 4mA range 400, the 20mA range 2000, and QV last.
            tempArray = {Model.S200_CurrentSettings.CurrentLoopSetting.Range_4mA, ",", Model.S200_CurrentSettings.CurrentLoopSetting.Range_20mA, ",", Model.S200_CurrentSettings.CurrentLoopSetting.UpdatePeriod, ",", Model.S200_CurrentSettings.CurrentLoopSetting.ErrorHandling, ",", Model.S200_CurrentSettings.CurrentLoopSetting.NumMeasurements, ",", _
                         Model.S200_CurrentSettings.CurrentLoopSetting.HART_Setting.PV, ",", Model.S200_CurrentSettings.CurrentLoopSetting.HART_Setting.SV, ",", Model.S200_CurrentSettings.CurrentLoopSetting.HART_Setting.TV, ",", Model.S200_CurrentSettings.CurrentLoopSetting.HART_Setting.QV}
            tempParams = String.Concat(tempArray)
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.CURRENT_LOOP_SET_CMD, tempParams))
        End If

        If S200ChangedItems.SDI12_HART_SettingsChanged Then
            ' Log control is sent as its own command ahead of the combined SDI-12/HART parameter
            ' string.
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.LOG_CONTROL_CMD, Model.S200_CurrentSettings.SDI12_HART_Setting.LogControl))
            ' Five fields are joined in the order address, loop mode, burst disable, temperature
            ' unit, write protect. LogControl is left out because it was sent above.
            tempArray = {Model.S200_CurrentSettings.SDI12_HART_Setting.Address, ",", Model.S200_CurrentSettings.SDI12_HART_Setting.LoopMode, ",", Model.S200_CurrentSettings.SDI12_HART_Setting.BurstDisable, ",", _
                         Model.S200_CurrentSettings.SDI12_HART_Setting.NoticeTempUnit, ",", Model.S200_CurrentSettings.SDI12_HART_Setting.HART_WriteProtect}
            tempParams = String.Concat(tempArray)

            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SDI_12_HART_SET_CMD, tempParams))
        End If

        If S200ChangedItems.AdvancedSettingsChanged Then
            ' Every advanced field is re-sent as a group whenever the single
            ' AdvancedSettingsChanged flag is set, not just the field that changed.
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.FACTORY_DISPLAY_INTENSITY_SETTING__ECHO_ONLY, Model.S200_CurrentSettings.AdvancedSetting.Mode200HzItems.DisplayIntensity))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MODE_1_ECHO_ENGINEERING_DATA, Model.S200_CurrentSettings.AdvancedSetting.Mode1_EnableEngData))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.ENABLE_AVERAGING_FILTERING_ECHO_ENG_CMD, Model.S200_CurrentSettings.AdvancedSetting.EnableFiltering))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.CRITERION_OUTPUT_FORMAT_ECHO_ENG_CMD, Model.S200_CurrentSettings.AdvancedSetting.CriterionFormat))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.LOW_P_MEASUREMENT_FILTER_200_Hz_MODE__ECHO_ENGINEERING, Model.S200_CurrentSettings.AdvancedSetting.Mode200HzItems.LP_Filter))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.MED_P_MEASUREMENT_FILTER_200_Hz_MODE__ECHO_ENGINEERING, Model.S200_CurrentSettings.AdvancedSetting.Mode200HzItems.MediumFilter))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SKIP_OUTPUT_200_Hz_MODE__ECHO_ENGINEERING, Model.S200_CurrentSettings.AdvancedSetting.Mode200HzItems.SkipOutput))
            ' The order here is maximum, minimum, gate. This is the reverse of the
            ' minimum-then-maximum order used for TripDistanceMinMax above.
            tempParams = Model.S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMax & "," & Model.S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMin & "," & Model.S200_CurrentSettings.AdvancedSetting.Mode200HzItems.MinGate
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.TRIP_DISTANCE_MIN_MAX_GATE_ECHO_ENGINEERING, tempParams))
        End If

        If S200ChangedItems.LiquidSenseSettingsChanged Then
            ' Four liquid settings go out as one comma-joined string, for example "1,10,5,4".
            ' ConsecutiveErrors and ErrorReporting follow as two separate commands.
            tempArray = {Model.S200_CurrentSettings.LiquidMeasurementsSetting.FilterMode, ",", Model.S200_CurrentSettings.LiquidMeasurementsSetting.OutMeasurementRate, ",", Model.S200_CurrentSettings.LiquidMeasurementsSetting.NoiseVal, ",", Model.S200_CurrentSettings.LiquidMeasurementsSetting.RunningAverage}
            tempParams = String.Concat(tempArray)
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.FitlerMode_MeasInterval_NoiseVal_RunAverage_LS_Set, tempParams))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.Consecutive_Errors_AllowedLS_Set, Model.S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.Error_ReportingLS_Set, Model.S200_CurrentSettings.LiquidMeasurementsSetting.ErrorReporting))
        End If

        If S200ChangedItems.BaudRateChanged Then
            ' Placed after every other setting command and before the final apply-and-save block,
            ' so it is the last individual setting in the queue.
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.COMM_BAUD_RATE_CMD_ECHO, Model.S200_CurrentSettings.BaudRate))
        End If

        ' Queued last, so the apply and save commands come after every setting queued above.
        If S200ChangedItems.SaveChangesChanged Then           'Now save all the changes
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.APPLY_CHANGES_CMD, ""))
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.COMM_BAUD_RATE_CMD_NoECHO, "1200"))              'Used to clean serial buffer
            tempQueue.Enqueue(New S200_Module.CmdItem(S200_Module.Commands.SAVE_USER_SETTINGS, ""))
        End If

        ' When no flag produced a command, nothing is handed to InitiateDoingSettings.
        If tempQueue.Count > 0 Then InitiateDoingSettings(tempQueue)
    End Sub
    ''' <summary>
    ''' Declares a delegate that takes the data string by reference.
    ''' </summary>
    Private Delegate Sub ShowDataCommDelegate(ByRef theData As String)
End Class
