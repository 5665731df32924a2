Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports Microsoft.VisualBasic.FileIO
Imports System.IO
Imports System.Threading
Imports Liquid_Measurement_Sensor.FilesSupport
Imports Liquid_Measurement_Sensor.Support
Imports Liquid_Measurement_Sensor.S200_Module

Partial Public Class LiquidMeasurement
    Inherits System.Windows.Forms.Form

#Region "PROCESS RESPONSE METHOD"
    Private Sub ProcessReplyS200(ByVal Input_data As String)

        Dim X As Integer
        Dim Ct As String
        Dim Msg() As String = Nothing
        Dim MsgOK As Boolean = False
        Dim ErrMsg As String = String.Empty

        Input_data = Input_data.Trim
        If Input_data = String.Empty Then Exit Sub  'Ignore empty message

        Try

            '***************************************************************************************************
            '    RECEIVED Response MESSAGE
            '    CHECKS Response MESSAGE
            '    DOES RESPONSE ACCORDINGLY
            '***************************************************************************************************
            If Input_data.StartsWith("$") Then            'The response starts with a '$' that must be removed before processing

                'Remove the '$' 
                Input_data = Input_data.TrimStart("$".ToCharArray)

                'Split on ',', '*', '[', ']'
                Msg = Input_data.Split(",*[]".ToCharArray, StringSplitOptions.RemoveEmptyEntries)

                'Protection against bad responses.
                If (Not Msg Is Nothing) AndAlso (Msg.Length <> 0) Then

                    'Trims all strings from the array.
                    Dim UbMsg As Integer = UBound(Msg)
                    For X = 0 To UbMsg
                        Msg(X) = Msg(X).Trim()
                    Next

                    If Msg(0) = "PLTIT" Then
                        'Check checksum. 
                        If Not CheckTheChecksum(Input_data, Msg) Then
                            Exit Sub
                        End If
                    Else
                        'Check CRC.
                        If Not CheckTheCRC(Input_data, Msg) Then
                            Exit Sub
                        End If
                    End If

                    Select Case Msg(0) 'data type or event.
                        Case "OK"
                            If ProbingUnit Then ProbeUnit(PROBE_RESP)
                            MsgOK = True

                        Case "DF"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "DL"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "DS"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "RE"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "MEF"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "MEL"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "MES"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "MEB"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "PLTIT"
                            HandleMeasurementResponsesS200(Msg)
                            MsgOK = True

                        Case "ID"
                            MsgOK = CheckIDField(Msg)

                        Case "SN"
                            If Msg.Length = 3 Then
                                CurrentUnit.SerialNum = Msg(1)
                                SetDeviceIdInfo(CurrentUnit)
                                If SavingAllSettings Then WriteConfigFileHeader(CurrentUnit, SettingsFileUserComments)
                                ResponseID = 1
                                MsgOK = True
                            End If

                        Case "IS"
                            If Msg.Length = 5 Then
                                S200_CurrentSettings.InstrumentStatus.Laser = Msg(1)
                                S200_CurrentSettings.InstrumentStatus.SysError = Msg(2)
                                S200_CurrentSettings.InstrumentStatus.Password = Msg(3)

                                If Msg(3) = "0" Then
                                    PasswordNeeded = False
                                Else
                                    PasswordNeeded = True
                                End If

                                If Msg(2) <> "0" Then
                                    DoErrorBeep()
                                    ErrMsg = "System Error: " & Msg(2)
                                    LogInfo(ErrMsg)
                                    Debug.Print(ErrMsg)
                                End If

                                'Logging: Write to file commented!
                                If SavingAllSettings Then
                                    Ct = ("; '$" & Input_data & "'" & vbCrLf)
                                    Ct &= (";  - Laser = ")
                                    Select Case Msg(1)
                                        Case "0"
                                            Ct &= ("Idle")
                                        Case "1"
                                            Ct &= ("Firing")
                                    End Select
                                    LogConfigData(Ct)

                                    Ct = ";  - System Error = " 'No EOL here
                                    Select Case Msg(2)
                                        Case "0"
                                            Ct &= ("OK")
                                        Case Else
                                            DoErrorBeep()
                                            Ct &= (Msg(2))
                                            ErrMsg = "System Error: " & Msg(2)
                                            LogInfo(ErrMsg)
                                            Debug.Print(ErrMsg)
                                    End Select
                                    LogConfigData(Ct)

                                    Ct = ";  - Password: "
                                    Select Case Msg(3)
                                        Case "0"
                                            Ct &= ("Disabled")
                                        Case "1", "2"
                                            Ct &= ("Enabled")
                                        Case Else
                                            Ct &= ("Unknown")
                                    End Select
                                    LogConfigData(Ct & vbCrLf & "; ")
                                End If

                                ResponseID = 2
                                MsgOK = True
                            End If

                        Case "CO"
                            If Msg.Length = 5 Then
                                S200_CurrentSettings.GoParameters.Mode = Msg(1)                    'DO NOT EDIT THIS VALUE DIRECTLY. |
                                S200_CurrentSettings.GoParameters.Iterations = Msg(2)              'DO NOT EDIT THIS VALUE DIRECTLY. |
                                S200_CurrentSettings.GoParameters.UpdatePeriod = Msg(3)            'DO NOT EDIT THIS VALUE DIRECTLY. |
                                ResponseID = 6
                                MsgOK = True
                            End If

                        Case "HV"
                            'Tx Errors. Rx Errors. PWM Frequency. PWM Duty.
                            If Msg.Length <> 6 AndAlso Msg.Length <> 10 Then
                                'Leave MsgOK=False; will generate an error msg!
                            Else
                                MsgOK = True

                                If Msg.Length = 6 Then
                                    S200_CurrentSettings.HighVoltageStatus.TxErr = Msg(1)
                                    S200_CurrentSettings.HighVoltageStatus.TxMaxErr = String.Empty
                                    S200_CurrentSettings.HighVoltageStatus.RxErr = Msg(2)
                                    S200_CurrentSettings.HighVoltageStatus.RxMaxErr = String.Empty
                                    S200_CurrentSettings.HighVoltageStatus.PWM_Frequency = Msg(3)
                                    S200_CurrentSettings.HighVoltageStatus.PWM_Duty = Msg(4)
                                ElseIf Msg.Length = 10 Then
                                    S200_CurrentSettings.HighVoltageStatus.TxErr = Msg(2)
                                    S200_CurrentSettings.HighVoltageStatus.TxMaxErr = Msg(3)
                                    S200_CurrentSettings.HighVoltageStatus.RxErr = Msg(5)
                                    S200_CurrentSettings.HighVoltageStatus.RxMaxErr = Msg(6)
                                    S200_CurrentSettings.HighVoltageStatus.PWM_Frequency = Msg(7)
                                    S200_CurrentSettings.HighVoltageStatus.PWM_Duty = Msg(8)
                                End If
                                ResponseID = 4
                            End If

                        Case "OZ"
                            If Msg.Length = 3 Then
                                S200_CurrentSettings.Temperature = Msg(1) 'New format: [${0},{1}*{2}]'
                                MsgOK = True
                                ResponseID = 3
                            End If

                        Case "AU"
                            If Msg.Length = 5 Then
                                S200_CurrentSettings.AuxBoardStatus.AuxConfig = Convert.ToInt32(Msg(1), 16)
                                S200_CurrentSettings.AuxBoardStatus.WorkingConfig = Convert.ToInt32(Msg(2), 16)
                                S200_CurrentSettings.AuxBoardStatus.FactorySetting = Convert.ToInt32(Msg(3), 16)

                                'Set Test Model according to Factory Setting
                                If TestModel < Model.CoreTypes.MODEL_S310 Then
                                    DevicePicture.Model = "S200"

                                    If S200_CurrentSettings.AuxBoardStatus.FactorySetting And &H1 Then
                                        If S200_CurrentSettings.AuxBoardStatus.FactorySetting And &H6 Then
                                            TestModel = Model.CoreTypes.MODEL_S230
                                            DevicePicture.Model = "S230"
                                        End If
                                        If S200_CurrentSettings.AuxBoardStatus.FactorySetting And &H10 Then
                                            TestModel = Model.CoreTypes.MODEL_S210
                                            DevicePicture.Model = "S210"
                                        End If
                                    End If
                                End If

                                'Update identification label.
                                SetDevicePictureInfo(DevicePicture)
                                SetDeviceIdInfo(CurrentUnit)

                                'Update current values.
                                UpdateAuxBoardStatusS200(S200_CurrentSettings.AuxBoardStatus)
                                If SavingAllSettings Then
                                    Ct = FILE_COMMENT_CHAR(0) & " '$" & Input_data & "'"
                                    LogConfigData(Ct)
                                    Ct = String.Format(";  - Aux Board: {0}", S200_Module.GetAuxSettingString(S200_CurrentSettings.AuxBoardStatus.AuxConfig))
                                    LogConfigData(Ct)
                                    Ct = String.Format(";  - Working:   {0}", S200_Module.GetAuxSettingString(S200_CurrentSettings.AuxBoardStatus.WorkingConfig))
                                    LogConfigData(Ct)
                                    Ct = String.Format(";  - Factory:   {0}", S200_Module.GetAuxSettingString(S200_CurrentSettings.AuxBoardStatus.FactorySetting))
                                    LogConfigData(Ct & vbCrLf & "; ")
                                End If

                                ResponseID = 7
                                MsgOK = True
                            End If

                        Case "BA"
                            'IF UPLOADING the response is $BA,xxx
                            'IF DOWNLOADING the response is ['$,BA,115200.*'']
                            If Msg.Length = 3 Then
                                S200_CurrentSettings.BaudRate = Msg(1)

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 27
                                MsgOK = True
                            End If

                        Case "CE"
                            'IF UPLOADING the response is $CE,n.
                            'IF DOWNLOADING the response is ['$CE,0.*'']
                            If Msg.Length = 3 Then
                                S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors = Msg(1)

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 48
                                MsgOK = True
                            End If

                        Case "CR"
                            'IF UPLOADING the response is $CR,n
                            'IF DOWNLOADING the response is ['$CR,0.*'']
                            S200_CurrentSettings.AdvancedSetting.CriterionFormat = Msg(1)
                            If SavingAllSettings Then
                                Ct = "$" & Msg(0) & "," & Msg(1)
                                LogConfigData(Ct)
                            End If
                            ResponseID = 31
                            MsgOK = True

                        Case "CS"
                            S200_CurrentSettings.AdvancedSetting.ChecksumInfo = "$" & Input_data
                            ResponseID = 32
                            MsgOK = True

                        Case "DB"

                            If Msg.Length = 3 OrElse Msg.Length = 4 OrElse Msg.Length = 5 Then

                                'IF UPLOADING the member type, then value.
                                'IF DOWNLOADING the response is ['$,DB,0.*'']
                                If Msg.Length = 3 AndAlso LastMsg.ToUpper.StartsWith("$DB") Then
                                    MsgOK = True

                                    Select Case Msg(1)
                                        Case "0" 'Disabled
                                        Case "1" 'Enabled
                                        Case Else
                                            MsgOK = False
                                    End Select

                                    If MsgOK Then
                                        S200_CurrentSettings.BannerEnable = Msg(1)
                                        ResponseID = 21
                                    End If
                                Else
                                    HandleMeasurementResponsesS200(Msg)
                                    MsgOK = True
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If

                            End If

                        Case "DE"
                            'IF UPLOADING the response is $DE,b.
                            'IF DOWNLOADING the response is ['$,DE,0.*'']
                            If Msg.Length = 3 Then
                                MsgOK = True

                                Select Case Msg(1)
                                    Case "0" 'Disabled
                                    Case "4" 'Enabled
                                    Case Else
                                        MsgOK = False
                                End Select

                                If MsgOK Then
                                    S200_CurrentSettings.ErrorFormat = Msg(1)
                                    ResponseID = 24
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If

                            End If

                        Case "DG"
                            'IF UPLOADING the response is $DG,a,b
                            'IF DOWNLOADING the response is ['$,DG,0,0.*'']
                            S200_CurrentSettings.AdvancedSetting.LockStatus = Msg(1)

                            'a=0: factory lock is disabled. b=0; lock is not set
                            'a=1; factory lock is enabled. Determined at factory level.
                            If Msg(1) = "1" Then
                                If Msg(2) = "0" Then Msg(2) = "1" Else Msg(2) = "0"
                            End If

                            S200_CurrentSettings.AdvancedSetting.SoftLockStatus = Msg(2) 'See above
                            ResponseID = 34
                            MsgOK = True

                        Case "DI"
                            'IF UPLOADING the response is $DI,n
                            'IF DOWNLOADING the response is ['$,DI,0.*'']
                            MsgOK = True
                            Select Case Msg(1)
                                Case "0" 'Display is OFF
                                Case "256" 'Display is ON
                                Case Else
                                    MsgOK = False
                            End Select
                            If MsgOK Then
                                S200_CurrentSettings.AdvancedSetting.Mode200HzItems.DisplayIntensity = Msg(1)
                            Else
                                MsgOK = False
                            End If

                            If MsgOK Then
                                ResponseID = 33
                            End If

                            'Write information to file
                            If SavingAllSettings Then
                                Ct = "$" & Msg(0) & "," & Msg(1)
                                LogConfigData(Ct)
                            End If

                        Case "DM"
                            'IF DOWNLOADING the response is ['$,DM,0.*'']
                            If Msg.Length = 3 Then
                                MsgOK = True
                                If S200_CurrentSettings.MeasureMode = "4" Then 'Long Range Mode
                                    Select Case Msg(1)
                                        Case "5"
                                        Case "6"
                                        Case "7"
                                        Case "8"
                                        Case Else
                                            MsgOK = False
                                    End Select
                                Else
                                    Select Case Msg(1)
                                        Case "1" ' - Profile A
                                        Case "2" ' - Profile B
                                        Case "3" ' - Profile C
                                        Case "4" ' - Profile D
                                        Case "5" ' - Profile E
                                        Case "6" ' - Profile F
                                        Case "7" ' - Profile G
                                        Case "8" ' - Profile H
                                        Case "9" ' - Profile I 
                                        Case Else
                                            MsgOK = False
                                    End Select
                                End If

                                If MsgOK Then
                                    S200_CurrentSettings.TargetMode = Msg(1)
                                    UpdateLiquidSenseSettings(CInt(Val(Msg(1)))) 'Update Laser Sensor
                                    ResponseID = 11
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If

                            Else
                                'Other lengths are measurement responses.
                                HandleMeasurementResponsesS200(Msg)
                                MsgOK = True

                            End If

                        Case "DT"
                            'IF UPLOADING: The response is $DT,a.
                            'IF DOWNLOADING the response is ['$,DT,0.*'']
                            If Msg.Length = 3 Then

                                MsgOK = True
                                Select Case Msg(1)
                                    Case "0"
                                    Case "2"
                                    Case Else
                                        MsgOK = False
                                End Select
                                If MsgOK Then
                                    S200_CurrentSettings.PowerOnTime = Msg(1)
                                    ResponseID = 23
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If

                            End If

                        Case "EO"
                            'IF UPLOADING the response is $EO,a.
                            'IF DOWNLOADING the response is ['$,EO,0.*'']
                            S200_CurrentSettings.AdvancedSetting.Mode1_EnableEngData = Msg(1)
                            ResponseID = 35
                            MsgOK = True

                        Case "FE"
                            'IF UPLOADING the response is $FE,n.
                            'IF DOWNLOADING the response is ['$FE,0.*'']
                            S200_CurrentSettings.AdvancedSetting.EnableFiltering = Msg(1)
                            ResponseID = 36
                            MsgOK = True

                        Case "FK"
                            'IF UPLOADING the response is $FK,a,b.
                            'IF DOWNLOADING the response is ['$FK,0,0.*'']
                            If Msg.Length = 4 Then
                                If Msg(1) = "0" AndAlso Msg(2) = "0" Then
                                    S200_CurrentSettings.SDI12_HART_Setting.LogControl = "0"
                                ElseIf Msg(1) = "1" AndAlso Msg(2) = "0" Then
                                    S200_CurrentSettings.SDI12_HART_Setting.LogControl = "1"
                                ElseIf Msg(1) = "0" AndAlso Msg(2) = "1" Then
                                    S200_CurrentSettings.SDI12_HART_Setting.LogControl = "2"
                                ElseIf Msg(1) = "1" AndAlso Msg(2) = "1" Then
                                    S200_CurrentSettings.SDI12_HART_Setting.LogControl = "3"
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & S200_CurrentSettings.SDI12_HART_Setting.LogControl
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 37
                                MsgOK = True
                            End If

                        Case "FM"
                            'IF UPLOADING the response is $FM,a,b,c,d,e.
                            'a: SDI
                            'b: SDI(00-29)   HART(00-255)
                            'c: NA           Burst Mode G3. Disabled(0)
                            'd: NA           Temperature Unit
                            'e: NA           Write Protection

                            If Msg.Length = 6 Then
                                S200_CurrentSettings.SDI12_HART_Setting.Address = Msg(1)
                                S200_CurrentSettings.SDI12_HART_Setting.LoopMode = Msg(2)
                                S200_CurrentSettings.SDI12_HART_Setting.BurstDisable = "0"
                                S200_CurrentSettings.SDI12_HART_Setting.NoticeTempUnit = Msg(3)
                                S200_CurrentSettings.SDI12_HART_Setting.HART_WriteProtect = Msg(4)

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2) & "," & Msg(3) & "," & Msg(4)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 38
                                MsgOK = True
                            End If

                        Case "FT"
                            'IF UPLOADING the response are:
                            '   $FT,a,b,c,d,e,f,g,h,i,j
                            'IF DOWNLOADING the response is ['$,FT,M,0,19,1,60,1,3,1,2,0,0.*'']
                            If Msg.Length = 11 Then

                                Dim SensorUnit As String = String.Empty
                                Select Case S200_CurrentSettings.MeasureUnits
                                    'Useful values: M-0, F-1, N-2
                                    Case "M", "0" : SensorUnit = "Meters"
                                    Case "F", "1" : SensorUnit = "Feet"
                                    Case "N", "2" : SensorUnit = "N.M."
                                End Select

                                S200_CurrentSettings.CurrentLoopSetting.Range_4mA = Msg(1)
                                S200_CurrentSettings.CurrentLoopSetting.Range_20mA = Msg(2)
                                S200_CurrentSettings.CurrentLoopSetting.UpdatePeriod = Msg(3)

                                MsgOK = True
                                Select Case Msg(4) 'Error handling decides what is the value of the Analog Output during a 510 or 511 error.
                                    Case "0" 'HOLD LAST VALID.
                                    Case "1" 'SET TO 4mA.
                                    Case "239" 'SET TO 23.9 mA
                                    Case "240" 'SET TO 24 mA
                                    Case Else
                                        MsgOK = False
                                End Select

                                If MsgOK Then S200_CurrentSettings.CurrentLoopSetting.ErrorHandling = Msg(4)
                                S200_CurrentSettings.CurrentLoopSetting.NumMeasurements = Msg(5)

                                MsgOK = True
                                Select Case Msg(6)
                                    Case "0" 'NONE
                                    Case "1" 'CURRENT LOOP
                                    Case "2" 'DISTANCE
                                    Case "3" 'UNITS
                                    Case "4" 'TOKEN
                                    Case "5" 'DIGITAL
                                    Case Else
                                        MsgOK = False
                                End Select
                                If MsgOK Then S200_CurrentSettings.CurrentLoopSetting.HART_Setting.PV = Msg(6)

                                MsgOK = True
                                Select Case Msg(7)
                                    Case "0" 'NONE
                                    Case "1" 'CURRENT LOOP
                                    Case "2" 'DISTANCE
                                    Case "3" 'UNITS
                                    Case "4" 'TOKEN
                                    Case "5" 'DIGITAL
                                    Case Else
                                        MsgOK = False
                                End Select
                                If MsgOK Then S200_CurrentSettings.CurrentLoopSetting.HART_Setting.SV = Msg(7)

                                MsgOK = True
                                Select Case Msg(8)
                                    Case "0" 'NONE
                                    Case "1" 'CURRENT LOOP
                                    Case "2" 'DISTANCE
                                    Case "3" 'UNITS
                                    Case "4" 'TOKEN
                                    Case "5" 'DIGITAL
                                    Case Else
                                        MsgOK = False
                                End Select
                                If MsgOK Then S200_CurrentSettings.CurrentLoopSetting.HART_Setting.TV = Msg(8)

                                MsgOK = True
                                Select Case Msg(9)
                                    Case "0" 'NONE
                                    Case "1" 'CURRENT LOOP
                                    Case "2" 'DISTANCE
                                    Case "3" 'UNITS
                                    Case "4" 'TOKEN
                                    Case "5" 'DIGITAL
                                    Case Else
                                        MsgOK = False
                                End Select
                                If MsgOK Then S200_CurrentSettings.CurrentLoopSetting.HART_Setting.QV = Msg(9)

                                SetCurrentLoopInfo(S200_CurrentSettings.CurrentLoopSetting)

                                UpdateLiquidSenseSettings(S200_CurrentSettings.CurrentLoopSetting)
                                If SavingAllSettings Then
                                    Ct = "$"
                                    For X = 0 To UBound(Msg) - 1
                                        If X = UBound(Msg) - 1 Then
                                            Ct &= (Msg(X))
                                        Else
                                            Ct &= (Msg(X) & ",")
                                        End If
                                    Next
                                    LogConfigData(Ct)
                                End If

                                ResponseID = 47
                                MsgOK = True
                            End If

                        Case "LF"
                            'IF UPLOADING the response is $LF,xxxx.
                            'xxxx=0000-9999 (Low Pass Filter)
                            S200_CurrentSettings.AdvancedSetting.Mode200HzItems.LP_Filter = Msg(1)
                            ResponseID = 40
                            MsgOK = True

                        Case "LJ"
                            'IF UPLOADING the response is
                            '   $LJ,a
                            '       a: n 
                            'IF DOWNLOADING the response is ['$,LJ,n'']
                            '   n=0, [S200]
                            '   n=11, [S210]

                            If Msg.Length = 3 Then
                                MsgOK = True

                                If SavingAllSettings Then
                                    Ct = "; '$" & Input_data & "'"
                                    LogConfigData(Ct)
                                    Ct = ";  - Logical Jumper = "
                                    Select Case Msg(1)
                                        Case "0" : Ct &= "S200 Unit."
                                        Case "11" : Ct &= ("S210 Unit w/visible laser.")
                                        Case "16" : Ct &= ("S230 Unit w/4-20mA")
                                        Case "51" : Ct &= ("S300 Unit.")
                                        Case "52" : Ct &= ("S310 Unit w/visible laser.")
                                        Case "54" : Ct &= ("S330 Unit w/4-20mA.")
                                        Case Else
                                            Ct &= "Unknown Unit"
                                            MsgOK = False
                                    End Select
                                    LogConfigData(Ct & vbCrLf & "; ")
                                End If

                                If MsgOK Then
                                    S200_CurrentSettings.LogicalJumper = Msg(1)
                                    ResponseID = 51
                                End If
                            End If

                        Case "LS"
                            'IF UPLOADING the response is $LS,a.
                            'IF DOWNLOADING the response is ['$,LS,0.*'']
                            If Msg.Length = 3 Then
                                MsgOK = True
                                Select Case Msg(1)
                                    Case "0"
                                    Case "1"
                                    Case "2"
                                    Case Else
                                        MsgOK = False
                                End Select

                                If MsgOK Then
                                    S200_CurrentSettings.LongRangeMode = Msg(1)
                                    ResponseID = 12
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If

                            End If

                        Case "MA"
                            'IF UPLOADING the response is $MA,n.
                            'IF DOWNLOADING the response is ['$MA,0.*'']
                            If Msg.Length = 3 Then
                                MsgOK = True
                                Select Case Msg(1)
                                    Case "0" 'STOP
                                    Case "2" 'START
                                    Case Else
                                        MsgOK = False
                                End Select

                                If MsgOK Then
                                    S200_CurrentSettings.ManualStart = Msg(1)
                                    ResponseID = 15
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If
                            End If

                        Case "MF"
                            'IF UPLOADING the response is $MF,xxxx.
                            'xxxx=0000-9999
                            S200_CurrentSettings.AdvancedSetting.Mode200HzItems.MediumFilter = Msg(1)
                            ResponseID = 41
                            MsgOK = True     'Medium Filter value.

                        Case "MM"
                            'IF UPLOADING the response is $MM,m.
                            'IF DOWNLOADING the response is ['$,MM,0.*'']
                            If Msg.Length = 3 Then
                                MsgOK = True
                                Select Case Msg(1)
                                    Case "0"
                                    Case "1"
                                    Case "2"
                                    Case "4"
                                    Case Else
                                        MsgOK = False
                                End Select

                                If MsgOK Then
                                    S200_CurrentSettings.MeasureMode = Msg(1)
                                    ResponseID = 10
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If

                            End If

                        Case "MU"
                            'IF UPLOADING the response is $MU,a,b.
                            'IF DOWNLOADING the response are:
                            '   $,MU,2,0,39.*'' 
                            '   $,MU,0,1.*''
                            '   $,MU,0,0.*''
                            If Msg.Length <> 4 AndAlso Msg.Length <> 6 Then
                                'No valid.
                            Else
                                Dim NewPrec As Integer = -1
                                MsgOK = True
                                Select Case Msg(1)
                                    Case "M", "0"
                                    Case "F", "1"
                                    Case "Y", "2"
                                    Case "N", "3"
                                    Case Else
                                        MsgOK = False
                                End Select
                                If Msg.Length = 6 Then
                                    NewPrec = CInt(Val(Msg(2)(0)))
                                    If NewPrec < 0 OrElse NewPrec > 3 Then NewPrec = S200_CurrentSettings.MeasureUnitsDecimals
                                End If
                                If MsgOK Then
                                    S200_CurrentSettings.MeasureUnits = Msg(1)
                                    If NewPrec >= 0 Then S200_CurrentSettings.MeasureUnitsDecimals = NewPrec
                                    UpdateLiquidSenseSettings(Msg(1), NewPrec) 'Update Laser Sensor
                                    ResponseID = 17
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & NewPrec.ToString
                                    LogConfigData(Ct)
                                End If
                            End If

                        Case "NE"
                            'IF DOWNLOADING the response is ['$,NE,0.*'']

                            If Msg.Length = 3 Then
                                MsgOK = True

                                Select Case Msg(1)
                                    Case "0"
                                    Case "1"
                                    Case "1024"
                                    Case Else
                                        MsgOK = False
                                End Select
                                If MsgOK Then
                                    S200_CurrentSettings.LiquidMeasurementsSetting.ErrorReporting = Msg(1)
                                    ResponseID = 49
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If
                            End If

                        Case "O0"
                            'IF DOWNLOADING the response is ['$,O0,0.*'']
                            If Msg.Length = 4 Then
                                If S200_CurrentSettings.MeasureMode = "0" OrElse S200_CurrentSettings.MeasureMode = "4" Then
                                    S200_CurrentSettings.UserOffsetStandard = Msg(1)
                                End If
                                ResponseID = 18
                                MsgOK = True
                            End If

                        Case "O1"
                            'IF DOWNLOADING the response is ['$,O1,0.*'']
                            If Msg.Length = 4 Then
                                If S200_CurrentSettings.MeasureMode = "1" Then
                                    S200_CurrentSettings.UserOffsetExtended = Msg(1)
                                End If
                                ResponseID = 19
                                MsgOK = True
                            End If

                        Case "OB"
                            'IF DOWNLOADING the response is ['$,OB,0.*'']
                            If Msg.Length = 4 Then
                                If S200_CurrentSettings.MeasureMode = "2" Then
                                    S200_CurrentSettings.UserOffsetIntelligent = Msg(1)
                                End If
                                ResponseID = 20
                                MsgOK = True
                            End If

                        Case "OL"
                            'IF DOWNLOADING the response is ['$,OL,0.*'']
                            If Msg.Length = 3 Then
                                If S200_CurrentSettings.MeasureMode = "2" Then
                                    S200_CurrentSettings.PPM_ILR = Msg(1)
                                End If
                                ResponseID = 14
                                MsgOK = True
                            End If


                        Case "OP"
                            'IF DOWNLOADING the response is ['$,OP,0.*'']
                            If Msg.Length = 3 Then
                                If S200_CurrentSettings.MeasureMode = "0" OrElse S200_CurrentSettings.MeasureMode = "1" Then
                                    S200_CurrentSettings.PPM = Msg(1)
                                Else
                                    If CurrentUnit.BuildNum > 37 Then
                                        If S200_CurrentSettings.MeasureMode = "2" Then
                                            S200_CurrentSettings.PPM = Msg(1)
                                        ElseIf S200_CurrentSettings.MeasureMode = "4" Then
                                            S200_CurrentSettings.PPM = Msg(1)
                                        End If
                                    End If
                                End If


                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 13
                                MsgOK = True
                            End If

                        Case "OS"

                            If Msg.Length = 6 Then

                                S200_CurrentSettings.LiquidMeasurementsSetting.FilterMode = Msg(1)
                                S200_CurrentSettings.LiquidMeasurementsSetting.OutMeasurementRate = Msg(2)
                                S200_CurrentSettings.LiquidMeasurementsSetting.NoiseVal = Msg(3)
                                S200_CurrentSettings.LiquidMeasurementsSetting.RunningAverage = Msg(4)

                                UpdateLiquidSenseSettings(S200_CurrentSettings.LiquidMeasurementsSetting)
                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2) & "," & Msg(3) & "," & Msg(4)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 50
                                MsgOK = True
                            End If

                        Case "PD"
                            MsgOK = True


                        Case "PE"

                            If Msg.Length = 3 Then
                                S200_CurrentSettings.AutoStartLaserUpdatePeriod = Msg(1)
                                ResponseID = 29
                                MsgOK = True
                            End If

                        Case "PW"
                            'IF UPLOADING: the response is $PW,xxxx.
                            'IF DOWNLOADING the response is ['$,PW,0.*'']
                            If Msg.Length = 3 Then MsgOK = True

                        Case "RD"
                            'IF UPLOADING the response is $RD,a,b
                            '   a: xxxx
                            '       x: 0000 - 9999
                            '   b: yyyy
                            '       y: 0000 - 9999
                            ' First data is the minimum trip distance, second data is the maximum trip distance.
                            If Msg.Length = 5 Then
                                S200_CurrentSettings.TripDistanceMinMax.Minimum = Msg(1)
                                S200_CurrentSettings.TripDistanceMinMax.Maximum = Msg(2)
                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 30
                                MsgOK = True
                            End If

                        Case "RX"
                            'IF DOWNLOADING the response is ['$,RX,1,0.*'']
                            If Msg.Length >= 3 Then
                                If Msg(1) = "DISABLED" Then Msg(1) = "0"
                                S200_CurrentSettings.TemperatureComp = Msg(1) '1 VALUE
                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 52
                                MsgOK = True
                            End If

                        Case "SF"
                            'IF UPLOADING the response is $SF,a.
                            'IF DOWNLOADING the response is ['$SF,0.*'']
                            S200_CurrentSettings.AdvancedSetting.Mode200HzItems.SkipOutput = Msg(1)
                            ResponseID = 42
                            MsgOK = True

                        Case "SG"
                            'IF DOWNLOADING the response is ['$,SG,13,15.*'']
                            If Msg.Length = 4 Then
                                S200_CurrentSettings.WindowMinimumGate = Msg(1)

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2)
                                    LogConfigData(Ct)
                                End If

                                ResponseID = 53
                                MsgOK = True
                            End If

                        Case "TG"
                            'IF DOWNLOADING the response is ['$,TG,8.*'']
                            If Msg.Length = 3 Then
                                MsgOK = True
                                Select Case Msg(1)
                                    Case "0"
                                    Case "1"
                                    Case "2"
                                    Case "3"
                                    Case "4"
                                    Case "5"
                                    Case Else
                                        MsgOK = False
                                End Select

                                If MsgOK Then
                                    S200_CurrentSettings.RemoteTrigger = Msg(1)

                                    ResponseID = 16
                                End If

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If
                            End If

                        Case "TV"
                            'IF UPLOADING the response is:
                            '   $TV,a,b,c
                            'IF DOWNLOADING the response is ['$,TV,20,60,12.*'']
                            S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMin = Msg(1)
                            S200_CurrentSettings.AdvancedSetting.Mode200HzItems.TripDistanceMax = Msg(2)
                            S200_CurrentSettings.AdvancedSetting.Mode200HzItems.MinGate = Msg(3)

                            If SavingAllSettings Then
                                Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2)
                                LogConfigData(Ct)
                            End If

                            ResponseID = 43
                            MsgOK = True

                        Case "UO"
                            'IF UPLOADING the response is:
                            '   $UO,x,+/-d.dd
                            If Msg.Length = 4 Then
                                S200_CurrentSettings.UserOffset = Msg(1)
                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1)
                                    LogConfigData(Ct)
                                End If

                                ResponseID = 44
                                MsgOK = True
                            End If

                        Case "WT"
                            'IF DOWNLOADING the response is ['$,WT,0.*'']
                            If Msg.Length = 4 Then
                                S200_CurrentSettings.WindowTimeout = Msg(1)
                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2)
                                    LogConfigData(Ct)
                                End If
                                ResponseID = 54
                                MsgOK = True
                            End If

                        Case "WU"
                            'IF DOWNLOADING the response is ['$,WU,0.*'']
                            If Msg.Length = 3 Then
                                S200_CurrentSettings.WarmUpEnable = Msg(1)
                                ResponseID = 22
                                MsgOK = True
                            End If

                        Case "WV"
                            'IF DOWNLOADING the response is ['$,WV,12,15.*'']
                            If Msg.Length = 4 Then
                                S200_CurrentSettings.WindowRange = Msg(1)

                                If SavingAllSettings Then
                                    Ct = "$" & Msg(0) & "," & Msg(1) & "," & Msg(2)
                                    LogConfigData(Ct)
                                End If

                                ResponseID = 55
                                MsgOK = True
                            End If

                        Case "READY"
                            MsgOK = True

                        Case "ER"
                            'The response is $ER,xxx* if an error occurs or a command is not recognized.
                            HandleErrorResponsesS200(Input_data, Msg)
                            MsgOK = True

                        Case Else
                            'Check on static strings.
                            MsgOK = HandleExpectedKnownResponses(Msg(0))

                    End Select

                Else
                    'Empty message: ignore.
                    MsgOK = True
                End If

            Else
                'Response Doesn't start with the character '$'.

                If Input_data.StartsWith("TO SET NEW BAUDRATE") Then
                    'Seen when we use the command $BA,xxxx (SET NEW BAUDRATE)
                    MsgOK = True

                ElseIf Input_data = String.Empty Then
                    MsgOK = True

                Else
                    MsgOK = HandleExpectedKnownResponses(Input_data)

                End If

            End If

            If MsgOK Then
                '***************************************************************************************************
                '    UPDATE RESPONSE
                '***************************************************************************************************
                'If we receive an expected response, then the sensor is responding and the probing is restarted.
                If Timer2.Enabled AndAlso ResponseID <> 9999 Then
                    Timer2.Stop()
                    Timer2.Interval = 1
                    Timer2.Start()
                End If

            Else
                'Error Bad Message
                If Not ProbingUnit Then
                    Ct = String.Format("Invalid msg: '{0}'", Input_data)
                    LogInfo(Ct)
                    Debug.Print(Ct)
                    Support.DoErrorBeep()
                End If
            End If

        Catch ex As Exception
            Ct = String.Format("ProcessReplyS200(): '{0}'", ex.Message)
            LogInfo(Ct)
            MsgBox(Ct, , "ProcessReplyS200()")
        End Try

    End Sub 'ProcessReplyS200 

#End Region

End Class 'LiquidMeasurement
