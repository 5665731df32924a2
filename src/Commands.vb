' Builds text commands and sends them to an instrument over a serial link, optionally waiting
' afterwards. Init must run first to store the main form and the serial link in shared fields,
' since SendCmd asks the main form to check the COM port and SendCmdStr writes through the serial
' link. SendCmd turns a numeric command ID into a "$"-prefixed string, skipping IDs that do not
' apply to the connected model or firmware build. SendCmdStr sends raw strings. The wait variants
' pause after sending while pumping UI messages, either for a fixed time or until
' LiquidMeasurement.ResponseID matches the sent ID.
Imports System.Threading
Imports Liquid_Measurement_Sensor.Model
Imports Liquid_Measurement_Sensor.S200_Module

Public Class Commands
#Region "   Declarations"
    ''' <summary>
    ''' SendCmd dereferences MainForm, so Init has to be called before any command is sent.
    ''' </summary>
    Private Shared MainForm As LiquidMeasurement
    Private Shared Serial As ISerial
#End Region

    Public Shared Sub Init(ByRef _mainform As LiquidMeasurement, ByVal _serial As ISerial)
        MainForm = _mainform
        Serial = _serial
    End Sub

    ''' <summary>
    ''' Sends a command with no parameter; the empty Setting adds nothing after the command text.
    ''' </summary>
    Public Shared Function SendCmd(ByVal CmdID As Integer) As Boolean
        Return SendCmd(CmdID, "")
    End Function

    Public Shared Function SendCmd(ByVal CmdID As Integer, ByVal Setting As String) As Boolean
        Dim Cmd As String = Nothing
        Dim CmdMsg As String = String.Empty

        '   check com port validity
        If Not MainForm.CheckComPort() Then
            Return False
        End If

        '   verify acceptable params
        If String.IsNullOrEmpty(Setting) Then
            Setting = String.Empty
        End If

        ' Only the listed models get the full command mapping with build checks. Every other model
        ' can use just IDs -1, 999, 0 and 57.
        Select Case LiquidMeasurement.TestModel
            Case Model.CoreTypes.MODEL_S200, Model.CoreTypes.MODEL_S210, Model.CoreTypes.MODEL_S230,
             Model.CoreTypes.MODEL_S310, Model.CoreTypes.MODEL_S330
                ' This first Select only filters. A command that does not apply to the unit's
                ' firmware build returns True without sending, so a caller's sequence continues.
                ' Otherwise control falls through to the second Select, which builds the command.
                ' For example, on build 113 the three 200 Hz engineering commands are skipped and
                ' the three LS_Set commands are sent; on build 112 it is the reverse.
                Select Case CmdID
                    Case S200_Module.Commands.ENTER_PASSWORD_NO_ECHO_CMD
                        ' The password command is only sent when a password is needed. Otherwise it
                        ' is treated as done.
                        If Not LiquidMeasurement.PasswordNeeded Then
                            Return True
                        End If

                    Case S200_Module.Commands.LOW_P_MEASUREMENT_FILTER_200_Hz_MODE__ECHO_ENGINEERING
                        If Model.CurrentUnit.BuildNum >= 113 Then
                            Return True     '   Not defined for Build 113+
                        End If

                    Case S200_Module.Commands.MED_P_MEASUREMENT_FILTER_200_Hz_MODE__ECHO_ENGINEERING
                        If Model.CurrentUnit.BuildNum >= 113 Then
                            Return True     '   Not defined for Build 113+
                        End If

                    Case S200_Module.Commands.SKIP_OUTPUT_200_Hz_MODE__ECHO_ENGINEERING
                        If Model.CurrentUnit.BuildNum >= 113 Then
                            Return True     '   Not defined for Build 113+
                        End If


                    Case S200_Module.Commands.Consecutive_Errors_AllowedLS_Set
                        If Model.CurrentUnit.BuildNum < 113 Then
                            Return True     '   Not defined for Build < 113
                        End If

                    Case S200_Module.Commands.Error_ReportingLS_Set
                        If Model.CurrentUnit.BuildNum < 113 Then
                            Return True     '   Not defined for Build < 113
                        End If

                    Case S200_Module.Commands.FitlerMode_MeasInterval_NoiseVal_RunAverage_LS_Set
                        If Model.CurrentUnit.BuildNum < 113 Then
                            Return True     '   Not defined for Build < 113
                        End If

                    ' PPM_ILR_CMD goes out only to builds below 37.
                    Case S200_Module.Commands.PPM_ILR_CMD
                        If Model.CurrentUnit.BuildNum >= 37 Then
                            Return True     '   Not sent for Build 37+
                        End If


                End Select
                Select Case CmdID
                    ' -1 sends nothing and reports success.
                    Case -1                         '   Set unit number, so don't send commands
                        Return True

                    Case 999                        '   Stop Transmission
                        Cmd = "ST"

                    ' The model query is sent directly, without the "$" prefix added at the end of
                    ' this function.
                    Case 998                        '   Send Instrument Model
                        Cmd = "*IM"
                        Return SendCmdStr(Cmd)

                    Case Else
                        ' IDs index straight into S200_CmdMappings, so any ID from 0 to its upper
                        ' bound is accepted; anything else is logged and shown to the user as
                        ' unknown. A blank-only Setting adds no parameter, but a non-blank one is
                        ' appended untrimmed. For example, an entry "XX" with Setting "5" goes out
                        ' as "$XX,5".
                        If CmdID >= 0 AndAlso CmdID <= UBound(S200_Module.S200_CmdMappings) Then
                            Cmd = S200_Module.S200_CmdMappings(CmdID)

                            If Setting.Trim <> String.Empty Then    '   if needed, add param
                                Cmd &= "," & Setting
                            End If

                            If CmdID = 39 Then
                                '   if sending info request message to instrument, then clear last info of unit
                                S200_CurrentSettings.AdvancedSetting.ShowInfo = String.Empty
                            End If
                        Else
                            CmdMsg = String.Format("SendCmd({0}) - Unknown Command!", CmdID)
                            FilesSupport.LogInfo(CmdMsg)
                            MsgBox(CmdMsg, MsgBoxStyle.Exclamation, "Send Command")
                            Return False
                        End If
                End Select
            ' For any model not listed above, only stop (999) and IDs 0 and 57 are sent. Every
            ' other ID prompts the user to connect.
            Case Else
                Select Case CmdID
                    Case -1                             '   Set unit number, so don't send commands
                        Return True

                    Case 999                            '   Stop Transmission
                        Cmd = "ST"

                    Case 0, 57
                        Cmd = S200_Module.S200_CmdMappings(CmdID)

                    Case Else
                        CmdMsg = String.Format("{0}: Unknown TruSense Unit!", CmdID)
                        FilesSupport.LogInfo(CmdMsg)
                        CmdMsg &= vbCrLf & "Click 'Connect' to connect to TruSense unit."
                        MsgBox(CmdMsg, MsgBoxStyle.Exclamation, "Send Command")
                        Return False
                End Select
        End Select

        ' Every command reaching here, including "ST", is prefixed with "$" before sending.
        Dim Valid As String = String.Format("{0}{1}", "$", Cmd)
        Return SendCmdStr(Valid)
    End Function

    ''' <summary>
    ''' These shorter overloads default Setting to empty and WaitCmd to False, which gives a
    ''' fixed-time pause.
    ''' </summary>
    Public Shared Function SendCmdWait(ByVal CmdID As Integer, ByVal Wait As Integer) As Boolean
        Return SendCmdWait(CmdID, "", Wait, False)
    End Function

    Public Shared Function SendCmdWait(ByVal CmdID As Integer, ByVal Setting As String, _
                                       ByVal Wait As Integer) As Boolean
        Return SendCmdWait(CmdID, Setting, Wait, False)
    End Function


    Public Shared Function SendCmdWait(ByVal CmdID As Integer, ByVal Wait As Integer, _
                                       ByVal WaitCmd As Boolean) As Boolean
        Return SendCmdWait(CmdID, "", Wait, WaitCmd)
    End Function

    ''' <summary>
    ''' With Wait = 0 it returns straight after sending. Otherwise it returns False when the send
    ''' fails, or when WaitCmd is set and ResponseID does not come back to CmdID within Wait
    ''' milliseconds.
    ''' </summary>
    Public Shared Function SendCmdWait(ByVal CmdID As Integer, ByVal Setting As String, _
                                       ByVal Wait As Integer, ByVal WaitCmd As Boolean) As Boolean
        ' A command that SendCmd's filter skips is not sent and gets no response, so it counts as
        ' answered; a sent one has ResponseID reset by SendCmdStr.
        LiquidMeasurement.ResponseID = CmdID
        Dim Success As Boolean = SendCmd(CmdID, Setting)

        If Success Then
            If Wait = 0 Then
                Return Success
            End If

            If Not WaitCmd Then
                '   Wait a very short period
                Application.DoEvents()
                ' The test comes after each sleep, so at least one 10 ms pause always happens,
                ' even for a negative Wait. For example, Wait = 25 gives three sleeps, about 30
                ' ms.
                Do
                    Thread.Sleep(10)
                    Application.DoEvents()
                    Wait -= 10

                Loop Until Wait <= 0

            Else
                ''  assume we are expecting a response
                ''  so, wait for it..
                Application.DoEvents()
                ' ResponseID is polled every 100 ms; with Wait = 250 it is checked at about 100,
                ' 200 and 300 ms before giving up. A command skipped by SendCmd leaves ResponseID
                ' at CmdID, so it returns after the first sleep.
                Do
                    Thread.Sleep(100)
                    Application.DoEvents()
                    If LiquidMeasurement.ResponseID = CmdID Then
                        Return Success
                    End If
                    Wait -= 100
                Loop Until Wait <= 0
                Success = False
            End If
        End If

        Return Success
    End Function

    ''' <summary>
    ''' Raw-string counterpart of the fixed-time wait. No response is awaited, and a failed send
    ''' returns at once without pausing.
    ''' </summary>
    Public Shared Function SendCmdStrWait(ByVal CmdStr As String, ByVal Wait As Integer) As Boolean
        Dim Success As Boolean = SendCmdStr(CmdStr)

        If Success Then
            Application.DoEvents()
            Do
                Thread.Sleep(10)
                Application.DoEvents()
                Wait -= 10

            Loop Until Wait <= 0
        End If

        Return Success
    End Function


    ''' <summary>
    ''' Returns False without logging when there is no open serial link.
    ''' </summary>
    Public Shared Function SendCmdStr(ByVal CmdStr As String) As Boolean
        Dim Msg As String = String.Empty
        Dim Success As Boolean = False
        If Serial IsNot Nothing AndAlso Serial.IsOpen Then
            LiquidMeasurement.LastMsg = CmdStr
            ' The comparison ignores case, so "$if" also clears the stored info.
            If CmdStr.ToUpper = "$IF" Then
                '   if sending info request message to instrument, then clear last info of unit
                S200_CurrentSettings.AdvancedSetting.ShowInfo = String.Empty
            End If
            ' 9999 marks a command as awaiting a response. SendCmdWait treats the command as
            ' answered only once ResponseID changes to the sent ID.
            LiquidMeasurement.ResponseID = 9999
            Try             '   send message, 
                Msg = String.Format("SendCmdStr(""{0}"")", CmdStr)
                FilesSupport.LogInfo(Msg)
                Debug.Print(Msg)
                Success = Serial.SendData(CmdStr)

                ' The commands indicator is set whenever SendData returns without throwing, even
                ' if it reported False.
                MainForm.CmdsIndicator = True

            Catch ex As Exception
                Msg &= " Failed - " & ex.Message
                FilesSupport.LogInfo(Msg)
            End Try
        End If

        Return Success
    End Function

End Class
