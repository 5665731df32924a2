' Handles the main form's menu commands, buttons and timers for a serial-port liquid-level
' instrument, and turns each measurement into on-screen distance, level, percent, signal strength
' and an emulated loop current. The button handlers each keep a Static busy flag, so a click that
' arrives while the same handler is still running is dropped (or, for Connect, turned into a
' probe). Settings edits follow one order: stop measuring with DoStartStop(False, False), store
' the new value in S200_CurrentSettings, raise flags in S200ChangedItems, then call
' HandleUploadChanges. Timer2 walks CurrentCmdTable through SendNextCmd on each tick. Timer4
' compares LatestSerialNum, TrackedSerialNum and CurrentUnit.SerialNum to spot a lost or swapped
' instrument, and connect or disconnect is chosen from the Connect button's caption.
Option Strict On
Option Explicit On
Imports System.IO.Ports

Partial Public Class LiquidMeasurement
    Inherits System.Windows.Forms.Form

    Private Sub RestoreFactoryDefaultsToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles RestoreFactoryDefaultsToolStripMenuItem.Click
        Dim msg As String = "You are about to restore the configuration to the factory defaults!"
        msg &= vbCrLf & vbCrLf & "Are You Sure?"
        Select Case TestModel
            'True-S200 series models:
            Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
             Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
                ' Only the five listed model types can be restored. DefaultButton2 makes "No" the
                ' default, so pressing Enter does not wipe the configuration.
                If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, "Restore Factory Defaults") = MsgBoxResult.Yes Then
                    Me.Cursor = Cursors.WaitCursor
                    ' When the unit needs a password, it is sent and awaited before the defaults
                    ' table is started, so the factory commands are not sent while the unit is
                    ' still locked.
                    If PasswordNeeded Then Commands.SendCmdWait(gpos_FAC_PW, "FACTORY_PASSWORD", Model.CmdDelay)
                    InitiateDoingSettings(S200_Module.FactoryDefaultSettingsCmdsS200)
                End If
            Case Else
                ' Any other model, including none detected, only gets a warning. The cursor is
                ' reset here because no work will follow.
                Me.Cursor = Cursors.Default
                MsgBox("No TalmeRo unit detected to restore Factory Defaults to!", MsgBoxStyle.Exclamation, "Restore Factory Defaults")
        End Select
    End Sub

    Private Sub ChangeDistanceOffsetToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles ChangeDistanceOffsetToolStripMenuItem.Click
        ' The unit code "F" is shown as "FT"; any other unit string is shown unchanged.
        Dim units As String = S200_CurrentSettings.MeasureUnits
        If units = "F" Then
            units = "FT"
        End If
        With DistanceOffset
            .lblDistanceOffsetUnits.Text = units
            ' Val reads the leading number of the stored text, so "1.5m" gives 1.5 and non-numeric
            ' text gives 0. NumericUpDown.Value throws if the number lies outside the control's
            ' Minimum to Maximum range.
            .nudDistanceOffset.Value = CDec(Val(S200_CurrentSettings.UserOffset))
            ' HasChanges is cleared before the dialog opens, so only edits made in this session
            ' cause an upload.
            .HasChanges = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If .HasChanges Then
                    S200_CurrentSettings.UserOffset = .nudDistanceOffset.Value.ToString
                    Me.Cursor = Cursors.WaitCursor
                    ' Measurement is stopped before the change flags are raised and the upload
                    ' starts, so readings do not overlap the upload commands.
                    DoStartStop(False, False)
                    S200ChangedItems.UserOffsetChanged = True
                    S200ChangedItems.SaveChangesChanged = True
                    HandleUploadChanges()
                    Me.Cursor = Cursors.Default
                End If    'has changes
            End If    'dialog result is ok
        End With    'DistanceOffset
    End Sub

    Private Sub ChangeInstrumentBaudRateToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles ChangeInstrumentBaudRateToolStripMenuItem.Click
        With InstrumentBaudRate
            ' HasChanges is cleared before each showing, as in the offset dialog.
            .HasChanges = False
            If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                If .HasChanges Then
                    Me.Cursor = Cursors.WaitCursor
                    DoStartStop(False, False)
                    ' The combo text is stored and then parsed with CInt, so it must be numeric
                    ' text such as "9600" or CInt throws.
                    S200_CurrentSettings.BaudRate = .cboBaudRate.Text
                    BaudRate = CInt(S200_CurrentSettings.BaudRate)
                    S200ChangedItems.BaudRateChanged = True
                    S200ChangedItems.HasChanges = True
                    HandleUploadChanges()
                End If    'has changes
            End If    'dialog result is ok
        End With    'InstrumentBaudRate
    End Sub

    Private Sub MenusInfoToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles MenusInfoToolStripMenuItem.Click
        AboutBox.AboutType = AboutBox.HelpType.MENUS_INFO
        AboutBox.ShowDialog()
    End Sub
    Private Sub AboutToolStripMenuItem_Click(sender As Object, e As EventArgs) _
    Handles AboutToolStripMenuItem.Click
        AboutBox.AboutType = AboutBox.HelpType.ABOUT
        AboutBox.ShowDialog()
    End Sub

    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        Static btnConnect_CEhandling As Boolean = False
        'Check for Critical Event handing - Not already handling a critical button click:
        If btnConnect_CEhandling = False Then
            ' The Static flag is set for the whole of AdjustConnection. A second Connect click
            ' that is handled while it is still set skips AdjustConnection and, during settings
            ' retrieval, asks ProbeUnit for the PM_SETTINGS option instead.
            btnConnect_CEhandling = True
            'Keep other critical events out of this button's code until the code resets CEhandling = False:
            AdjustConnection()
            'Now, set the CEhandling flag back to False:
            btnConnect_CEhandling = False
        Else
            'Critical event is being handled:
            If InRetrieval Then ProbeUnit(ProbeOption.PM_SETTINGS)
            Exit Sub
        End If    'Is Critical event being handled
    End Sub

    Private Sub btnSetupSettings_Click(sender As Object, e As EventArgs) Handles btnSetupSettings.Click
        Static btnSetupSettings_CEhandling As Boolean = False
        'Check for Critical Event handing - Not already handling a critical button click:
        If btnSetupSettings_CEhandling = False Then
            ' While the flag is True, a repeated click that is processed in the middle of the
            ' instrument exchange (for example through Application.DoEvents in CmdsIndicator)
            ' exits at once.
            btnSetupSettings_CEhandling = True
            '<CRITICAL PROTECTED CODE SECTION>:

            'Keep other critical events out of this button's code until the code resets CEhandling = False:

            'SetupSettings:
            Dim theErrMsg As String
            Select Case TestModel        'Model type
                'True-S300 Series:
                Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
                 Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
                    Me.Cursor = Cursors.WaitCursor
                    ' The settings dialog is cleared before the query commands run, which lets
                    ' their replies fill it with current values.
                    theLiquidSenseSettings.ClearItems()
                    DoStartStop(False, False)
                    Try
                        ' The seven queries run in a fixed order and the first that fails stops
                        ' the rest. Its command name becomes the exception text, so a failed NE
                        ' shows "SetupSettings-SendCmdWait() failed: NE".
                        If SendCmdWait(CMD.MM, CMD_WAIT_DELAY, True) = False Then Throw New Exception("MM")
                        If SendCmdWait(CMD.DM, CMD_WAIT_DELAY, True) = False Then Throw New Exception("DM")
                        If SendCmdWait(CMD.MU, CMD_WAIT_DELAY, True) = False Then Throw New Exception("MU")
                        If SendCmdWait(CMD.FT, CMD_WAIT_DELAY, True) = False Then Throw New Exception("FT")
                        If SendCmdWait(CMD.NE, CMD_WAIT_DELAY, True) = False Then Throw New Exception("NE")
                        If SendCmdWait(CMD.CE, CMD_WAIT_DELAY, True) = False Then Throw New Exception("CE")
                        If SendCmdWait(CMD.OS, CMD_WAIT_DELAY, True) = False Then Throw New Exception("OS")

                    Catch ex As Exception
                        ' Exit Sub skips the reset at the end of the handler, so this path clears
                        ' the busy flag itself. Otherwise every later click would be ignored.
                        Me.Cursor = Cursors.Default
                        theErrMsg = String.Format("SetupSettings-SendCmdWait() failed: {0}", ex.Message)
                        LogInfo(theErrMsg)
                        theErrMsg &= vbCrLf & "The instrument has not responded!"
                        MsgBox(theErrMsg, MsgBoxStyle.OkOnly, "SetupSettings-SendCmdWait()")
                        btnSetupSettings_CEhandling = False
                        Exit Sub
                    End Try
                    ' Measuring resumes while the dialog is open. If changes are accepted it is
                    ' stopped again before they are uploaded.
                    DoStartStop(True, False)
                    theLiquidSenseSettings.HasChanges = False
                    Me.Cursor = Cursors.Default
                    If theLiquidSenseSettings.ShowDialog() = DialogResult.OK Then
                        If theLiquidSenseSettings.HasChanges Then
                            Me.Cursor = Cursors.WaitCursor
                            ClearScreenMeasurementData()
                            DoStartStop(False, False)
                            ' Only the four groups the dialog reports as changed are flagged, so
                            ' the upload is limited to those groups.
                            S200ChangedItems.CurrentLoopSettingChanged = theLiquidSenseSettings.CurrentLoopSettingChanged
                            S200ChangedItems.LiquidSenseSettingsChanged = theLiquidSenseSettings.LiquidSenseSettingsChanged
                            S200ChangedItems.MeasurementUnitsChanged = theLiquidSenseSettings.MeasurementUnitsChanged
                            S200ChangedItems.TargetModeChanged = theLiquidSenseSettings.TargetModeChanged

                            ' The laser pointer is forced off and its button is reset before the
                            ' upload.
                            DoLaserPointerOff()
                            CheckFixedSettingsItems()
                            S200ChangedItems.SaveChangesChanged = True
                            Debug.Print("Sending Updated Settings!  <--------------------------")
                            HandleUploadChanges()

                        End If    'has changes
                    Else
                        ' On Cancel, measuring is restarted with the second argument True. On OK
                        ' without changes, measuring simply continues from the restart above.
                        DoStartStop(True, True)
                    End If    'dialog result is ok
                Case Else
                    'Unsupported: S2xx or False-S3xx
            End Select

            '</CRITICAL PROTECTED CODE SECTION>
            'Now, set the CEhandling flag back to False:
            btnSetupSettings_CEhandling = False
        Else
            'Critical event is being handled, just exit:
            Exit Sub
        End If    'Is Critical event being handled
    End Sub

    Private Sub btnLaserPointer_Click(sender As Object, e As EventArgs) Handles btnLaserPointer.Click
        Static btnLaserPointer_CEhandling As Boolean = False
        'Check for Critical Event handing - Not already handling a critical button click:
        If btnLaserPointer_CEhandling = False Then
            btnLaserPointer_CEhandling = True
            '<CRITICAL PROTECTED CODE SECTION>:

            'Keep other critical events out of this button's code until the code resets CEhandling = False:
            DoLaserPointer(btnLaserPointer.Text)

            '</CRITICAL PROTECTED CODE SECTION>
            'Now, set the CEhandling flag back to False:
            btnLaserPointer_CEhandling = False
        Else
            'Critical event is being handled, just exit:
            Exit Sub
        End If    'Is Critical event being handled
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Timer1 is one-shot. CmdsIndicator = True starts it, and this tick clears the receive
        ' label and the indicator once the interval has passed.
        Timer1.Stop()
        lblRx.Text = String.Empty
        CmdsIndicator = False
    End Sub

    'S200 sending next command routine:
    Private Sub Timer2_Tick(sender As Object, e As EventArgs) Handles Timer2.Tick
        ' The index into the command table starts at 1 and persists between ticks and between
        ' tables.
        Static NextCmdTblIdx As Integer = 1
        ' The timer is stopped first and restarted only while entries remain, so at most one
        ' SendNextCmd call is pending at a time.
        Timer2.Stop()
        'Send the next command in theing table:
        If ComSerial.IsOpen Then
            ' OrElse means SendNextCmd is never called once SavingSettings is False, and that case
            ' is treated as a finished list. A True result from SendNextCmd also ends the list.
            If (SavingSettings = False OrElse SendNextCmd(CurrentCmdTable, NextCmdTblIdx)) Then
                'Done with list, turn the timer off and set flags:
                '----------------------------
                'List completed:
                SettingsListSentCompleted()
                ' The index is set to 0 because the increment at the end of the tick turns it into
                ' 1, ready for the next table.
                NextCmdTblIdx = 0
            Else
                'Set timer to read delay value if given:
                If CurrentCmdTable(NextCmdTblIdx).Cmd = -1 Then
                    ' An entry whose Cmd is -1 is a pause. Its Param is read as milliseconds but
                    ' never below Model.CmdDelay, so Param "500" with a delay of 100 waits 500 ms,
                    ' while "50" waits 100.
                    Timer2.Interval = Math.Max(Model.CmdDelay, CInt(Val(CurrentCmdTable(NextCmdTblIdx).Param)))
                Else
                    Timer2.Interval = Model.CmdDelay
                End If
                Timer2.Start()
            End If
        Else
            ' If the port has closed, both save flags are cleared and the index returns to 1 after
            ' the increment, which abandons the table without restarting the timer.
            SavingSettings = False
            'an error has occurred:
            SavingAllSettings = False
            NextCmdTblIdx = 0
            Me.Cursor = Cursors.Default
        End If    'comport open
        NextCmdTblIdx += 1
    End Sub

    'Locate USB-to-Serial Disconnected Device:
    Private Sub Timer3_Tick(sender As Object, e As EventArgs) Handles Timer3.Tick
        Dim msg As String = String.Empty
        Timer3.Stop()
        ' An empty RemovedPort means no removal is waiting to be reported, so the tick probes for
        ' a USB-to-Serial device.
        If RemovedPort = String.Empty Then
            'Set up for auto-sensing:
            ProbeUnit(ProbeOption.LOCATE_USB_DEVC)
        Else
            'Else, come out of this case after messaging user:
            msg = String.Format("The USB-to-Serial {0} device to the instrument has been disconnected." _
            , Serial.StripComPortName(RemovedPort)) & vbCrLf
            msg &= "Reconnect and click 'Connect' to connect to the instrument." & vbCrLf
            MsgBox(msg, MsgBoxStyle.Exclamation, "USB-to-Serial Change")
            ' RemovedPort is cleared after the message, so the next Timer3 tick goes back to
            ' probing.
            RemovedPort = String.Empty
        End If
    End Sub

    Private Sub Timer4_Tick(sender As Object, e As EventArgs) Handles Timer4.Tick
        Dim msg As String = String.Empty
        ' The check timer is stopped first and restarted only when the instrument is unchanged, so
        ' a detected loss or swap ends the polling.
        StopCheckConnectedTimer()
        If StartActive Then
            ' Select Case True takes the first matching case. If all three serial numbers are
            ' equal, even when all are empty, the first case wins and polling continues.
            Select Case True
                Case LatestSerialNum = TrackedSerialNum AndAlso TrackedSerialNum = CurrentUnit.SerialNum 'connected and been tracked:
                    'aleady assigned, just do a restart of the check timer:
                    StartCheckConnectedTimer()
                Case LatestSerialNum = String.Empty 'device no longer there/cable swapping?
                    msg = "The instrument has been powered off or the cable disconnected." & vbCrLf
                    msg &= "Power on or connect cable and click 'Connect' to connect to the instrument." & vbCrLf
                ' Any mismatch among the three serial numbers that is not an empty latest reading
                ' means a different unit answered.
                Case LatestSerialNum <> TrackedSerialNum OrElse TrackedSerialNum <> CurrentUnit.SerialNum 'did not get this instrument?
                    msg = "The instrument has been changed." & vbCrLf
                    msg &= "Click 'Connect' to connect to the changed instrument." & vbCrLf
            End Select
            If msg <> String.Empty Then
                ' StartActive is cleared before the blocking message box, so a Timer4 tick that
                ' runs during the box skips the checks. AdjustConnection then takes the connect or
                ' disconnect path from the button caption.
                StartActive = False
                MsgBox(msg, MsgBoxStyle.Exclamation, "Instrument Change")
                AdjustConnection()
            End If
        End If    'start active
    End Sub

    Private Sub DoConnectEnables(enable As Boolean)
        'Buttons:
        btnSetupSettings.Enabled = enable
        If enable Then
            ' The tooltip is cleared when the button is disabled, so no instructions show for an
            ' unusable button.
            ToolTip1.SetToolTip(btnSetupSettings, "Click to change instrument settings.")
        Else
            ToolTip1.SetToolTip(btnSetupSettings, "")
        End If
        LaserPointerEnable = enable
        DoMenuEnables(enable)
        ' The current unit's serial number becomes the tracked one that Timer4 compares against.
        TrackedSerialNum = CurrentUnit.SerialNum
    End Sub

    Private Sub DoMenuEnables(enable As Boolean)
        '======================================
        'submenu parent chain:
        '   SaveSettingsToolStripMenuItem
        '   UploadSavedSettingsToolStripMenuItem
        '   RestoreFactoryDefaultsToolStripMenuItem
        '   ChangeDistanceOffsetToolStripMenuItem
        '   ChangeInstrumentBaudRateToolStripMenuItem
        '======================================

        SaveSettingsToolStripMenuItem.Enabled = enable
        UploadSavedSettingsToolStripMenuItem.Enabled = enable
        RestoreFactoryDefaultsToolStripMenuItem.Enabled = enable
        ChangeDistanceOffsetToolStripMenuItem.Enabled = enable
        ChangeInstrumentBaudRateToolStripMenuItem.Enabled = enable

    End Sub

    Private Function IsConnected() As Boolean
        ' Any caption other than CONNECT_TEXT counts as connected, including the stop-connect
        ' caption shown while a connection is still being made.
        Return btnConnect.Text <> CONNECT_TEXT
    End Function

    Private Sub AdjustConnection()
        If IsConnected() = False Then
            'set up to start connecting:
            Me.Cursor = Cursors.WaitCursor
            ' The wait cursor set here is not reset in this method.
            AdjustConnectionState(True)
        Else
            'Set up to stop connecting:
            AdjustConnectionState(False)
        End If
    End Sub

    Private Sub AdjustConnectionState(connecting As Boolean)
        ' The UI state is changed first. On disconnect this restores the Connect caption before
        ' the port closes, so IsConnected reports False from then on.
        AdjustConnectionInfoState(connecting)
        If connecting Then
            'Button (Stop Connect) is in effect.
            'start connecting and getting the information:
            RetrieveSettings()
        Else
            'Close the connection to the USB-to-Serial device:
            '---------------------------------------------------------------------
            ComSerial.Close()
            ' Clearing ComPort and stopping the check timer after the port closes stops Timer4
            ' from reporting the closed unit as lost.
            ComPort = String.Empty
            'Stop trying to reconnect:
            StopCheckConnectedTimer()

        End If    'connecting
    End Sub

    'For S200:
    Private Sub AdjustConnectionInfoState(connecting As Boolean)
        'set different information parameters:
        If connecting Then
            'Button (Stop Connect) is in effect.
            'start connecting and getting the information:
            '------------------------------
            ControlsInit()
            UpdateStatusBar(CONNECTING_TEXT)
            ' The tracked serial number is blanked so that the unit found by the new connection
            ' sets it again.
            TrackedSerialNum = String.Empty   'will be filled by device code
        Else
            'not connecting, stop connecting:
            '--------------------------
            SetConnectCaption(True)
            UpdateStatusBar(AWAIT_CONNECTION_TEXT)
            ' On disconnect this also copies CurrentUnit.SerialNum into TrackedSerialNum, through
            ' DoConnectEnables.
            DoConnectEnables(False)
        End If    'connecting
    End Sub

    Private Sub SetConnectCaption(enable As Boolean)
        If enable Then
            ' CONNECT_TEXT is the caption that IsConnected treats as not connected.
            btnConnect.Text = CONNECT_TEXT
            ToolTip1.SetToolTip(btnConnect, "Click to connect to attached TalmeRo instrument.")
        Else
            btnConnect.Text = STOP_CONNECT_TEXT
            ToolTip1.SetToolTip(btnConnect, "Click to disconnect from attached TalmeRo instrument.")
        End If
    End Sub

    'S200 specific is in S200_Module.vb file.

    'generic code that requires routing through the S200_Module.VB code:
    '------------------------------------------------------------------
    Private Sub UpdateAuxBoardStatusS200(status As AuxBoard)
        If (status.AuxConfig And 1) <> 0 Then

            'aux board recognized:
        End If
    End Sub

    Private Sub SetDevicePictureInfo(info As DeviceLabels)
        Debug.Print("SetDevicePictureInfo('{0}','{1}','{2}')", info.Model, info.PC_ComPort, info.PC_BaudRate)
        lblPictModel.Text = info.Model
        lblComPort.Text = info.PC_ComPort
        lblPCbaud.Text = info.PC_BaudRate
        ' Port and baud rate appear in the status bar only while a probe is running.
        If ProbingUnit Then
            UpdateStatusBar("Connecting...   - " & info.PC_ComPort & ", " & info.PC_BaudRate)
        End If
        ' A model that is null or empty gives a generic title.
        If String.IsNullOrEmpty(info.Model) Then
            Me.Text = "Liquid Measurement — S3xx"
        Else
            Me.Text = "Liquid Measurement — " & info.Model
        End If
        Me.Text &= " — V1.3 4/25/2019"
    End Sub

    'Routine to send the port and baudrate only:
    Private Sub SetDeviceImageSerialInfo(Port As String, Baud As Integer)
        DevicePicture.PC_ComPort = Port
        ' A baud rate of -1 means no rate is known, and it is shown as blank.
        If Baud = -1 Then
            DevicePicture.PC_BaudRate = String.Empty
        Else
            DevicePicture.PC_BaudRate = Baud.ToString
        End If
        SetDevicePictureInfo(DevicePicture)
    End Sub

    'Routine to set the S200 series information:
    Private Sub SetDeviceIdInfo(info As UnitID)
        ' The model is copied from lblPictModel, so SetDevicePictureInfo must run first for this
        ' label to be current.
        lblTalmeRoSensor.Text = lblPictModel.Text
        lblFW_Vers.Text = info.FWversion
        lblSerialNum.Text = info.SerialNum
        ' LatestSerialNum is the value that Timer4 checks against the tracked serial number.
        LatestSerialNum = info.SerialNum
    End Sub

    Private Sub SetCurrentLoopInfo(ByRef setting As CurrentLoop)
        Dim range4mA As Single, range20mA As Single
        ' Val gives 0 for non-numeric range text.
        range4mA = CSng(Val(setting.Range_4mA))
        range20mA = CSng(Val(setting.Range_20mA))
        Dim un As String = S200_CurrentSettings.MeasureUnits
        If un = "F" Then un = "FT"
        un = " " & un
        ' The units come from S200_CurrentSettings, not from the passed setting. With a range of 5
        ' and units "F" the label reads "5.0 FT", and 12.3 reads "12.3 FT".
        lbl4mADistance.Text = String.Format("{0:0.0#}{1}", range4mA, un)
        lbl20mADistance.Text = String.Format("{0:0.0#}{1}", range20mA, un)
    End Sub

    Private Property LaserPointerEnable As Boolean
        Get
            Return grpLaserPointer.Enabled
        End Get
        Set(value As Boolean)
            ' The hiding label is moved behind the group when it is enabled and in front when it
            ' is disabled, so a disabled laser button is covered rather than only greyed.
            grpLaserPointer.Enabled = value
            If value Then
                lblLaserButtonHide.SendToBack()
            Else
                lblLaserButtonHide.BringToFront()
            End If
        End Set
    End Property

    Private Sub DoLaserPointerButton(btn As Button)
        ' The passed Button only carries caption, colors and enabled state. Its values are copied
        ' onto the real btnLaserPointer.
        With btnLaserPointer
            .Text = btn.Text
            .BackColor = btn.BackColor
            .ForeColor = btn.ForeColor
            .Enabled = btn.Enabled
        End With
    End Sub

    Private Sub DoLaserPointer(caption As String)  'ON or OFF
        'Turn ON if OFF is caption, Turn OFF if ON is caption
        Dim btn As New Button
        ' When the caption is "OFF", CMD.LO is sent and the button changes to "ON". Otherwise
        ' CMD.LI is sent and the button changes to a red "OFF". DoLaserPointerOff also sends LO
        ' and leaves the button at "ON", so the caption names the action the next click will take.
        If caption = "OFF" Then
            'Turn it ON:
            '-------------------------------
            'build button info:
            btn.Text = "ON"
            btn.BackColor = SystemColors.GradientInactiveCaption
            btn.ForeColor = SystemColors.ControlText
            ' The button is shown disabled while SendCmdWait runs and is enabled again afterwards,
            ' which keeps it from being clicked mid-command.
            btn.Enabled = False
            DoLaserPointerButton(btn)
            'send buttono command:
            SendCmdWait(CMD.LO, CmdDelay)
            btn.Enabled = True
            DoLaserPointerButton(btn)
        Else    'On
            'Turn it OFF:
            btn.Text = "OFF"
            btn.BackColor = Color.Red
            btn.ForeColor = Color.WhiteSmoke
            btn.Enabled = False
            DoLaserPointerButton(btn)
            'Send LaserPointer On Command:
            SendCmdWait(CMD.LI, CmdDelay)
            btn.Enabled = True
            DoLaserPointerButton(btn)
        End If    ' ON
    End Sub

    Private Sub DoLaserPointerOff()
        ' No Enabled value is set on this new Button, so the copy leaves btnLaserPointer enabled.
        Dim btn As New Button
        'Send LaserPointer Off Command first (shouldn't need to do, but that way we always know the state):
        SendCmdWait(CMD.LO, CmdDelay)
        ' The caption is only changed when it still reads "OFF", so the button reads "ON" after
        ' every call.
        If btnLaserPointer.Text = "OFF" Then
            'Turn it ON:
            btn.Text = "ON"
            btn.BackColor = SystemColors.GradientInactiveCaption
            btn.ForeColor = SystemColors.ControlText
            DoLaserPointerButton(btn)
        End If ' ON

    End Sub

    Public WriteOnly Property CmdsIndicator As Boolean
        Set(value As Boolean)
            rdoCmds.Checked = value
            ' DoEvents repaints the indicator at once, but it also lets other queued events run
            ' inside this setter.
            Application.DoEvents()
            ' Setting False does not stop Timer1, so a tick that is already scheduled will still
            ' clear lblRx.
            If value Then Timer1.Start()
        End Set
    End Property

    Sub UpdateStatusBar(ByVal info As String)
        ToolStripStatusLabel1.Text = info
    End Sub

    'S200
    Public Sub UpdateMultiDistanceS200(ByRef distance As Support.MultiMeasItem)
        Try
            'Get current loop range settings:
            '--------------------------------
            Dim range_4mA As Single, range_20mA As Single
            Dim false_ma4 As Single, false_ma20 As Single
            Dim range_high As Single, range_low As Single
            Dim cur_calc As Single
            ' The end of the loop range with the larger distance is taken as the empty-tank
            ' distance (range_high). When the 4 mA distance is the larger one, CURRENT_MIN goes to
            ' the 4 mA end; otherwise CURRENT_MAX does.
            range_4mA = CSng(Val(S200_CurrentSettings.CurrentLoopSetting.Range_4mA))
            range_20mA = CSng(Val(S200_CurrentSettings.CurrentLoopSetting.Range_20mA))
            'Normal analog output: (Low distance = low current; High distance = High current)
            If range_4mA > range_20mA Then
                false_ma4 = CURRENT_MIN
                false_ma20 = CURRENT_MAX
                range_high = range_4mA
                range_low = range_20mA
            Else
                false_ma4 = CURRENT_MAX
                false_ma20 = CURRENT_MIN
                range_high = range_20mA
                range_low = range_4mA
            End If
            ' With Range_4mA 10 and Range_20mA 2, range_high is 10, range_low is 2 and Cur_Range
            ' is 8.
            Dim Cur_Range As Single = range_high - range_low

            'send distance info:
            If distance.MeasItem(0).Distance = "ER" Then
                'display error values:
                Me.lblDiffSurface.Text = distance.MeasItem(0).Distance
                ' On an "ER" reading the level labels are blanked, and cur_calc and false_ma4 are
                ' both set to 0, so the current computed below is 0. The range check then replaces
                ' it with an error current whenever 0 lies below CURRENT_MIN.
                Me.lblLiquidLevel.Text = String.Empty
                Me.lblPercentLiquidLevel.Text = String.Empty
                Me.lblPowerIntensity.Text = String.Empty
                Me.lblPowerIntensityVal.Text = String.Empty
                cur_calc = 0.0F
                false_ma4 = 0.0F
            Else
                'Get tank level and percent:
                '===========================
                Dim Last_surface As Single
                Last_surface = CSng(Val(distance.MeasItem(0).Distance))
                Dim Liquid_Level As Single
                ' Level is measured up from range_high. With range_high 10 and a distance of 4,
                ' the level is 6, which is 6 / 8 = 75% of an 8-unit range.
                Liquid_Level = range_high - Last_surface
                Dim un As String
                un = distance.MeasItem(0).Units
                If un = "F" Then un = "FT"
                un = " " & un
                ' Two decimals are shown as "0.0#"; any other decimal setting allows up to three.
                If S200_CurrentSettings.MeasureUnitsDecimals = 2 Then
                    Me.lblDiffSurface.Text = String.Format("{0:0.0#}{1}", Last_surface, un)
                    Me.lblLiquidLevel.Text = String.Format("{0:0.0#}{1}", Liquid_Level, un)
                Else
                    Me.lblDiffSurface.Text = String.Format("{0:0.0##}{1}", Last_surface, un)
                    Me.lblLiquidLevel.Text = String.Format("{0:0.0##}{1}", Liquid_Level, un)
                End If
                Dim LL_percent As Single
                ' A zero or negative range gives 0% rather than a division by zero.
                If Cur_Range > 0 Then
                    LL_percent = Liquid_Level / Cur_Range * 100.0F 's200
                Else
                    LL_percent = 0.0F
                End If
                Me.lblPercentLiquidLevel.Text = String.Format("{0:0}%", LL_percent)   's200
                ShowTankLevel(CInt(LL_percent))

                Dim Cur_power As Integer             's200
                Cur_power = CInt(Val(distance.Strength.Strength))
                Me.lblPowerIntensity.Text = MapPowerIntensityToQuality(Cur_power)
                Me.lblPowerIntensityVal.Text = distance.Strength.Strength
                ' PowerList holds a rolling window of at most POWER_LIST_MAX_SIZE readings. The
                ' oldest is removed before adding once the list is full.
                If PowerList.Count = POWER_LIST_MAX_SIZE Then PowerList.RemoveAt(0)
                PowerList.Add(Cur_power)
                vpgbPeak.Value = Cur_power
                ' The peak mark follows the largest reading in the window. Because the search
                ' starts from 0, a window of only negative readings puts the mark at 0.
                Dim i As Integer = 0
                For Each npower As Integer In PowerList
                    If npower > i Then i = npower
                Next
                PositionPeakMark(i)

                If Cur_Range > 0 Then
                    cur_calc = Liquid_Level / Cur_Range
                Else
                    cur_calc = 0.0F
                End If
                ' The level fraction is scaled by CURRENT_SPAN, so 75% becomes 0.75 ×
                ' CURRENT_SPAN.
                cur_calc = CURRENT_SPAN * cur_calc
            End If
            ' When the low-level end carries the larger current, the scaled value is subtracted
            ' from it. When it carries the smaller current, the value is added. If the two are
            ' equal, the value is left as the bare scaled fraction.
            If false_ma4 > false_ma20 Then
                cur_calc = false_ma4 - cur_calc
            ElseIf false_ma4 < false_ma20 Then
                cur_calc += false_ma4
            End If
            'Check for out-of-current-range errors:
            '--------------------------------------
            Select Case S200_CurrentSettings.CurrentLoopSetting.ErrorHandling
                ' Error mode "0" maps both under-range and over-range to ERROR_CURRENT_MAX, and
                ' "1" maps both to ERROR_CURRENT_MIN. Any other mode keeps the direction: low goes
                ' to ERROR_CURRENT_MIN and high to ERROR_CURRENT_MAX.
                Case "0"
                    If cur_calc < CURRENT_MIN Then
                        cur_calc = ERROR_CURRENT_MAX
                    ElseIf cur_calc > CURRENT_MAX Then
                        cur_calc = ERROR_CURRENT_MAX
                    End If
                Case "1"
                    If cur_calc < CURRENT_MIN Then
                        cur_calc = ERROR_CURRENT_MIN
                    ElseIf cur_calc > CURRENT_MAX Then
                        cur_calc = ERROR_CURRENT_MIN
                    End If
                Case Else
                    If cur_calc < CURRENT_MIN Then
                        cur_calc = ERROR_CURRENT_MIN
                    ElseIf cur_calc > CURRENT_MAX Then
                        cur_calc = ERROR_CURRENT_MAX
                    End If
            End Select
            'Set Distances colors for display:
            SetMeasurementColors(cur_calc)

            'Show current value after checks:
            lblLoopCurrent.Text = String.Format("{0:0.0} mA", cur_calc)
        Catch ex As Exception
            ' Any exception while updating is logged and also shown in a modal box, which pauses
            ' the display until it is closed.
            Dim theErrMsg As String
            theErrMsg = String.Format("UpdateMultiDistanceS200(): '{0}'", ex.Message)
            LogInfo(theErrMsg)
            MsgBox(theErrMsg, MsgBoxStyle.OkOnly, "UpdateMultiDistanceS200()")
        End Try

    End Sub


    'S200
    Private Sub SetMeasurementColors(ByVal calc_cur As Single)
        ' This receives the current after the error substitution, so the labels turn red only if
        ' that substituted value still lies outside CURRENT_MIN to CURRENT_MAX.
        If calc_cur < CURRENT_MIN OrElse calc_cur > CURRENT_MAX Then
            SetMeasurementColors(True)
        Else
            SetMeasurementColors(False)
        End If
    End Sub

    Private Sub SetMeasurementColors(ByVal err_colors As Boolean)
        If err_colors Then
            Me.lblDiffSurface.BackColor = Color.Red
            Me.lblDiffSurface.ForeColor = Color.White
            Me.lblLiquidLevel.BackColor = Color.Red
            Me.lblLiquidLevel.ForeColor = Color.White
            Me.lblPercentLiquidLevel.BackColor = Color.Red
            Me.lblPercentLiquidLevel.ForeColor = Color.White
            Me.lblLoopCurrent.BackColor = Color.Red
            Me.lblLoopCurrent.ForeColor = Color.White
        Else
            Me.lblDiffSurface.BackColor = Color.White
            Me.lblDiffSurface.ForeColor = Color.Black
            Me.lblLiquidLevel.BackColor = Color.White
            Me.lblLiquidLevel.ForeColor = Color.Black
            Me.lblPercentLiquidLevel.BackColor = Color.White
            Me.lblPercentLiquidLevel.ForeColor = Color.Black
            Me.lblLoopCurrent.BackColor = Color.White
            Me.lblLoopCurrent.ForeColor = Color.Black
        End If
    End Sub
    Private Sub ShowTankLevel(ByVal Tanklevel As Integer)
        With vpbgLevel
            ' The level is clamped to the range Minimum + 1 through Maximum. On a 0–100 bar, -5
            ' shows as 1 and 130 shows as 100.
            Tanklevel = Math.Max(.Minimum + 1, Tanklevel)
            Tanklevel = Math.Min(Tanklevel, .Maximum)
            .Value = Tanklevel
            .Refresh()
        End With
    End Sub

    Private Sub PositionPeakMark(ByVal power As Integer)
        lblPowerPeak.Left = Map(power)
    End Sub

    ''' <summary>
    ''' Linearly maps a power value from the peak bar's value range onto the bar's own pixel span
    ''' from Left to Right, so the mark lines up with the bar.
    ''' </summary>
    Private Function Map(ByVal power As Integer) As Integer
        Dim PowerSpan As Integer
        Dim RangeSpan As Integer
        Dim PowerMin As Integer
        Dim PowerMax As Integer
        Dim RangeMin As Integer
        Dim RangeMax As Integer
        PowerMin = vpgbPeak.Minimum
        PowerMax = vpgbPeak.Maximum
        RangeMin = vpgbPeak.Left
        RangeMax = vpgbPeak.Right
        PowerSpan = PowerMax - PowerMin
        RangeSpan = RangeMax - RangeMin
        ' With Minimum 0, Maximum 100, Left 20 and Right 220, a power of 50 gives 50 × 200 / 100 +
        ' 20 = 120. If Minimum equals Maximum, the Double division is not finite and CInt throws.
        Return CInt(((power - PowerMin) * RangeSpan) / PowerSpan + RangeMin)
    End Function

    Private Function CheckTheCRC(ByRef Input_data As String, ByRef msg() As String) As Boolean
        ' Only the five listed models are CRC-checked, and only while CheckResponseCRCFlag is set.
        ' Every other case returns True.
        Select Case TestModel
            Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
             Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330 'True Series
                ' CRC check:
                If CheckResponseCRCFlag Then
                    Dim thecrc As String
                    Dim theerr As String
                    ' The CRC covers the data before the first "*". With no "*", or a "*" in first
                    ' position, the check is skipped and the reply is accepted.
                    Dim loc As Integer = Input_data.IndexOf("*")
                    If loc > 0 Then
                        thecrc = DoCrc16(Input_data, loc)
                        ' The expected value is compared with the last field of the split reply,
                        ' so msg must hold at least one element.
                        If thecrc <> msg(msg.Length - 1) Then
                            ' The logged text puts "$" in front of the data.
                            theerr = String.Format("Invalid CRC: '{0}{1}', expecting '{2}'", "$", Input_data, thecrc)
                            LogInfo(theerr)
                            Debug.Print(theerr)
                            DoErrorBeep()
                            Return False
                        End If
                    End If
                End If
            Case Else
                'Unsupported S2xx or False-S3xx
        End Select
        Return True
    End Function

    Private Function CheckTheChecksum(ByRef Input_data As String, ByRef msg() As String) As Boolean
        Dim lrc As Byte = 0
        ' The checksum is the XOR of every character code before the first "*"; for "AB*" it is
        ' 0x41 XOR 0x42 = 0x03.
        Dim loc As Integer = Input_data.IndexOf("*")
        If loc > 0 Then
            For i As Integer = 0 To loc - 1
                lrc = lrc Xor CByte(Asc(Input_data(i)))
            Next
        End If
        ' The checksum is formatted as two uppercase hex digits, so "03" must match the last reply
        ' field exactly. With no "*", or a "*" at index 0, the checksum is 0 and "00" is expected.
        Dim checksum As String = String.Format("{0:X2}", lrc)

        If checksum <> msg(msg.Length - 1) Then
            Dim theerr As String = String.Format("Invalid Checksum: '{0}{1}', expecting '{2}'", "$", Input_data, checksum)
            LogInfo(theerr)
            Debug.Print(theerr)
            DoErrorBeep()
            Return False
        Else
            Return True
        End If

    End Function

End Class
