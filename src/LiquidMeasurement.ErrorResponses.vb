' Turns error replies from the unit into readable log lines, forwards settings changes to
' theLiquidSenseSettings, and runs tables of commands sent to the unit. HandleErrorResponsesS200
' reads the shared LastMsg and ProbingUnit state and passes identifiers from the reply through
' SetTextMessage to build its text. InitiateDoingSettings adds a finishing entry to a command
' table, stores the table in CurrentCmdTable, sets SavingSettings and calls SendNextCmd for index
' 0. SendNextCmd never sends a table's last entry and returns True once the index reaches it. Baud
' rate changes block on Timer3 before the local port is switched.
#Region "Option Statements"

Option Explicit On

#End Region

Partial Public Class LiquidMeasurement
    Inherits System.Windows.Forms.Form

#Region "Declarations"

#End Region

#Region "Functions"
    ''' <summary>
    ''' Builds one text line for an error reply. msg(1) selects the message, and with BuildNum above
    ''' 37 the later elements of msg are joined into errorID_Str. Input_data and msg are ByRef, so
    ''' removing the asterisk part and shrinking msg both change the caller's variables.
    ''' </summary>
    Private Sub HandleErrorResponsesS200(ByRef Input_data As String, ByRef msg() As String)
        Dim lastCmd As String
        Dim tstr As String = String.Empty
        Dim errorID_Str As String = String.Empty
        Dim errorItem As String = String.Empty
        ' When the last command started with "$CL" in any case, the reply is written as a constant
        ' declaration instead. For example, msg(1) "07" and msg(2) "JAM" give Const S200_JAM As
        ' String = "07"  ' JAM.
        If LastMsg.ToUpper.StartsWith("$CL") Then
            tstr = String.Format("Const S200_{0} As String = ""{1}""  ' {0}", msg(2), msg(1))
        Else
            lastCmd = LastMsg
            Dim atPos As Integer = Input_data.IndexOf("*"c)
            If atPos >= 0 Then
                ' Everything from the first asterisk on is cut from Input_data, and the last
                ' element of msg is dropped so the loops below do not join it.
                Input_data = Input_data.Remove(atPos)
                ReDim Preserve msg(msg.Length - 2)
            End If

            ' With ErrorFormat "0", joining starts at msg(2); otherwise it starts at msg(3). For
            ' msg {"x","22","A","B"}, format "0" gives "A,B" and any other format gives "B". With
            ' BuildNum 37 or lower, errorID_Str stays empty and the message quotes the last
            ' command unchanged.
            If CurrentUnit.BuildNum > 37 Then
                If S200_CurrentSettings.ErrorFormat = "0" Then
                    For index As Integer = 2 To msg.Length - 1
                        errorID_Str = errorID_Str & _
                            IIf(index < msg.Length - 1, msg(index) & ",", msg(index))
                    Next index
                Else
                    For index As Integer = 3 To msg.Length - 1
                        errorID_Str = errorID_Str & _
                            IIf(index < msg.Length - 1, msg(index) & ",", msg(index))
                    Next index
                End If
            End If
            ' Codes 20, 22, 34 and unlisted codes set errorItem to "$", so the quoted identifiers
            ' get a "$" in front. All other codes quote them bare.
            Select Case msg(1)
                Case "01"
                    tstr = String.Format("Error: No Target Acquired: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "02"
                    tstr = String.Format("Error: Insufficient Data: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "03"
                    tstr = String.Format("Error: Data Unstable: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "07"
                    tstr = String.Format("Error: Jamming Detected: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "08"
                    tstr = String.Format("Error: Wrong Direction: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "09"
                    tstr = String.Format("Error: Range Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "20"
                    ' While probing, code 20 calls ProbeUnit and no message text is built. The
                    ' logging at the end is also skipped because ProbingUnit is set.
                    If ProbingUnit Then
                        ProbeUnit(PROBE_RESP)
                    Else
                        errorItem = "$"
                        tstr = String.Format("Error: Undefined Command: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                    End If

                Case "22"
                    errorItem = "$"
                    tstr = String.Format("Error: Syntax Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "23"
                    tstr = String.Format("Error: Out-of-Range: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "24"
                    tstr = String.Format("Error: Incorrect Password: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "25"
                    tstr = String.Format("Error: Password Required: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "27"
                    tstr = String.Format("Error: Invalid Hex Digit: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "30"
                    tstr = String.Format("Error: Flash Programming: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "31"
                    tstr = String.Format("Error: Flash Update Not Allowed: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "32"
                    tstr = String.Format("Error: Try Later - Not Ready to Exec: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))

                Case "33"
                    tstr = String.Format("Error: Code Protected: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "34"
                    errorItem = "$"
                    tstr = String.Format("Error: Command Not Allowed: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "35"
                    tstr = String.Format("Error: Invalid Parameter: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "36"
                    tstr = String.Format("Error: Failed Execution: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "37"
                    tstr = String.Format("Error: Incorrect Checksum: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "38"
                    tstr = String.Format("Error: Invalid Hardware Configuration: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "39"
                    tstr = String.Format("Error: No License - Call CYVONEX: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "52"
                    tstr = String.Format("Error: Too Cold: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "53"
                    tstr = String.Format("Error: Too Hot: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "54"
                    tstr = String.Format("Error: Low Battery: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "55"
                    tstr = String.Format("Error: Timing Core Leakage: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "56"
                    tstr = String.Format("Error: Span Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "57"
                    tstr = String.Format("Error: Tilt Sensor Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "58"
                    tstr = String.Format("Error: ADC/DAC Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "59"
                    tstr = String.Format("Error: Rx Calibration Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "60"
                    tstr = String.Format("Error: Stack Overflow: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "62"
                    tstr = String.Format("Error: APD Failed: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "63"
                    tstr = String.Format("Error: Flash Memory Calibration Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "64"
                    tstr = String.Format("Error: Flash Memory SYS1 Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "65"
                    tstr = String.Format("Error: Flash Memory SYS2 Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "66"
                    tstr = String.Format("Error: Flash Memory USER Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "67"
                    tstr = String.Format("Error: Flash Memory CODE Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "68"
                    tstr = String.Format("Error: Tx Board HV Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "69"
                    tstr = String.Format("Error: Tx Reference Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                Case "70"
                    tstr = String.Format("Error: Rx Board HV Error: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
                ' An unlisted code is reported in the same way as code 20 outside probing.
                Case Else
                    errorItem = "$"
                    tstr = String.Format("Error: Undefined Command: '{0}'", SetTextMessage(lastCmd, errorID_Str, errorItem))
            End Select
        End If

        ' The beep, the log entry and the debug output happen only outside probing. In the "$CL"
        ' branch, tstr is logged as the constant declaration line.
        If Not ProbingUnit Then
            DoErrorBeep()
            LogInfo(tstr)
            Debug.Print(tstr)
        End If

    End Sub

    ''' <summary>
    ''' prepend is checked only for being non-empty, and its content is never used. With erritem
    ''' "A,B" the result is "$A,B" when prepend is non-empty and "A,B" when it is empty. An empty
    ''' erritem returns txtmsg unchanged.
    ''' </summary>
    Private Function SetTextMessage(ByVal txtmsg As String, ByVal erritem As String, ByVal prepend As String) As String
        If erritem <> String.Empty Then
            If prepend <> String.Empty Then
                txtmsg = "$" & erritem
            Else
                txtmsg = erritem
            End If
        End If
        Return txtmsg
    End Function

    ''' <summary>
    ''' Each overload passes its arguments on to the matching member of theLiquidSenseSettings. When
    ''' that object is Nothing, the call does nothing and raises no error.
    ''' </summary>
    Public Sub UpdateLiquidSenseSettings(ByRef setting As LiquidMeasurements)
        If Not (theLiquidSenseSettings Is Nothing) Then
            theLiquidSenseSettings.UpdateLiquidSenseSettings(setting)
        End If
    End Sub

    Public Sub UpdateLiquidSenseSettings(ByVal units As String, ByVal decimals As Integer)
        If Not (theLiquidSenseSettings Is Nothing) Then
            theLiquidSenseSettings.UpdateLiquidSenseSettings(units, decimals)
        End If
    End Sub

    Public Sub UpdateLiquidSenseSettings(ByVal mode As Integer)
        If Not (theLiquidSenseSettings Is Nothing) Then
            theLiquidSenseSettings.UpdateLiquidSenseSettings(mode)
        End If
    End Sub

    Public Sub UpdateLiquidSenseSettings(ByRef setting As CurrentLoop)
        If Not (theLiquidSenseSettings Is Nothing) Then
            theLiquidSenseSettings.UpdateLiquidSenseSettings(setting)
        End If
    End Sub

    ''' <summary>
    ''' Only these six codes map to a model string. Any other integer, including 0 or a negative
    ''' value, returns "Unknown".
    ''' </summary>
    Private Function MapIMcodeToModelNumber(ByVal imcode As Integer) As String

        Select Case imcode
            Case 325 : Return "S200"
            Case 326 : Return "S210"
            Case 328 : Return "S230"
            Case 350 : Return "S300"
            Case 351 : Return "S310"
            Case 353 : Return "S330"
            Case Else : Return "Unknown"
        End Select

    End Function

    ''' <summary>
    ''' Sends CmdTbl(ndx) only when ndx is below the last index, so the final entry, the finisher
    ''' added by InitiateDoingSettings, is never sent. The return value does not depend on whether
    ''' SendCmd succeeded.
    ''' </summary>
    Private Function SendNextCmd(ByRef CmdTbl() As CmdItem, ByVal ndx As Integer) As Boolean

        If ndx < CmdTbl.Length - 1 Then
            If SendCmd(CmdTbl(ndx).Cmd, CmdTbl(ndx).Param) Then
                ' check for a model with baud rate param. If so, pause, then change comport speed
                Select Case TestModel
                    Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
                     Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
                        ' COMM_BAUD_RATE_CMD_ECHO with a non-empty parameter is a baud rate
                        ' change. Each wait loop ends only when Timer3 is disabled. Command 25
                        ' is sent between the two waits, and only then is the local port
                        ' reopened at the new speed. Integer.Parse throws if the parameter is
                        ' not numeric.
                        If CmdTbl(ndx).Cmd = S200_Module.Commands.COMM_BAUD_RATE_CMD_ECHO AndAlso CmdTbl(ndx).Param.Trim <> String.Empty Then
                            Timer3.Start()
                            Do While Timer3.Enabled
                                Application.DoEvents()
                            Loop
                            SendCmdWait(25, CmdDelay) ' ping unit at new speed
                            Timer3.Start()
                            Do While Timer3.Enabled
                                Application.DoEvents()
                            Loop
                            SelectComPort(ComPort, Integer.Parse(CmdTbl(ndx).Param))
                        End If
                    Case Else
                End Select
            End If
        End If

        ' Signals that the table is done. With three entries, ndx 0 and 1 send their commands and
        ' return False, and ndx 2 sends nothing and returns True. An empty table gives a UBound of
        ' -1, so ndx 0 returns True.
        Return ndx >= UBound(CmdTbl)

    End Function

    ''' <summary>
    ''' The finishing entry (-1, "100") is enqueued on the caller's own queue before it is copied to
    ''' an array. Calling this twice with the same queue adds a second finisher.
    ''' </summary>
    Private Sub InitiateDoingSettings(ByRef cmd_queue As Queue(Of CmdItem))
        ' Add finishing command
        cmd_queue.Enqueue(New CmdItem(-1, "100"))
        Dim settings_table() As CmdItem = cmd_queue.ToArray
        InitiateDoingSettings(settings_table)
    End Sub

    ''' <summary>
    ''' The table is stored in CurrentCmdTable, which keeps it available after index 0 is sent. A
    ''' table holding only the finisher sends nothing, and SavingSettings is cleared at once.
    ''' </summary>
    Private Sub InitiateDoingSettings(ByVal settings_table() As CmdItem)
        CurrentCmdTable = settings_table
        SavingSettings = True

        ' Send first command
        If Not SendNextCmd(CurrentCmdTable, 0) Then
            ' Timer2 is started with the CmdDelay interval only when the first send reports that
            ' the table is not finished.
            Timer2.Interval = CmdDelay
            Timer2.Start()
            ' Some command was sent
        Else
            SavingSettings = False
        End If
    End Sub

    ''' <summary>
    ''' Only the five core types listed go to UploadChangedSettingsS200. Any other TestModel value
    ''' shows a warning box and uploads nothing.
    ''' </summary>
    Private Sub UploadChangedSettings()
        Select Case TestModel
            Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
             Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
                UploadChangedSettingsS200()
            Case Else
                MsgBox("No TruSense unit detected to upload settings to!", MsgBoxStyle.Exclamation, "Upload Changed Settings")
        End Select

    End Sub
#End Region

End Class
