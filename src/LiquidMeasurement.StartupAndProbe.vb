#Region " Imports "

Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Text

#End Region ' Imports

Partial Public Class LiquidMeasurement
    Inherits System.Windows.Forms.Form

#Region " Declarations "

    Friend Shared UploadingSettings As Boolean = False  'Start with assuming we are downloading settings.
    Public Shared TestModel As Integer = TALMERO_UNKNOWN
    Friend Shared ResponseID As Integer = 9999
    Public Shared PasswordNeeded As Boolean = True
    Friend Shared CurrentCmdTable As CmdItem() = Nothing   'This will hold whether we are using the original set or S plus set as needed by the unit.

#Region " Timers "

#End Region 'Timers

#End Region ' Declarations

#Region "Device Detection Code"

    Protected Overrides Sub WndProc(ByRef m As System.Windows.Forms.Message)
        ' The base handler runs first so default message processing is kept, and device changes
        ' are handled after it.
        MyBase.WndProc(m)
        Select Case m.Msg
            Case &H219 'WM_DEVICECHANGE
                OnDeviceChange(m.WParam, m.LParam)
            Case Else
                ' Nothing to do here, yet
        End Select
    End Sub 'WndProc

    Private Sub OnDeviceChange(ByVal wParam As IntPtr, ByVal lParam As IntPtr)
        Dim eventType As Integer = wParam.ToInt32
        Select Case eventType
            ' Only arrival and remove-complete events trigger a port rescan; all other device
            ' events are ignored.
            Case &H8000 'DBT_DEVICEARRIVAL
                Debug.Print("DBT_DEVICEARRIVAL")
                ProcessConnectChange(eventType, lParam)
            Case &H8004 'DBT_DEVICEREMOVECOMPLETE
                Debug.Print("DBT_DEVICEREMOVECOMPLETE")
                ProcessConnectChange(eventType, lParam)
        End Select
    End Sub 'OnDeviceChange

    Private Sub ProcessConnectChange(ByVal event_type As Integer, lParam As IntPtr)
        Dim OrigComPorts As String() = New String(-1) {} ' Initialize array to contain zero strings
        Dim NewComPorts As String() = New String(-1) {}
        Dim UpdateMenu As Boolean = False
        Dim prevComPort As String = String.Empty
        'Use dbcch_devicetype to interpret the rest of the structure
        Dim BroadcastHdr As New WndProc.DEV_BROADCAST_HDR
        Dim devInf As New WndProc.DEV_BROADCAST_DEVICEINTERFACE_1
        Dim portInfo As New WndProc.DEV_BROADCAST_PORT
        Dim changes As String = String.Empty

        ' The header is read first because its dbch_devicetype decides which structure layout the
        ' rest of lParam has; only types 5 and 3 are decoded further.
        Marshal.PtrToStructure(lParam, BroadcastHdr)
        If BroadcastHdr.dbch_devicetype = 5 Then 'DBT_DEVTYP_DEVICEINTERFACE
            'Dev Numbers 
            Marshal.PtrToStructure(lParam, devInf)
            Dim strname As String
            strname = New String(devInf.dbcc_name)
            ' dbcc_name is a fixed-size character buffer, so the name is cut at the first null to
            ' drop the padding.
            Dim endpos As Integer = strname.IndexOf(Chr(0))
            If endpos <> -1 Then strname = strname.Substring(0, endpos)
            If event_type = &H8004 Then 'DBT_DEVICEREMOVECOMPLETE
                changes = "Device """ & strname & """ was removed"
                Debug.Print(changes)
                FilesSupport.LogInfo(changes)
            ElseIf event_type = &H8000 Then 'DBT_DEVICEARRIVAL
                changes = "Device """ & strname & """ arrived"
                Debug.Print(changes)
                FilesSupport.LogInfo(changes)
            End If
        ElseIf BroadcastHdr.dbch_devicetype = 3 Then 'DBT_DEVTYP_PORT
            Dim structSize As Integer = Marshal.ReadInt32(lParam)
            Dim strdevicename As New StringBuilder
            ' Offset 12 skips the three 32-bit header fields (size, device type, reserved). The
            ' first Int32 at lParam is the total structure size, so bytes 12 to size-1 hold the
            ' port name.
            Dim nameOffset As Integer = 12
            For i As Integer = nameOffset To structSize - 1
                strdevicename.Append(ChrW(Marshal.ReadByte(lParam, i)))
            Next
            Debug.Print(strdevicename.ToString())
        End If

        ' The port lists must be captured before RefreshComPorts, or the old and new lists would
        ' be the same and no change could be found.
        prevComPort = Model.ComPort
        OrigComPorts = ComSerial.FullPortNames ' Store current COM ports
        ComSerial.RefreshComPorts()  ' Get current COM ports
        NewComPorts = ComSerial.FullPortNames

        ' Only the count of ports is compared, and Exit For below stops at the first difference,
        ' so each message handles at most one removed or added port.
        If event_type = &H8004 AndAlso OrigComPorts.Length > NewComPorts.Length Then
            For Each port As String In OrigComPorts
                If Array.IndexOf(NewComPorts, port) < 0 Then
                    ' Current original COM port is not in the new COM port array, 
                    ' so it must have been removed.
                    UpdateMenu = True
                    changes = String.Format("Removed COM Port: {0}", port)
                    Debug.Print(changes)
                    FilesSupport.LogInfo(changes)

                    ' A failure while closing a port that has vanished is logged and ignored, so
                    ' the rest of the removal handling still runs.
                    Try
                        If ComSerial.ComPort = Serial.StripComPortName(port) Then
                            If ComSerial.IsOpen Then ComSerial.ClosePort()
                        End If
                    Catch ex As Exception
                        changes = String.Format("ProcessConnectChange(): {0}", (ex.Message & ex.StackTrace))
                        changes &= vbNewLine & String.Format("IsOpen()={0}", ComSerial.IsOpen)
                        Debug.Print(changes)
                        changes &= vbNewLine & "Known expected exception on Windows 7 - ignored!"
                        FilesSupport.LogInfo(changes)
                    End Try

                    ' The connection is only dropped when the removed port is the one in use.
                    ' Timer3 is restarted so its interval counts from this removal, with
                    ' RemovedPort set for it.
                    If ComSerial.ComPort = Serial.StripComPortName(port) AndAlso IsConnected() Then
                        AdjustConnectionState(False)
                        Timer3.Stop()
                        RemovedPort = port
                        Timer3.Start()
                    End If
                    Exit For
                End If
            Next 'port
        ElseIf event_type = &H8000 AndAlso OrigComPorts.Length < NewComPorts.Length Then
            For Each port As String In NewComPorts
                If Array.IndexOf(OrigComPorts, port) < 0 Then
                    ' Current new COM port is not in the original COM port array, 
                    ' so it must have been added.
                    UpdateMenu = True
                    changes = String.Format("Added COM Port: {0}", port)
                    Debug.Print(changes)
                    FilesSupport.LogInfo(changes)
                    Exit For
                End If
            Next 'port
        ElseIf event_type = &H8000 Then
            UpdateMenu = True
        Else
            UpdateMenu = False
        End If

        If UpdateMenu Then
            ' The previous port is passed so the menu can keep the user's selection when it still
            ' exists.
            AddComPortMenuItems(NewComPorts, prevComPort)
            CheckComPorts()
        End If
    End Sub 'ProcessConnectChange

    Private Function RegisterNotification(ByRef guid As Guid) As IntPtr
        'RegisterDeviceNotification
        Dim devBroadcastDeviceInterface As New WndProc.DEV_BROADCAST_DEVICEINTERFACE()
        ' dbcc_size must be the marshaled size of the structure, not the managed one.
        devBroadcastDeviceInterface.dbcc_size = Marshal.SizeOf(devBroadcastDeviceInterface)
        devBroadcastDeviceInterface.dbcc_devicetype = 5 'DBT_DEVTYP_DEVICEINTERFACE
        devBroadcastDeviceInterface.dbcc_reserved = 0
        devBroadcastDeviceInterface.dbcc_classguid = guid

        Dim devBroadcastDeviceInterfaceBuffer As IntPtr = Marshal.AllocHGlobal(devBroadcastDeviceInterface.dbcc_size)
        Marshal.StructureToPtr(devBroadcastDeviceInterface, devBroadcastDeviceInterfaceBuffer, True)

        ' [in] Handle to the window that will receive device events.
        Dim RegistrationHandle As IntPtr = Liquid_Measurement_Sensor.WndProc.RegisterDeviceNotification(Me.Handle, devBroadcastDeviceInterfaceBuffer, 0) 'DEVICE_NOTIFY_WINDOW_HANDLE

        'Marshal data from the unmanaged block back to the managed object.
        Marshal.PtrToStructure(devBroadcastDeviceInterfaceBuffer, devBroadcastDeviceInterface)
        Marshal.FreeHGlobal(devBroadcastDeviceInterfaceBuffer)
        Return RegistrationHandle
    End Function 'RegisterNotification

    Private Sub RegisterDevices()
        'RegisterDeviceNotification
        Dim hNotify As IntPtr
        ' hNotifyDevNodes must have at least as many slots as GuidInterfaceList; slot i holds the
        ' handle for GUID i.
        For i As Integer = 0 To GuidInterfaceList.Length - 1
            hNotify = RegisterNotification(GuidInterfaceList(i))
            hNotifyDevNodes(i) = hNotify
            Debug.Print(hNotify.ToString)
        Next i
    End Sub 'RegisterDevices

    Private Sub UnRegisterDevices()
        'UnRegister
        Dim hNotify As IntPtr
        For i As Integer = 0 To hNotifyDevNodes.Length - 1
            hNotify = hNotifyDevNodes(i)
            ' Zero handles come from failed registrations and are skipped.
            If hNotify <> IntPtr.Zero Then Liquid_Measurement_Sensor.WndProc.UnregisterDeviceNotification(hNotify)
        Next
    End Sub 'UnRegisterDevices

#End Region 'Device Detection Code

#Region " Form Related "

    Private Sub LiquidMeasurement_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CloseDownProgram()
    End Sub 'LiquidMeasurement_FormClosing

    Private Sub LiquidMeasurement_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        ' For Mono's quit message, which goes to the main form's window while there is a main form
        ' and is lost when that window is already gone; with none it goes to a window that stays.
        ' Disposed follows every close, Application.Exit's too (it raises no FormClosed).
        My.Application.ApplicationContext.MainForm = Nothing
        Application.ExitThread()
    End Sub 'LiquidMeasurement_Disposed

    Public Sub CloseDownProgram()
        ' Registrations are removed first so no device message arrives while the port and settings
        ' are being shut down.
        UnRegisterDevices() 'Prevents the received messages from causing problems after the form is gone
        ' ComSerial is Nothing when Init stopped for lack of COM ports; in that case nothing is
        ' stopped, saved or logged.
        If ComSerial IsNot Nothing Then
            Timer1.Stop()
            Timer2.Stop()
            Timer3.Stop()
            StopCheckConnectedTimer()
            ComSerial.CloseHandler()
            Model.StartupPosition = Me.Location
            Model.SaveTheData()  ' Save the INI parameters
            FilesSupport.LogInfo("Ended" & vbNewLine)
        End If
    End Sub 'CloseDownProgram

#End Region ' Form Related

#Region " Support Methods "

    Private Sub LiquidMeasurement_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' InStartup is cleared only after Init, so code that checks it sees startup for the whole
        ' of Init.
        Init(VERSION)
        InStartup = False
    End Sub 'LiquidMeasurement_Load

    Private Sub Init(ByVal vers As String)
        Model.VersionString = vers  'Save version number for display.
        PowerList.Clear()

        ' Registration needs Me.Handle, so it must run from Load or later, not in the constructor.
        RegisterDevices()   'Used to detect Com Port device additions & removals.
        ComSerial = New Serial
        ComSerial.Init(AddressOf ShowRxData)

        If ComSerial.PortNames.Length < 1 Then 'No COM ports could be found on the users PC
            Dim msg As String = "No COM Ports found on PC!" & vbNewLine
            msg &= "In order to run, this program requires at least one COM port."
            MsgBox(msg, MsgBoxStyle.Critical, "Check COM Ports")
            ' Clearing ComSerial makes CloseDownProgram skip saving the INI when the form closes
            ' during this exit.
            ComSerial = Nothing
            Me.WindowState = FormWindowState.Minimized
            Application.Exit()
            Exit Sub
        End If

        Commands.Init(Me, ComSerial)
        theLiquidSenseSettings = New LiquidSenseSetting
        Timer1.Interval = CMD_INDICATOR_TIMEOUT
        Timer2.Interval = CMD_INDICATOR_TIMEOUT
        Timer3.Interval = CMD_INDICATOR_TIMEOUT
        Timer4.Interval = CONNECTED_CHECK_INTERVAL
        ' ReDim with upper bound 4 gives five entries, 0 to 4.
        ReDim MultiMeasurement.MeasItem(4)

        Dim inifile As String = GetLocalFilePath(".INI")
        Model.Init(inifile)

        ' A negative X means no saved position, so the designer location is kept.
        If Model.StartupPosition.X >= 0 Then Me.Location = Model.StartupPosition
        If Model.LogFilePath = "." Then Model.LogFilePath = Model.AppPath  'Handle case where old file has period.
        Model.TheLogFile = Path.Combine(Model.LogFilePath, LOGFILE_NAME)
        FilesSupport.LogInfo("Started - " & vers)

        If Model.S200_Password = String.Empty Then Model.S200_Password = "admin"

        For idx As Integer = 0 To UBound(S200_Module.SettingsCmdsS200)
            If S200_Module.SettingsCmdsS200(idx).Cmd = S200_Module.Commands.ENTER_PASSWORD_NO_ECHO_CMD Then
                Exit For
            End If
        Next

        ControlsInit()
        If CheckComPorts() Then
            If Array.IndexOf(ComSerial.PortNames, Model.ComPort) = -1 Then  'The stored com port does not exist
                Model.ComPort = String.Empty
            End If
            AddComPortMenuItems(ComSerial.FullPortNames, Model.ComPort)
            AddBaudRateMenuItems(Model.BaudRates, Model.BaudRate)
            ClearItemVals()

            SetDevicePictureInfo(Model.DevicePicture)
        Else
            Application.Exit()
        End If

        ' Model.CmdDelay is only known after Model.Init, so these lines replace the intervals set
        ' above.
        Timer2.Interval = CMD_INDICATOR_TIMEOUT
        Timer2.Interval = Model.CmdDelay
        Timer3.Interval = Model.CmdDelay
        Timer4.Interval = CONNECTED_CHECK_INTERVAL
    End Sub 'Init

    Private Sub ControlsInit()
        ClearScreenMeasurementData()
        lblTalmeRoSensor.Text = String.Empty
        lblSerialNum.Text = String.Empty
        lblFW_Vers.Text = String.Empty
        lbl4mADistance.Text = String.Empty
        lbl20mADistance.Text = String.Empty
        UpdateStatusBar("")

        lblLaserButtonHide.BringToFront()
        UpdateStatusBar(AWAIT_CONNECTION_TEXT)
    End Sub 'ControlsInit

    Private Sub ClearScreenMeasurementData()
        SetMeasurementColors(False)
        lblRx.Text = String.Empty
        lblDiffSurface.Text = String.Empty
        lblLiquidLevel.Text = String.Empty
        lblPercentLiquidLevel.Text = String.Empty
        lblPowerIntensity.Text = String.Empty
        lblPowerIntensityVal.Text = String.Empty
        vpgbPeak.Value = 0
        lblPowerPeak.Left = vpgbPeak.Left
        lblLoopCurrent.Text = String.Empty
        vpbgLevel.Value = 0
    End Sub 'ClearScreenMeasurementData

    Private Function GetLocalFilePath(ByVal Ext As String) As String
        Dim filePath As String = Application.ExecutablePath
        'For the files in the application folder we need to strip out the \bin\debug from this path - otherwise we 
        'end up with the file doing read or write in the bin\debug folder (which does not work well if you then update the 
        'program while the file is open)
        If Path.GetDirectoryName(filePath).ToUpper.EndsWith("BIN\DEBUG") OrElse
            Path.GetDirectoryName(filePath).ToUpper.EndsWith("BIN\RELEASE") Then
            filePath = My.Computer.FileSystem.CombinePath(Path.GetDirectoryName(filePath) & "..\..\..", Path.GetFileName(filePath))
        End If
        ' AppPath is set here as a side effect; Init relies on it when the log path is ".".
        Model.AppPath = Path.GetDirectoryName(filePath)
        ' For example, "Tool.exe" becomes "Tool.INI" in the same folder.
        filePath = Path.ChangeExtension(filePath, Ext)

        Return filePath
    End Function 'GetLocalFilePath

    Private Sub ClearItemVals()
        Model.CurrentUnit.FWdate = String.Empty
        Model.CurrentUnit.FWversion = String.Empty
        Model.CurrentUnit.VersionNum = 0.0
        Model.CurrentUnit.BuildNum = 0
        Model.CurrentUnit.Model = String.Empty
        Model.CurrentUnit.Product = String.Empty
        Model.CurrentUnit.SerialNum = String.Empty

        Model.DevicePicture.Model = String.Empty
        Model.DevicePicture.PC_ComPort = String.Empty
        Model.DevicePicture.PC_BaudRate = String.Empty
    End Sub 'ClearItemVals

    Private Function CheckComPorts() As Boolean
        Dim msg As String
        Dim comPorts As String() = Nothing
        comPorts = ComSerial.FullPortNames

        If comPorts Is Nothing OrElse comPorts.Length = 0 Then
            msg = "No COM Ports found on PC!" & vbNewLine
            msg &= "In order to run, this program requires at least one COM port."
            MsgBox(msg, MsgBoxStyle.Critical, "Check COM Ports")
            Return False
        Else
            Model.ComPortItems = New Dictionary(Of String, Integer)()
            Dim Port As String
            Dim StrippedName As String
            For Each Port In comPorts
                StrippedName = Serial.StripComPortName(Port)
                ' Add throws if two ports strip to the same name, so stripped names must be
                ' unique. The value added here is immediately replaced by MAX_BAUD.
                Model.ComPortItems.Add(StrippedName, Model.BaudRates(Model.BaudRates.Length - 1))
                Model.ComPortItems(StrippedName) = Model.MAX_BAUD
            Next Port
            Return True
        End If
    End Function 'CheckComPorts

#End Region ' Support Methods

#Region " ID Model Detector "

    'Returns the known integer value for the model of unit detected using the string passed to it from
    'the $ID command.
    Public Shared Function CheckIdModel(ByVal idprod As String, idmsg As String) As Integer
        'Order is important here
        If idmsg.Contains("S200") Then Return Model.CoreTypes.MODEL_S200
        ' A message holding several model names returns the first match in this order, e.g. one
        ' with both "S200" and "S210" gives 200.
        If idmsg.Contains("S210") Then Return Model.CoreTypes.MODEL_S210
        If idmsg.Contains("S230") Then Return Model.CoreTypes.MODEL_S230
        ' S300 and S310 are told apart only by the product string: a product ending in "-330"
        ' gives 330, anything else gives 310.
        If idmsg.Contains("S300") OrElse idmsg.Contains("S310") Then
            If idprod.EndsWith("-330") Then
                Return Model.CoreTypes.MODEL_S330
            Else
                Return Model.CoreTypes.MODEL_S310
            End If
        End If
        If idmsg.Contains("S310") Then Return Model.CoreTypes.MODEL_S310
        If idmsg.Contains("S330") Then Return Model.CoreTypes.MODEL_S330

        Return TALMERO_UNKNOWN 'not found
    End Function 'CheckIdModel

#End Region ' ID Model Detector

#Region " Retrieve and Process Code "

#Region "Cmd Code"

    Private Sub SendStop()
        Commands.SendCmdStr("$ST")
    End Sub 'SendStop

#End Region 'Cmd Code

#Region " Data Related "

    ''' <summary>
    ''' Process 0 runs the whole search. Processes 1 to 3 only store their value in ProbeResult, which ends
    ''' the wait loop of a search already in progress. Processes 1 and 3 also stop Timer3; process 2
    ''' does not.
    ''' </summary>
    Private Function ProbeUnit(ByVal Process As Integer) As Boolean
        'Look for the TalmeRo unit on all possible COM ports and baud rates
        Dim speedIdx As Integer
        Dim msg As String
        Dim PortNames As String() = New String(-1) {} ' Initialize ComPorts array to contain zero strings

        Select Case Process
            Case PROBE_START

                ' ProbeResult is reset so an abort left over from an earlier search does not end this
                ' search at once.
                ProbeResult = PROBE_START  'Init these here.
                Try
                    TestModel = TALMERO_UNKNOWN
                    Model.DevicePicture.Model = String.Empty '  no model was detected.
                    SetDevicePictureInfo(Model.DevicePicture)

                    ProbingUnit = True
                    ClearItemVals()
                    FilesSupport.LogInfo("Probing Unit Started")

                    Dim TempSelectPort As String = SelectedComPort 'Save so can be reset after we are complete
                    Dim TempSelectBR As Integer = Model.BaudRate
                    PortNames = ComSerial.FullPortNames
                    If PortNames.Length < 1 Then 'No COM ports could be found on the users PC
                        msg = "No COM Ports found on PC!" & vbNewLine
                        msg &= "In order to run, this program requires at least one COM port."
                        MsgBox(msg, MsgBoxStyle.Critical, "Check COM Ports")
                        ComSerial = Nothing
                        Application.Exit()
                        ' Environment.Exit ends the process at once, so the lines after it never
                        ' run.
                        Environment.Exit(0)
                        ProbingUnit = False
                        Return False
                    End If
                    ' Slot 0 of both arrays is kept for the selected port so it is tried first.
                    ' For example, ports COM1, COM3, COM4 with COM3 selected give COM3, COM1,
                    ' COM4. One slot more than the ports holds a selected port that is gone.
                    Dim CompressPortChoices(PortNames.Length) As String     'The list of com ports to try
                    Dim CompressPorts(PortNames.Length) As String           'The list of com ports only 
                    Dim idx As Integer = 0

                    For Each Port As String In PortNames                        'Get a list of all COM ports and build the array used to figure out which is the TalmeRo
                        If Not Model.UseBluetoothComPorts AndAlso Port.EndsWith(" BT") Then Continue For 'Skip BT ports if not using them

                        Dim strippedportname As String = Serial.StripComPortName(Port)
                        If idx = 0 Then  'Every time through the loop add the selectedcom, to make sure we try that first.
                            ' With no port selected, the first usable port takes the selected
                            ' role.
                            If TempSelectPort = Nothing Then TempSelectPort = strippedportname
                            CompressPorts(idx) = TempSelectPort
                            CompressPortChoices(idx) = TempSelectPort
                            idx += 1
                        End If

                        If strippedportname <> TempSelectPort Then
                            CompressPortChoices(idx) = Port
                            CompressPorts(idx) = strippedportname
                            idx += 1
                        Else ' Make sure first entry is the seleted com in case its another way we won't find it!
                            CompressPortChoices(0) = Port
                        End If
                    Next Port
                    ' Both arrays are trimmed to the number of ports actually kept; if every port
                    ' is a skipped BT port, both become empty.
                    ReDim Preserve CompressPortChoices(idx - 1)     'Make sure both arrays are the same size
                    ReDim Preserve CompressPorts(idx - 1)
                    ' The selected baud rate goes first, and the others fill from the end
                    ' backwards. For example, rates 9600, 19200, 38400, 115200 with 38400 selected
                    ' give 38400, 115200, 19200, 9600. This requires the selected rate to appear
                    ' exactly once in Model.BaudRates, or slot 0 is overwritten.
                    Dim ArraySpeeds(Model.BaudRates.Length - 1) As Integer                'Need to move the selected baudrate option to the front and try that first (speed up search)
                    ArraySpeeds(0) = TempSelectBR

                    speedIdx = UBound(Model.BaudRates)
                    For Each speed As Integer In Model.BaudRates
                        If speed <> TempSelectBR Then
                            ArraySpeeds(speedIdx) = speed
                            speedIdx -= 1
                        End If
                    Next speed

                    For x As Integer = 0 To UBound(ArraySpeeds)
                        For idx = 0 To UBound(CompressPorts)
                            ' An empty entry marks a port already ruled out, and it stays skipped
                            ' at every later baud rate.
                            If CompressPorts(idx) = String.Empty Then Continue For 'This COM Port has already been tried

                            If SelectComPort(CompressPorts(idx), ArraySpeeds(x)) Then
                                Dim attempts As Integer = 0
                                Do
                                    If ProbeResult <> PROBE_ABORT Then
                                        If Not Commands.SendCmd(PROBE_CMD) Then Exit Do
                                        Timer3.Interval = Model.CmdDelay
                                        Timer3.Start()

                                        If ProbeResult <> PROBE_ABORT Then
                                            ProbeResult = PROBE_START
                                            ' DoEvents lets the response handler and Timer3 run;
                                            ' they call ProbeUnit with 1, 2 or 3, which sets ProbeResult and
                                            ' ends this wait.
                                            Do While ProbeResult = PROBE_START
                                                Application.DoEvents()
                                            Loop
                                            ' if we are able to get a viable response then we have found the unit

                                        End If
                                    End If

                                    Select Case ProbeResult
                                        Case PROBE_RESP
                                            ' TestModel was reset to TALMERO_UNKNOWN when the search
                                            ' started, so only a model value set while command 0 is
                                            ' handled can pass the check below.
                                            Commands.SendCmdWait(0, Model.CmdDelay)
                                            Select Case TestModel
                                                Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
                                                 Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330  ' Want to accept S200, S210 S230 S310 S330 and 310 as passing
                                                    ProbingUnit = False
                                                    FilesSupport.LogInfo("Probing Unit Finished Successfully")
                                                    Return True
                                                Case Else
                                                    CompressPorts(idx) = String.Empty 'This port does not have the device on it so remove from being choice again
                                            End Select
                                            Exit Do

                                        Case PROBE_ABORT
                                            ' Pushing both loop variables past their bounds ends
                                            ' both For loops after Exit Do.
                                            idx = UBound(CompressPorts) + 1 'Make sure we exit both loops by making idx too big for outer loop.
                                            x = UBound(ArraySpeeds) + 1
                                            UpdateStatusBar("Connection Aborted!")
                                            Exit Do 'Out of both loops.

                                        ' Any result other than a reply or an abort counts as a failed try, and
                                        ' the port is left after three of them.
                                        Case Else
                                            attempts += 1 'Force an exit out of this loop if we have sent too many commands.
                                            If attempts > 2 Then Exit Do

                                    End Select
                                Loop
                            Else
                                CompressPorts(idx) = String.Empty 'This port does not have the device on it so remove from being choice again
                            End If
                            ' The bound check is needed because an abort leaves idx past the end
                            ' of the array.
                            If idx <= UBound(CompressPorts) AndAlso CompressPortChoices(idx).EndsWith(" BT") Then 'This is a removed bluetooth port, so remove from the search loop
                                CompressPorts(idx) = String.Empty
                            End If
                        Next idx
                    Next x
                    ' After a failed search, the port and baud rate selected before probing are
                    ' restored.
                    SelectComPort(TempSelectPort, TempSelectBR)
                    ProbingUnit = False
                Catch ex As Exception
                    msg = String.Format("ProbeUnit(): '{0}'", ex.Message & vbNewLine & ex.StackTrace)
                    FilesSupport.LogInfo(msg)
                    MsgBox(msg, MsgBoxStyle.OkOnly, "ProbeUnit()")
                    ProbingUnit = False
                End Try
                FilesSupport.LogInfo("ProbingUnit Finished Failed")
                Return False 'Show failure

            Case PROBE_RESP
                Timer3.Stop()
                ProbeResult = Process

            Case PROBE_TIMEOUT
                ProbeResult = Process

            Case PROBE_ABORT
                Timer3.Stop()
                ProbeResult = Process 'Done
        End Select

        ' This result only has meaning for Process 0; values 1 to 3 always return False.
        Return False 'Assume fail until proved otherwise!

    End Function 'ProbeUnit

    Private Sub RetrieveSettings()
        Dim errmsg As String
        ' InRetrieval blocks a second retrieval from starting while DoEvents inside ProbeUnit
        ' processes user input.
        If Not InRetrieval Then
            InRetrieval = True
            SetConnectCaption(False)

            If ProbeUnit(PROBE_START) Then 'This should open the port if not already opened!
                Me.Cursor = Cursors.Default

                UpdateStatusBar("Connected!")

                Select Case TestModel
                    Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
                     Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330  'List values that are allowed to upload data!
                        Me.Cursor = Cursors.WaitCursor
                        InitiateDoingSettings(S200_Module.SettingsCmdsS200)
                    Case Else
                        SetConnectCaption(True)
                End Select
            Else
                errmsg = "Failed to connect to known TalmeRo unit!"
                FilesSupport.LogInfo(errmsg)
                errmsg &= vbCrLf & vbCrLf & "Make sure of the following:" & vbCrLf
                errmsg &= "  - unit has serial cable connected to PC's selected COM port" & vbCrLf
                errmsg &= "  - unit is powered on" & vbCrLf
                errmsg &= "  - the COM port is not in use by another application" & vbCrLf
                Cursor = Cursors.Default
                MsgBox(errmsg, MsgBoxStyle.Critical, "Connection Failure")
                SetConnectCaption(True)
                UpdateStatusBar(AWAIT_CONNECTION_TEXT)
            End If
            InRetrieval = False
        End If
    End Sub 'RetrieveSettings

#End Region ' Data Related

#Region " Upload Data to the Unit "

    Private Sub HandleUploadChanges()
        ' HasChanges is set first so UploadChangedSettings sends the changed items.
        S200ChangedItems.HasChanges = True
        UploadChangedSettings()
    End Sub 'HandleUploadChanges

    Private Sub ClearChangedItems()
        S200ChangedItems.Clear()
    End Sub 'ClearChangedItems

#End Region ' Upload Data to the Unit

#End Region ' Retrieve and Process Code

#Region " Power Quality "

    Private Function MapPowerIntensityToQuality(ByVal pival As Integer) As String
        ' Select Case takes the first matching range, so the order of the ranges decides overlaps.
        ' Values below 0 or above every range return "Unknown".
        Select Case pival
            Case EXCELLENT_POWER_MIN To EXCELLENT_POWER_MAX
                Return "Excellent"
            Case GOOD_POWER_MIN To GOOD_POWER_MAX
                Return "Good"
            Case FAIR_POWER_MIN To FAIR_POWER_MAX
                Return "Fair"
            Case POOR_POWER_MIN To POOR_POWER_MAX
                Return "Poor"
            Case Else
                Return "Unknown"
        End Select
    End Function 'MapPowerIntensityToQuality

#End Region ' Power Quality

End Class ' LiquidMeasurement
