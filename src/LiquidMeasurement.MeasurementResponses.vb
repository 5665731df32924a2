' Handles text lines coming back from a measuring unit in two stages. HandleExpectedKnownResponses
' checks a raw line against known prefixes and returns True when it has dealt with the line
' itself. Some such lines are dropped with no effect, and others record settings text,
' identification data or a ResponseID. HandleMeasurementResponsesS200 takes a reply already split
' into fields, with the reply type in the first field. It clears the shared MultiMeasurement
' structure, fills its items and strength slot from the field positions for that type, and always
' finishes by handing MultiMeasurement to UpdateMultiDistanceS200. Both methods work through
' form-level state (MultiMeasurement, S200_CurrentSettings, CurrentUnit, ResponseID) rather than
' return values, apart from the Boolean result.
#Region "Imports"

Imports System.Drawing
Imports System.Drawing.Color
Imports System.Windows.Forms

#End Region

Partial Public Class LiquidMeasurement
    Inherits Form

#Region "Handle TrueSense Responses"

    Private ProbeResult As Integer

    ''' <summary>
    ''' Returns True when the line starts with one of the listed prefixes and False otherwise; only
    ''' the start of the string is compared, so whatever follows the prefix does not matter. Select
    ''' Case True tests the cases from top to bottom and takes the first one whose expression is
    ''' True, so the order of the cases decides which branch wins. StartsWith is called directly on
    ''' response, so response must not be Nothing.
    ''' </summary>
    Private Function HandleExpectedKnownResponses(ByVal response As String) As Boolean

        Select Case True
            ' These banner lines are consumed with no side effect; returning True is the only
            ' result.
            Case response.StartsWith("TruSense") OrElse response.StartsWith("(c)") OrElse response.StartsWith("READY")
                'do not display this response
                Return True

            ' Only the return value is produced here; no settings or IDs change.
            Case response.StartsWith("WARNING: THIS UNIT IS UNLOCKED")
                'Received immediately followed by "PLTIT"
                'do not display this response
                Return True

            ' Any line starting with this prefix returns True here without being parsed. The
            ' measurement handler below has its own "PLTIT" case that works on an already split
            ' field array.
            Case response.StartsWith("PLTIT")
                'Register response from Laser meter when not in MEF, MEL, MES, or MEB
                'This command has multiple responses, it goes host->Meter->Host->Meter->Host (ie expects two responses)
                Return True

            ' A leading "[" or any of the listed words falls into this one branch, which again has
            ' no side effect.
            Case response.StartsWith("[") OrElse response.StartsWith("SDI-12") OrElse _
                 response.StartsWith("Transmit") OrElse response.StartsWith("Break") OrElse _
                  response.StartsWith("Marking") OrElse response.StartsWith("Rcv") OrElse response.StartsWith("Start") OrElse response.StartsWith("Service")
                'Response is an error code or Help information
                'Received when the "HLP" command is given to the laser meter
                Return True

            ' Each "#" line is appended to ShowInfo followed by CR/LF, so a run of such lines
            ' builds a multi-line block. Nothing in this method clears ShowInfo, so it keeps
            ' growing until other code resets it.
            Case response.StartsWith("#")
                'Received from "GSD" command + and "Pressing help button"
                S200_CurrentSettings.AdvancedSetting.ShowInfo = S200_CurrentSettings.AdvancedSetting.ShowInfo & response & vbCrLf
                ' The same ResponseID value is set for every "#" line, so a block of several lines
                ' leaves the same ID as a single line would.
                ResponseID = 39
                Return True

            Case response.StartsWith("*IM")
                'Received from giving "IM" command or a "cal right" command with offset of zero.
                'Record the model # of the unit, not used for anything currently.
                Dim IMfields() As String = Nothing
                ' The whole raw line is kept in CurrentUnit.IM_String before any parsing, so it is
                ' stored even if the parsing that follows fails.
                CurrentUnit.IM_String = response
                ' The split uses comma, dash and asterisk, and RemoveEmptyEntries drops the empty
                ' piece that a leading "*" would create. For example, "*IM,A,B,7" gives IM, A, B,
                ' 7, so IMfields(3) is "7".
                IMfields = response.Split(",-*".ToCharArray, StringSplitOptions.RemoveEmptyEntries)
                ' Val reads the leading numeric part of the fourth token and gives 0 when there is
                ' none, and CInt turns that into an Integer. With "7" the value 7 is passed to
                ' MapIMcodeToModelNumber.
                CurrentUnit.ModelNumber = MapIMcodeToModelNumber(CInt(Val(IMfields(3))))
                ' MeterInfo is replaced with the latest line, unlike ShowInfo above, which is
                ' appended to.
                S200_CurrentSettings.AdvancedSetting.MeterInfo = response
                ResponseID = 998
                Return True


            Case Else
                ' Lines that match no prefix return False and change no state here.
                Return False
        End Select

    End Function

    ''' <summary>
    ''' msg(0) selects the reply type and the later elements are read by fixed positions that differ
    ''' per type. Every branch checks msg.Length before indexing beyond msg(1), and a reply that is
    ''' too short for its type leaves the cleared values in place. msg is only read and is never
    ''' reassigned.
    ''' </summary>
    Public Sub HandleMeasurementResponsesS200(ByRef msg() As String)
        Dim i As Integer
        ' These two flags are set on every call before any parsing, whether or not msg(0) is a
        ' known reply type.
        lblRx.Text = "*"
        CmdsIndicator = True

        'have to clear these values because there is one if statement to handle messages that are 
        'not a fixed length and therefore do not always overwrite existing values
        For i = 0 To MultiMeasurement.MeasItem.Length - 1
            MultiMeasurement.MeasItem(i).TargetLabel = String.Empty
            MultiMeasurement.MeasItem(i).Distance = String.Empty
            MultiMeasurement.MeasItem(i).Units = String.Empty
        Next

        ' Only the strength value is cleared. StrengthLabel keeps whatever an earlier message set,
        ' which is why each branch that shows a strength also sets its label, and why the PLTIT
        ' branch blanks the label.
        MultiMeasurement.Strength.Strength = String.Empty

        ' The heading is reset on every call. Only the "RE" branch and the DM "I" branch replace
        ' it.
        MultiMeasurement.MultiMeasLabel = "Distances:"

        ' An unrecognized msg(0) matches no case, so the items stay cleared and the display update
        ' at the end still runs. msg must hold at least one element.
        Select Case msg(0)


            ' The thresholds are cumulative. Three or more fields give the distance from msg(1)
            ' with the configured units. Four or more add the transit time from msg(2). Five or
            ' more add the strength from msg(3). For example, a 4-element reply shows distance and
            ' time but no strength, even though msg(3) exists.
            Case "DF"
                'Single Distance Measurement - Riefle Mode
                If msg.Length >= 3 Then
                    'place the distance calculated into the DisMeasures array    
                    MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits

                    'Transit time data
                    If msg.Length > 3 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(2)
                        MultiMeasurement.MeasItem(1).Units = "s"

                        'Signal strength measurement
                        If msg.Length > 4 Then
                            MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                            MultiMeasurement.Strength.Strength = msg(3)
                        End If
                    End If

                End If

            ' This is the same field layout and thresholds as "DF"; only the target label differs.
            Case "DL"
                'Single Distance Measurement - Laser Mode
                If msg.Length >= 3 Then
                    'place the distance calculated into the DisMeasures array    
                    MultiMeasurement.MeasItem(0).TargetLabel = "L"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits


                    'Transit time data
                    If msg.Length > 3 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(2)
                        MultiMeasurement.MeasItem(1).Units = "s"

                        'Signal strength measurement
                        If msg.Length > 4 Then
                            MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                            MultiMeasurement.Strength.Strength = msg(3)
                        End If
                    End If

                End If

            ' This is the same field layout and thresholds as "DF", with the label "ST".
            Case "DS"
                'Single Distance Measurement - Small erect target 
                If msg.Length >= 3 Then
                    'place the distance calculated into the DisMeasures array    
                    MultiMeasurement.MeasItem(0).TargetLabel = "ST"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits

                    'Transit time data
                    If msg.Length > 3 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(2)
                        MultiMeasurement.MeasItem(1).Units = "s"

                        'Signal strength measurement
                        If msg.Length > 4 Then
                            MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                            MultiMeasurement.Strength.Strength = msg(3)
                        End If
                    End If

                End If

            ' This is the same field layout and thresholds as "DF", with the label "BT".
            Case "DB"
                'Single Distance Measurement - Large erect target
                If msg.Length >= 3 Then
                    'place the distance calculated into the DisMeasures array    
                    MultiMeasurement.MeasItem(0).TargetLabel = "BT"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits

                    'Transit time data
                    If msg.Length > 3 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(2)
                        MultiMeasurement.MeasItem(1).Units = "s"

                        'Signal strength measurement
                        If msg.Length > 4 Then
                            MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                            MultiMeasurement.Strength.Strength = msg(3)
                        End If
                    End If

                End If

            ' The reply must have at least 16 fields, but only indices 3, 4, 10, 13 and 14 are
            ' read and the rest are ignored. The first three values are shown with no units.
            Case "RE"
                'Multiple Data for Sweep Mode
                If msg.Length >= 16 Then

                    MultiMeasurement.MultiMeasLabel = "Range Data:"
                    MultiMeasurement.MeasItem(0).TargetLabel = "T"
                    MultiMeasurement.MeasItem(0).Distance = msg(3)
                    MultiMeasurement.MeasItem(0).Units = ""
                    MultiMeasurement.MeasItem(1).TargetLabel = "Idx"
                    MultiMeasurement.MeasItem(1).Distance = msg(4)
                    MultiMeasurement.MeasItem(1).Units = ""
                    MultiMeasurement.MeasItem(2).TargetLabel = "Err"
                    MultiMeasurement.MeasItem(2).Distance = msg(10)
                    MultiMeasurement.MeasItem(2).Units = ""

                    MultiMeasurement.MeasItem(3).TargetLabel = "APD"

                    ' When msg(13) has no decimal point, one is inserted before its last
                    ' character, so "123" becomes "12.3" and "5" becomes ".5".
                    If msg(13).Contains(".") Then
                        MultiMeasurement.MeasItem(3).Distance = msg(13)
                    Else
                        MultiMeasurement.MeasItem(3).Distance = msg(13).Insert(msg(13).Length - 1, ".")
                    End If

                    MultiMeasurement.MeasItem(3).Units = "V"

                    MultiMeasurement.MeasItem(4).TargetLabel = "Amx"

                    ' msg(14) gets the same decimal-point handling as msg(13) above.
                    If msg(14).Contains(".") Then
                        MultiMeasurement.MeasItem(4).Distance = msg(14)
                    Else
                        MultiMeasurement.MeasItem(4).Distance = msg(14).Insert(msg(14).Length - 1, ".")
                    End If

                    MultiMeasurement.MeasItem(4).Units = "V"
                End If

            ' The layout differs from "DF". The strength comes from msg(2) and is set whenever
            ' there are at least three fields. The transit time comes from msg(3) and is set only
            ' when there are five or more fields.
            Case "MEF"
                'Multiple Data for Focus Data
                If msg.Length >= 3 Then
                    'Primary Distance Measurement 
                    MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits

                    If msg.Length > 4 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(3)
                        MultiMeasurement.MeasItem(1).Units = "s"
                    End If

                    MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                    MultiMeasurement.Strength.Strength = msg(2)
                End If

            ' This is the same layout as "MEF", with the label "L".
            Case "MEL"
                'Multiple Data for Laser Data
                If msg.Length >= 3 Then
                    'Primary Distance Measurement 
                    MultiMeasurement.MeasItem(0).TargetLabel = "L"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits

                    If msg.Length > 4 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(3)
                        MultiMeasurement.MeasItem(1).Units = "s"
                    End If

                    MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                    MultiMeasurement.Strength.Strength = msg(2)
                End If

            ' This is the same layout as "MEF", with the label "ST".
            Case "MES"
                'Multiple Data for Small Target Data
                If msg.Length >= 3 Then
                    'Primary Distance Measurement 
                    MultiMeasurement.MeasItem(0).TargetLabel = "ST"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits

                    If msg.Length > 4 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(3)
                        MultiMeasurement.MeasItem(1).Units = "s"
                    End If

                    MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                    MultiMeasurement.Strength.Strength = msg(2)
                End If

            ' This is the same layout as "MEF", with the label "BT".
            Case "MEB"
                'Multiple Data for Large Target Data
                If msg.Length >= 3 Then
                    'Primary Distance Measurement 
                    MultiMeasurement.MeasItem(0).TargetLabel = "BT"
                    MultiMeasurement.MeasItem(0).Distance = msg(1)
                    MultiMeasurement.MeasItem(0).Units = S200_CurrentSettings.MeasureUnits

                    If msg.Length > 4 Then
                        MultiMeasurement.MeasItem(1).TargetLabel = "Tim"
                        MultiMeasurement.MeasItem(1).Distance = msg(3)
                        MultiMeasurement.MeasItem(1).Units = "s"
                    End If

                    MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                    MultiMeasurement.Strength.Strength = msg(2)
                End If

            Case "PLTIT"
                ' This branch needs at least five fields and the exact text "HV" in the second
                ' field; any other second field leaves the display cleared.
                If msg.Length >= 5 AndAlso msg(1) = "HV" Then

                    ' The label comes from the current TargetMode setting, not from the message. A
                    ' TargetMode outside "1" to "9" matches no case and leaves the label as the
                    ' empty string set during clearing.
                    Select Case S200_CurrentSettings.TargetMode

                        Case "1"
                            MultiMeasurement.MeasItem(0).TargetLabel = ""
                        Case "2"
                            'Single primary reflected target data.
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                        Case "3"
                            'Small Erect Target
                            MultiMeasurement.MeasItem(0).TargetLabel = "ST"
                        Case "4"
                            'Laser Measurement
                            MultiMeasurement.MeasItem(0).TargetLabel = "L"
                        Case "5"
                            'Focus Depth to first reflection
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                        Case "6"
                            'Large Angle Sweep to Find L
                            MultiMeasurement.MeasItem(0).TargetLabel = "L2"
                        Case "7"
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                        Case "8"
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                        Case "9"
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                    End Select


                    ' The units come from msg(3) of the reply itself, whereas the "D" and "ME"
                    ' replies use S200_CurrentSettings.MeasureUnits.
                    MultiMeasurement.MeasItem(0).Distance = msg(2)
                    MultiMeasurement.MeasItem(0).Units = msg(3)
                    ' The label is blanked and Strength was already cleared, so no strength
                    ' appears for this reply type.
                    MultiMeasurement.Strength.StrengthLabel = ""
                End If

            Case "DM"

                ' msg(1) selects the DM sub-type. Each sub-type reads units and values from its
                ' own positions, and an unknown sub-type leaves everything cleared.
                Select Case msg(1)

                    ' msg(2) is the distance, msg(3) the units and msg(5) the strength; msg(4) is
                    ' not read.
                    Case "F"
                        'Multiple Data for Focus Data
                        If msg.Length >= 7 Then
                            'First measurement
                            'Primary Distance Measurement 
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                            MultiMeasurement.MeasItem(0).Distance = msg(2)
                            MultiMeasurement.MeasItem(0).Units = msg(3)

                            MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                            MultiMeasurement.Strength.Strength = msg(5)
                        End If

                    ' This is the same positions as DM "F", with the label "ST".
                    Case "S"
                        'Multiple Data for Small Target Data
                        If msg.Length >= 7 Then
                            'First measurement
                            'Primary Distance Measurement 
                            MultiMeasurement.MeasItem(0).TargetLabel = "ST"
                            MultiMeasurement.MeasItem(0).Distance = msg(2)
                            MultiMeasurement.MeasItem(0).Units = msg(3)

                            MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                            MultiMeasurement.Strength.Strength = msg(5)

                        End If

                    ' This is the same positions as DM "F", with the label "L".
                    Case "L"
                        'Multiple Data for Laser Data
                        If msg.Length >= 7 Then
                            'First measurement
                            'Primary Distance Measurement 
                            MultiMeasurement.MeasItem(0).TargetLabel = "L"
                            MultiMeasurement.MeasItem(0).Distance = msg(2)
                            MultiMeasurement.MeasItem(0).Units = msg(3)

                            MultiMeasurement.Strength.StrengthLabel = " Signal Strength "
                            MultiMeasurement.Strength.Strength = msg(5)
                        End If

                    ' The three distances in msg(2) to msg(4) share the single units field msg(5).
                    Case "F3"
                        'Multiple Data for Focus Data (all three measurements)
                        If msg.Length >= 8 Then

                            'First measurement
                            'Primary Distance Measurement 
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                            MultiMeasurement.MeasItem(0).Distance = msg(2)
                            MultiMeasurement.MeasItem(0).Units = msg(5)

                            'Second measurement
                            MultiMeasurement.MeasItem(1).Distance = msg(3)
                            ' A "-" marks a missing value. The distance is still stored as "-",
                            ' but the label and units stay empty from the clearing step.
                            If msg(3) <> "-" Then
                                MultiMeasurement.MeasItem(1).TargetLabel = "2nd"
                                MultiMeasurement.MeasItem(1).Units = msg(5)
                            End If

                            'Third measurement
                            MultiMeasurement.MeasItem(2).Distance = msg(4)
                            If msg(4) <> "-" Then
                                MultiMeasurement.MeasItem(2).TargetLabel = "3rd"
                                MultiMeasurement.MeasItem(2).Units = msg(5)
                            End If

                        End If

                    ' There are two distances here, so the shared units field moves to msg(4). The
                    ' first value is labelled "L2" and the second "L1".
                    Case "L2"
                        'Multiple Data for Laser Data (two measurements)
                        If msg.Length >= 7 Then
                            'First measurement
                            'Primary Distance Measurement 
                            MultiMeasurement.MeasItem(0).TargetLabel = "L2"
                            MultiMeasurement.MeasItem(0).Distance = msg(2)
                            MultiMeasurement.MeasItem(0).Units = msg(4)

                            'Second measurement
                            MultiMeasurement.MeasItem(1).Distance = msg(3)
                            If msg(3) <> "-" Then
                                MultiMeasurement.MeasItem(1).TargetLabel = "L1"
                                MultiMeasurement.MeasItem(1).Units = msg(4)
                            End If


                        End If


                    ' The positions are the same as DM "F3", but the second and third values are
                    ' labelled "ST" and "L".
                    Case "A"
                        'Multiple Data for Focus Data (all three measurements)
                        If msg.Length >= 8 Then

                            'First measurement
                            'Primary Distance Measurement 
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                            MultiMeasurement.MeasItem(0).Distance = msg(2)
                            MultiMeasurement.MeasItem(0).Units = msg(5)

                            'Second measurement
                            MultiMeasurement.MeasItem(1).Distance = msg(3)
                            If msg(3) <> "-" Then
                                MultiMeasurement.MeasItem(1).TargetLabel = "ST"
                                MultiMeasurement.MeasItem(1).Units = msg(5)
                            End If

                            'Third measurement
                            MultiMeasurement.MeasItem(2).Distance = msg(4)
                            If msg(4) <> "-" Then
                                MultiMeasurement.MeasItem(2).TargetLabel = "L"
                                MultiMeasurement.MeasItem(2).Units = msg(5)
                            End If

                        End If

                    ' The five distances are msg(2) to msg(6) and share the units in msg(7), so at
                    ' least ten fields are needed. Each "-" value keeps an empty label and empty
                    ' units.
                    Case "B"
                        'Multiple Data for Focus Data (all five measurements)
                        If msg.Length >= 10 Then

                            'First measurement
                            'Primary Distance Measurement 
                            MultiMeasurement.MeasItem(0).TargetLabel = "1st"
                            MultiMeasurement.MeasItem(0).Distance = msg(2)
                            MultiMeasurement.MeasItem(0).Units = msg(7)

                            'Second measurement
                            MultiMeasurement.MeasItem(1).Distance = msg(3)
                            If msg(3) <> "-" Then
                                MultiMeasurement.MeasItem(1).TargetLabel = "2nd"
                                MultiMeasurement.MeasItem(1).Units = msg(7)
                            End If

                            'Third measurement
                            MultiMeasurement.MeasItem(2).Distance = msg(4)
                            If msg(4) <> "-" Then
                                MultiMeasurement.MeasItem(2).TargetLabel = "3rd"
                                MultiMeasurement.MeasItem(2).Units = msg(7)
                            End If

                            'Fourth measurement
                            MultiMeasurement.MeasItem(3).Distance = msg(5)
                            If msg(5) <> "-" Then
                                MultiMeasurement.MeasItem(3).TargetLabel = "ST"
                                MultiMeasurement.MeasItem(3).Units = msg(7)
                            End If

                            'Fifth measurement
                            MultiMeasurement.MeasItem(4).Distance = msg(6)
                            If msg(6) <> "-" Then
                                MultiMeasurement.MeasItem(4).TargetLabel = "L"
                                MultiMeasurement.MeasItem(4).Units = msg(7)
                            End If
                        End If

                    Case "I"
                        'Alignment Data block
                        'DM, I, type, distance, offset, units
                        If msg.Length >= 7 Then

                            'First measurement
                            MultiMeasurement.MultiMeasLabel = "Align Data:"
                            ' The distance is msg(3) and the offset msg(4), and both use the units
                            ' in msg(5).
                            MultiMeasurement.MeasItem(0).TargetLabel = "D"
                            MultiMeasurement.MeasItem(0).Distance = msg(3)
                            MultiMeasurement.MeasItem(0).Units = msg(5)

                            'Second measurement
                            MultiMeasurement.MeasItem(1).TargetLabel = "—O"
                            MultiMeasurement.MeasItem(1).Distance = msg(4)
                            MultiMeasurement.MeasItem(1).Units = msg(5)

                            ' The calibration type in msg(2) is shown in the strength slot under
                            ' its own label.
                            MultiMeasurement.Strength.StrengthLabel = " Cal. Type "
                            MultiMeasurement.Strength.Strength = msg(2)
                        End If


                End Select

        End Select
        ' This runs for every msg(0), including unknown types and replies too short for their
        ' branch, so the display is always refreshed with whatever MultiMeasurement now holds,
        ' blanks included.
        UpdateMultiDistanceS200(MultiMeasurement)
    End Sub

#End Region

End Class
