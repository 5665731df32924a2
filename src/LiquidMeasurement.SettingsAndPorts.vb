' Runs the settings and connection workflow of the liquid measurement form. It reacts when a table
' of settings commands has finished sending, and it starts or stops continuous measurement. It
' saves settings, replays them from a text file and forces a fixed set of sensor values, and it
' keeps the COM port and baud rate menus in step with the open serial port. Received serial text
' is buffered, cut into messages at carriage returns and marshalled onto the UI thread before
' ProcessReply handles it. Shared fields such as StartActive, UploadingSettings, CurrentCmdTable,
' ComPort and BaudRate link these steps.
Option Explicit On
Option Strict On

Imports System.IO

Partial Public Class LiquidMeasurement
  Inherits System.Windows.Forms.Form

#Region "Serial Received Message Thread Supporting Routines"

#Region "Settings Readback, Changes, Upload and Save Functions and Routines"

  ''' <summary>
  ''' Called once a command table has finished sending, and picks the next step by which table ran.
  ''' After factory defaults or an upload it stops measurement and rereads the settings with
  ''' SettingsCmdsS200. After that readback it checks the sensor before starting. After any other
  ''' table it just tries to start, without warnings.
  ''' </summary>
  Private Sub SettingsListSentCompleted()
    ' The changed and saving flags are cleared first, so a readback that follows starts with no
    ' pending changes.
    ClearChangedItems()
    SavingSettings = False
    SavingAllSettings = False

    ' Is compares object references, so the table object itself identifies which command list just
    ' ran.
    If CurrentCmdTable Is FactoryDefaultSettingsCmdsS200 Then
      DoStartStop(False, False)
      ClearScreenMeasurementData()
      InitiateDoingSettings(SettingsCmdsS200)

    ElseIf UploadingSettings Then
      ' Cleared before the reread so that its completion falls into the SettingsCmdsS200
      ' sensor-check branch rather than repeating this one.
      UploadingSettings = False
      ClearScreenMeasurementData()
      InitiateDoingSettings(SettingsCmdsS200)

    ElseIf CurrentCmdTable Is SettingsCmdsS200 Then

      Dim LogicalJumper As String = S200_CurrentSettings.LogicalJumper
      ' The sensor is accepted only with jumper "16" or "54" and firmware build 113 or later; e.g.
      ' jumper "16" with build 112 is rejected and the message lists only the firmware line.
      If (LogicalJumper = "16" OrElse LogicalJumper = "54") AndAlso CurrentUnit.BuildNum >= 113 Then
        DoConnectEnables(True)
        ClearScreenMeasurementData()

        ' Only bit 0 of AuxConfig is tested; when set, the laser pointer is enabled, and other
        ' bits are ignored here.
        If (S200_CurrentSettings.AuxBoardStatus.AuxConfig And &H1) <> 0 Then
          LaserPointerEnable = True
        End If

        ' warnmode is True so a sensor not in mode "4" shows instructions instead of silently
        ' staying stopped.
        DoStartStop(True, True)
        Cursor = Cursors.Default
      Else
        Cursor = Cursors.Default
        ' Each failed check adds its own line, so both reasons can appear in one message.
        Dim message As String = "Incorrect CYVONEX Liquid Measurement Sensor to use with this tool." & vbCrLf & vbCrLf
        If LogicalJumper <> "16" AndAlso LogicalJumper <> "54" Then
          message = message & " - Instrument does not support 4mA - 20mA current loop." & vbCrLf
        End If
        If CurrentUnit.BuildNum < 113 Then
          message = message & " - Instrument does not have the correct firmware." & vbCrLf
        End If
        MsgBox(message, MsgBoxStyle.Exclamation, "Sensor Check")
      End If

    Else

      DoStartStop(True, False)
      Cursor = Cursors.Default
    End If
  End Sub

  ''' <summary>
  ''' With start True, measurement begins only when MeasureMode is "4": command 56 with "0" is sent,
  ''' StartActive is set and the connection check begins. Otherwise warnmode chooses between a
  ''' message and doing nothing, and in the silent case StartActive is left as it was. With start
  ''' False, StartActive is cleared and command 57 is sent.
  ''' </summary>
  Private Sub DoStartStop(ByVal start As Boolean, ByVal warnmode As Boolean)

    If start Then

      If S200_CurrentSettings.MeasureMode = "4" Then
        SendCmd(56, "0")
        ' StartActive must be True before StartCheckConnectedTimer, which does nothing while it is
        ' False.
        StartActive = True
        StartCheckConnectedTimer()

      ElseIf warnmode Then
        StartActive = False
        Dim Warning As String = "Instrument is not in liquid measurement mode." + vbCrLf
        Warning = Warning + "Click 'Setup Settings' and then select 'Save Changes'." + vbCrLf
        Warning = Warning + "                    -or-" + vbCrLf
        Warning = Warning + "Select menu 'Configuration->Restore Factory Defaults'." + vbCrLf
        MsgBox(Warning, MsgBoxStyle.Exclamation, "Instrument Mode")
      End If

    Else
      StartActive = False
      SendCmd(57)
    End If
  End Sub

  ''' <summary>
  ''' Starts Timer4 only while measurement is active and the port is open; LatestSerialNum is
  ''' emptied before command 1 is sent, so a later value in it comes from the new reply.
  ''' </summary>
  Private Sub StartCheckConnectedTimer()
    If StartActive Then
      Debug.Print("Timer4.Start({0}) <------------------------------------------------------------------", Now)
      If ComSerial.IsOpen Then
        LatestSerialNum = String.Empty
        SendCmd(1)
        Timer4.Start()
      End If
    End If
  End Sub

  Private Sub StopCheckConnectedTimer()
    Timer4.Stop()
  End Sub

  ''' <summary>
  ''' Acts only for the five listed models and returns with no effect for any other. It marks
  ''' SavingAllSettings, stops measurement, sends command 0 with a CmdDelay wait, then starts
  ''' reading the full settings table.
  ''' </summary>
  Private Sub SaveConfigFile()

    Select Case TestModel
      Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
       Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
        SavingAllSettings = True
        Cursor = Cursors.WaitCursor
        DoStartStop(False, False)
        SendCmdWait(0, CmdDelay)
        InitiateDoingSettings(SettingsCmdsS200)
      Case Else : Exit Sub
    End Select
  End Sub

  ''' <summary>
  ''' Replays a settings file one line at a time. Blank lines and lines starting with the first
  ''' character of FILE_COMMENT_CHAR are skipped, lines starting with "$" are sent, and any other
  ''' line asks whether to go on. After the last line it flags changes and hands over to
  ''' HandleUploadChanges.
  ''' </summary>
  Private Sub UploadConfigFile(ByVal theconfigfile As String)

    Dim linenum As Integer = 0

    Select Case TestModel
      Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
       Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
        If PasswordNeeded Then
          ' The password command goes out before any file line, and only for the supported models
          ' when PasswordNeeded is set.
          SendCmdWait(S200_Module.Commands.ENTER_PASSWORD_NO_ECHO_CMD, "YOUR_DEVICE_PASSWORD", CmdDelay)
        End If
    End Select

    Cursor = Cursors.WaitCursor
    DoStartStop(False, False)

    Try
      Using FileReader As StreamReader = My.Computer.FileSystem.OpenTextFileReader(theconfigfile)

        Do While Not FileReader.EndOfStream
          linenum += 1
          ' Trimming first means leading spaces cannot hide a comment marker or the "$" prefix.
          Dim cmdline As String = FileReader.ReadLine().Trim()

          If cmdline = String.Empty OrElse cmdline.StartsWith(FILE_COMMENT_CHAR(0)) Then
            Continue Do
          End If

          If cmdline.Chars(0) = "$"c Then
            ' "$MU" lines get a 1200 wait, and DoStartStop(False) then sends command 57 again so
            ' measurement stays stopped for the rest of the file.
            If cmdline.StartsWith("$MU") Then
              SendCmdStrWait(cmdline, 1200)
              DoStartStop(False, False)
            Else
              SendCmdStr(cmdline)
            End If
            ' Each command is paced by Timer3: the loop pumps UI messages with DoEvents until
            ' Timer3.Enabled turns False, keeping the window responsive while it waits.
            Timer3.Start()
            Do While Timer3.Enabled
              Application.DoEvents()
            Loop
          Else
            Cursor = Cursors.Default
            Dim msg As String = String.Format("Line {0}: Invalid settings command!{1}{1}", linenum, vbCrLf)
            msg = msg & "Do you wish to continue?"
            ' DefaultButton2 makes No the default answer; on No, measurement is restarted and the
            ' remaining lines are not sent.
            If MsgBox(msg, MsgBoxStyle.YesNo Or MsgBoxStyle.Question Or MsgBoxStyle.Exclamation Or MsgBoxStyle.DefaultButton2, "Settings Command Check") = MsgBoxResult.No Then
              DoStartStop(True, False)
              Exit Sub
            End If
            Cursor = Cursors.WaitCursor
          End If
        Loop

        ' Val then CInt turns the stored baud text into a number, e.g. "115200" against a current
        ' 9600 marks the baud rate as changed.
        If CInt(Val(S200_CurrentSettings.BaudRate)) <> BaudRate Then
          S200ChangedItems.BaudRateChanged = True
        End If
        S200ChangedItems.SaveChangesChanged = True
        S200ChangedItems.HasChanges = True
        DoStartStop(False, False)
        ' Setting UploadingSettings here routes the later SettingsListSentCompleted call into its
        ' reread branch.
        UploadingSettings = True
        HandleUploadChanges()
      End Using

    Catch ex As Exception
      ' Any exception inside the Using block lands here, including one raised while sending. The
      ' text is logged and shown, then measurement is restarted.
      Cursor = Cursors.Default
      Dim msg As String = "Cannot read file: """ + theconfigfile + """!"
      msg = msg + vbCrLf + ex.Message
      LogInfo(msg)
      MsgBox(msg, MsgBoxStyle.Critical, "File Read")
      DoStartStop(True, False)
    End Try
  End Sub

  ''' <summary>
  ''' Forces each setting the tool depends on to a fixed value. The matching changed flag is raised
  ''' only when the current value differs, so the flags mark just the values that actually moved.
  ''' </summary>
  Private Sub CheckFixedSettingsItems()

    Dim args() As String = Nothing

    If S200_CurrentSettings.AdvancedSetting.CriterionFormat <> "0" Then
      S200_CurrentSettings.AdvancedSetting.CriterionFormat = "0"
      S200ChangedItems.AdvancedSettingsChanged = True
    End If

    If S200_CurrentSettings.BannerEnable <> "0" Then
      S200_CurrentSettings.BannerEnable = "0"
      S200ChangedItems.DisplayBannerChanged = True
    End If

    If S200_CurrentSettings.ErrorFormat <> "0" Then
      S200_CurrentSettings.ErrorFormat = "0"
      S200ChangedItems.ErrorMessageOutputFormatChanged = True
    End If

    If S200_CurrentSettings.AdvancedSetting.Mode200HzItems.DisplayIntensity <> "256" Then
      S200_CurrentSettings.AdvancedSetting.Mode200HzItems.DisplayIntensity = "256"
      S200ChangedItems.AdvancedSettingsChanged = True
    End If

    If S200_CurrentSettings.PowerOnTime <> "0" Then
      S200_CurrentSettings.PowerOnTime = "0"
      S200ChangedItems.TimeSincePowerOnChanged = True
    End If

    If S200_CurrentSettings.SDI12_HART_Setting.LogControl <> "0" Then
      S200_CurrentSettings.SDI12_HART_Setting.LogControl = "0"
      S200ChangedItems.SDI12_HART_SettingsChanged = True
    End If

    ' The fourth field is the literal ",0", not NoticeTempUnit, so a differing NoticeTempUnit
    ' alone triggers nothing. When any of the first three fields differ, all four are overwritten
    ' with 1,1,0,0.
    Dim temp As String = S200_CurrentSettings.SDI12_HART_Setting.Address + "," + S200_CurrentSettings.SDI12_HART_Setting.LoopMode + "," +
                          S200_CurrentSettings.SDI12_HART_Setting.BurstDisable + ",0"
    If temp <> "1,1,0,0" Then
      args = "1,1,0,0".Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
      S200_CurrentSettings.SDI12_HART_Setting.Address = args(0)
      S200_CurrentSettings.SDI12_HART_Setting.LoopMode = args(1)
      S200_CurrentSettings.SDI12_HART_Setting.BurstDisable = args(2)
      S200_CurrentSettings.SDI12_HART_Setting.NoticeTempUnit = args(3)
      S200ChangedItems.SDI12_HART_SettingsChanged = True
    End If

    If S200_CurrentSettings.LongRangeMode <> "0" Then
      S200_CurrentSettings.LongRangeMode = "0"
      S200ChangedItems.LongRangeScanModeChanged = True
    End If

    If S200_CurrentSettings.ManualStart <> "2" Then
      S200_CurrentSettings.ManualStart = "2"
      S200ChangedItems.ManualStartChanged = True
    End If

    If S200_CurrentSettings.MeasureMode <> "4" Then
      S200_CurrentSettings.MeasureMode = "4"
      S200ChangedItems.MeasurementModeChanged = True
    End If

    If S200_CurrentSettings.PPM <> "8" Then
      S200_CurrentSettings.PPM = "8"
      S200ChangedItems.PulsesPerMeasurementChanged = True
    End If

    ' Val normalises the numbers before comparing, e.g. "01" and "10.0" give "1,10" and count as
    ' already correct.
    temp = Val(S200_CurrentSettings.TripDistanceMinMax.Minimum).ToString + "," + Val(S200_CurrentSettings.TripDistanceMinMax.Maximum).ToString
    If temp <> "1,10" Then
      args = "1,10".Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
      S200_CurrentSettings.TripDistanceMinMax.Minimum = args(0)
      S200_CurrentSettings.TripDistanceMinMax.Maximum = args(1)
      S200ChangedItems.TripDistanceMinChanged = True
      S200ChangedItems.TripDistanceMaxChanged = True
    End If

    If S200_CurrentSettings.TemperatureComp <> "0" Then
      S200_CurrentSettings.TemperatureComp = "0"
      S200ChangedItems.TemperatureCompChanged = True
    End If

    ' Val(...).ToString turns "0.0" or an empty string into "0", so such values are left as they
    ' are.
    If Val(S200_CurrentSettings.WindowMinimumGate).ToString <> "0" Then
      S200_CurrentSettings.WindowMinimumGate = "0"
      S200ChangedItems.WindowMinimumGateChanged = True
    End If

    If S200_CurrentSettings.RemoteTrigger <> "0" Then
      S200_CurrentSettings.RemoteTrigger = "0"
      S200ChangedItems.RemoteTriggerChanged = True
    End If

    ' The comparison reads Max then Min while the assignment writes Min then Max; both targets are
    ' "0", so the order has no effect.
    temp = S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMax + "," + S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMin
    If temp <> "0,0" Then
      args = "0,0".Split(",".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
      S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMin = args(0)
      S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMax = args(1)
      S200ChangedItems.AdvancedSettingsChanged = True
    End If

    If S200_CurrentSettings.WindowTimeout <> "0" Then
      S200_CurrentSettings.WindowTimeout = "0"
      S200ChangedItems.WindowTimeoutChanged = True
    End If

    If Val(S200_CurrentSettings.WindowRange).ToString <> "0" Then
      S200_CurrentSettings.WindowRange = "0"
      S200ChangedItems.WindowRangeChanged = True
    End If
  End Sub

#End Region

#Region "Routines to Connect to A Sensor"

  ''' <summary>
  ''' Rebuilds the baud menu from the array. SelectedBaudRate stays -1 when baud is not in the list,
  ''' and a repeated rate would be checked once for each occurrence.
  ''' </summary>
  Private Sub AddBaudRateMenuItems(ByVal baudrates() As Integer, ByVal baud As Integer)

    BaudRateToolStripMenuItems.DropDownItems.Clear()
    SelectedBaudRate = -1

    For i As Integer = 0 To UBound(baudrates, 1)
      Dim item As New ToolStripMenuItem(baudrates(i).ToString(), Nothing, AddressOf BaudRateToolStripMenuItem_Click)
      If baudrates(i) = baud Then
        item.Checked = True
        SelectedBaudRate = baud
      End If
      BaudRateToolStripMenuItems.DropDownItems.Add(item)
    Next
  End Sub

  ''' <summary>
  ''' Names ending in " BT" are skipped unless UseBluetoothComPorts is set. Matching uses the
  ''' stripped port name, and an empty comport leaves every item unchecked.
  ''' </summary>
  Private Sub AddComPortMenuItems(ByVal portnames() As String, ByVal comport As String)

    COMPortToolStripMenuItems.DropDownItems.Clear()
    SelectedComPort = String.Empty

    For Each item As String In portnames
      If Not UseBluetoothComPorts AndAlso item.EndsWith(" BT") Then
        Continue For
      End If

      Dim menu As New ToolStripMenuItem(item, Nothing, AddressOf ToolStripComMenuItem_Click)
      menu.Checked = False
      If comport <> String.Empty AndAlso Serial.StripComPortName(item) = comport Then
        menu.Checked = True
        SelectedComPort = comport
      End If
      COMPortToolStripMenuItems.DropDownItems.Add(menu)
    Next
  End Sub

  ''' <summary>
  ''' ComPortItems(Port) is the highest baud the port allows; e.g. 115200 on a port limited to 57600
  ''' returns False before anything changes. Switching to a different port resets TestModel so the
  ''' model must be found again. If opening fails, ComPort and BaudRate keep their old values while
  ''' the device serial info stays cleared.
  ''' </summary>
  Private Function SelectComPort(ByVal Port As String, ByVal Baud As Integer) As Boolean

    Dim OK As Boolean = False

    If Baud <= ComPortItems(Port) Then
      If ComPort <> Port Then
        TestModel = TALMERO_UNKNOWN
      End If
      SetDeviceImageSerialInfo(String.Empty, -1)

      If ComSerial.SelectComPort(Port, Baud, ProbingUnit) Then
        ComPort = Port
        BaudRate = Baud
        SelectComBaudMenuItems(Port, Baud)
        SetDeviceImageSerialInfo(Port, Baud)

        OK = True
      End If
    End If

    Return OK
  End Function

  ''' <summary>
  ''' When the port is closed, all port items are unchecked and the user is told; the return value
  ''' is the open state after that.
  ''' </summary>
  Public Function CheckComPort() As Boolean

    If Not ComSerial.IsOpen Then
      SelectMenuCOMItem(String.Empty)
      MsgBox("You must select a COM Port to use!", MsgBoxStyle.OkOnly, "No COM Port Selected")
    End If

    Return ComSerial.IsOpen
  End Function

  Private Sub SelectComBaudMenuItems(ByVal Port As String, ByVal Baud As Integer)
    SelectMenuCOMItem(Port)
    SelectMenuBaudRateItem(Baud)
  End Sub

  ''' <summary>
  ''' Clears every check, then checks the first item whose stripped text equals Port. An empty or
  ''' unmatched Port leaves all items unchecked and SelectedComPort unchanged.
  ''' </summary>
  Private Sub SelectMenuCOMItem(ByVal Port As String)

    For Each item As ToolStripMenuItem In COMPortToolStripMenuItems.DropDownItems
      item.Checked = False
    Next

    If Port <> String.Empty Then
      For Each item As ToolStripMenuItem In COMPortToolStripMenuItems.DropDownItems
        If Port = Serial.StripComPortName(item.Text) Then
          item.Checked = True
          SelectedComPort = Port
          Exit For
        End If
      Next
    End If
  End Sub

  ''' <summary>
  ''' Matches on text, e.g. 9600 checks the item "9600"; with no match, every item is unchecked and
  ''' SelectedBaudRate is unchanged.
  ''' </summary>
  Private Sub SelectMenuBaudRateItem(ByVal Baud As Integer)

    For Each item As ToolStripMenuItem In BaudRateToolStripMenuItems.DropDownItems
      item.Checked = False
    Next

    For Each item As ToolStripMenuItem In BaudRateToolStripMenuItems.DropDownItems
      If Baud.ToString = item.Text Then
        item.Checked = True
        SelectedBaudRate = Baud
        Exit For
      End If
    Next
  End Sub

#End Region

#End Region

#Region "Received Data Handling, Processing And Displaying Routines"

  ''' <summary>
  ''' The Static buffer survives between calls, so a reply split across serial reads is joined
  ''' again. CR ends a message and LF is dropped. A buffer already at 255 characters on entry is
  ''' discarded.
  ''' </summary>
  Private Sub ShowRxData(ByVal theData As String)

    ' Buffer that keeps received characters between calls
    Static RxBuffer As New Text.StringBuilder("", 255)

    If RxBuffer.Length >= 255 Then
      RxBuffer.Length = 0
    End If

    For count As Integer = 0 To theData.Length - 1
      If theData.Chars(count) <> ControlChars.Cr AndAlso theData.Chars(count) <> ControlChars.Lf Then
        RxBuffer.Append(theData.Chars(count))
      ElseIf theData.Chars(count) = ControlChars.Cr Then
        ' A repeat of LastMsg is suppressed unless LastMsg is empty; a CR on an empty buffer
        ' passes an empty string on when LastMsg is empty.
        If LastMsg = String.Empty OrElse RxBuffer.ToString <> LastMsg Then
          ShowDataComm(RxBuffer.ToString())
        End If
        RxBuffer.Length = 0
      End If
    Next

  End Sub

  ''' <summary>
  ''' Invoke runs HandleRxData on the UI thread and blocks the serial thread until it has finished.
  ''' </summary>
  Private Sub ShowDataComm(ByRef theData As String)

    ' this runs on the serial port thread - controls can't be updated directly (cross-thread calls)
    If Me.InvokeRequired Then
      Invoke(threadSafeDelegate, theData)
    Else
      HandleRxData(theData)
    End If
  End Sub

  ''' <summary>
  ''' Logs the quoted text, passes it to ProcessReply, then empties LastMsg so ShowRxData suppresses
  ''' nothing against whatever it held.
  ''' </summary>
  Private Sub HandleRxData(ByRef theData As String)

    ' this runs on Main UI Thread

    Dim Msg As String = String.Format("'{0}'", theData)

    LogInfo(Msg)
    Debug.Print(CStr(Now) + ":" + Msg)
    ProcessReply(theData)
    LastMsg = String.Empty
  End Sub

#End Region

#Region "API File Menu Event Handlers"

#Region "API File Menu Picking Event Handlers"

#Region "Save Settings Menu Item Selection"

  ''' <summary>
  ''' Works only for the five supported models. An empty or cancelled comment prompt becomes
  ''' "{none}", and two spaces are put in front of the text. If the file dialog is cancelled, the
  ''' comment is kept but nothing is saved.
  ''' </summary>
  Private Sub SaveSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                            Handles SaveSettingsToolStripMenuItem.Click
    Select Case TestModel
      Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
       Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
      Case Else
        MsgBox("No TruSense unit detected to save settings from!", MsgBoxStyle.Exclamation, "Save Settings")
        Exit Sub
    End Select

    Dim Msg As String = "Enter information about the sensor settings to be saved." + vbCrLf
    Msg = Msg + "This information will be saved in the settings file above the settings values."
    SettingsFileUserComments = InputBox(Msg, "File Info", "")
    If SettingsFileUserComments.Trim() = String.Empty Then
      SettingsFileUserComments = "{none}"
    End If
    SettingsFileUserComments = "  " + SettingsFileUserComments

    With SaveFileDialog1
      .Title = "Select or enter the name of the settings file to save to."
      .InitialDirectory = AppPath
      .FileName = RecentConfigFilename
      .Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
      .FilterIndex = 1
      .OverwritePrompt = True

      If .ShowDialog() = Windows.Forms.DialogResult.OK Then
        RecentConfigFilename = .FileName
        SaveConfigFile()
      End If
    End With
  End Sub

#End Region

#Region "Upload Settings From File Menu Item Selection"

  Private Sub UploadSavedSettingsToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                            Handles UploadSavedSettingsToolStripMenuItem.Click
    ' Static keeps the last chosen file across clicks, so the dialog opens on it again.
    Static UploadConfigFileName As String = String.Empty

    Select Case TestModel
      Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
       Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
      Case Else
        MsgBox("No TruSense unit detected to upload settings to!", MsgBoxStyle.Exclamation, "Restore Settings")
        Exit Sub
    End Select

    With OpenFileDialog1
      .Title = "Select the settings file to upload."
      .InitialDirectory = AppPath
      .FileName = UploadConfigFileName
      .Filter = "txt files (*.txt)|*.txt|All files (*.*)|*.*"
      .FilterIndex = 1

      If .ShowDialog() = Windows.Forms.DialogResult.OK Then
        UploadConfigFileName = .FileName
        UploadConfigFile(.FileName)
      End If
    End With
  End Sub

#End Region

#Region "Exit Menu Item Selection"

  Private Sub ExitToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) _
                                            Handles ExitToolStripMenuItem.Click

    Application.Exit()
  End Sub

#End Region

#End Region

#Region "COM Port And Baud Rate Menu Item Selection Handlers"

  ''' <summary>
  ''' The check state is read before it changes. An unchecked port is opened at SelectedBaudRate if
  ''' the port allows that rate. A checked port is closed and its check removed.
  ''' </summary>
  Private Sub ToolStripComMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
    Dim item = CType(sender, ToolStripMenuItem)
    Dim checked = item.CheckState
    Dim theport As String = item.Text
    Dim Baud As Integer = SelectedBaudRate

    If checked = CheckState.Unchecked Then
      theport = Serial.StripComPortName(theport)
      If Baud <= ComPortItems(theport) Then
        StopCheckConnectedTimer()
        AdjustConnectionInfoState(False)
        SelectComPort(theport, Baud)
      Else
        MsgBox(String.Format("{0} not supported on {1}!", Baud, theport), MsgBoxStyle.Exclamation, "COM Port")
        Exit Sub
      End If
    Else
      ComSerial.Close()
    End If

    If checked = CheckState.Checked Then
      item.Checked = False
    End If
  End Sub

  Private Sub BaudRateToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs)
    Dim item = CType(sender, ToolStripMenuItem)
    ' CInt parses the menu text that AddBaudRateMenuItems built from integers.
    Dim baud As Integer = CInt(item.Text)
    Dim theport As String = SelectedComPort

    ' A baud rate change applies only when the checked menu port is the open port. Otherwise, and
    ' with no port selected yet, the click is ignored.
    If theport <> String.Empty AndAlso theport = ComPort Then
      If baud <= ComPortItems(theport) Then
        StopCheckConnectedTimer()
        AdjustConnectionInfoState(False)
        SelectComPort(ComPort, baud)
      Else
        MsgBox(String.Format("{0} not supported on {1}!", baud, ComPort), MsgBoxStyle.Exclamation, "Baud Rate")
      End If
    End If
  End Sub

#End Region

#End Region

End Class
