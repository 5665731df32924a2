Imports System.IO.Ports


Partial Public Class LiquidMeasurement
    Inherits Form

#Region " Utilities and variables"


    ''' <summary>
    ''' Checks an ID reply that is already split into fields. An accepted model resets the item
    ''' values and keeps the saved device picture, then fills CurrentUnit and returns True. The
    ''' five-field form reads model and version from field 1 and the date from field 2; the
    ''' six-field form moves each of these one field later. Any other field count changes nothing
    ''' and returns False.
    ''' </summary>
    Private Function CheckIDField(IDmsg() As String) As Boolean
        ' First holds the model/version split of the ID field, then is reused for the
        ' version/build split. For example, "S200-1.2-34" splits at the first dash only, giving
        ' "S200" and "1.2-34".
        Dim UnitFW() As String = Nothing

        Dim SavedLabels As DeviceLabels

        CheckIDField = False
        If IDmsg.Length = 5 Then
            '// ID,S200-XXX-{N.N},DATE,NN-NN-NN,*CC
            UnitFW = IDmsg(1).Split("-".ToCharArray, 2, StringSplitOptions.RemoveEmptyEntries)
            ' The five-field form carries no product, so an empty product is passed and only model
            ' 200 is accepted.
            TestModel = CheckIdModel("", UnitFW(0))
            If TestModel = Model.CoreTypes.MODEL_S200 Then
                '------------------------------------------------------------------------------
                SavedLabels = DevicePicture
                ' DevicePicture is saved before ClearItemVals and assigned back afterwards, so the
                ' picture values held before the reset are kept.
                ClearItemVals()
                DevicePicture = SavedLabels

                With DevicePicture
                    .Model = "S200"
                End With

                ' On this path the picture is shown before CurrentUnit is filled; the six-field
                ' path shows both together after filling.
                SetDevicePictureInfo(DevicePicture)
                '------------------------------------------------------------------------------
                With CurrentUnit
                    .Model = UnitFW(0)
                    .Product = String.Empty
                    .FWversion = UnitFW(1)
                End With
                ' "1.2-34" gives VersionNum 1.2 and BuildNum 34; "1.2" gives VersionNum 1.2 and
                ' leaves BuildNum at 0.
                UnitFW = CurrentUnit.FWversion.Split("-".ToCharArray, 2, StringSplitOptions.RemoveEmptyEntries)
                ' Both numbers are zeroed before parsing, so a version with no build part always
                ' ends with BuildNum 0, whatever CurrentUnit held before.
                CurrentUnit.VersionNum = 0
                CurrentUnit.BuildNum = 0

                ' An empty version text splits to no parts, so neither case runs and both numbers
                ' stay 0.
                Select Case UnitFW.Length - 1
                    Case 0
                        ' The invariant culture makes "1.2" parse with a dot on any regional
                        ' setting; if parsing fails, TryParse leaves VersionNum at 0.
                        Single.TryParse(UnitFW(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, CurrentUnit.VersionNum)
                    Case 1
                        Single.TryParse(UnitFW(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, CurrentUnit.VersionNum)
                        Integer.TryParse(UnitFW(1), CurrentUnit.BuildNum)

                End Select
                CurrentUnit.FWdate = IDmsg(2)

                SetDeviceIdInfo(CurrentUnit)
                '------------------------------------------------------------------------------
                ResponseID = 0
                CheckIDField = True
            Else
                '// Invalid
                DevicePicture.Model = "???"
                SetDevicePictureInfo(DevicePicture)

                With CurrentUnit
                    .Model = UnitFW(0)
                    .Product = String.Empty
                    .FWversion = String.Empty
                    .FWdate = String.Empty
                End With
                SetDeviceIdInfo(CurrentUnit)

                TestModel = TALMERO_UNKNOWN             ' Invalid device
                ' CurrentUnit is cleared only after SetDeviceIdInfo has shown the rejected model.
                CurrentUnit = Nothing
            End If
        ElseIf IDmsg.Length = 6 Then
            ' Field 2 holds the model and version text, so "S210-2.0-41" gives model "S210" and
            ' version "2.0-41".
            UnitFW = IDmsg(2).Split("-".ToCharArray, 2, StringSplitOptions.RemoveEmptyEntries)
            TestModel = CheckIdModel(IDmsg(1), UnitFW(0))
            ' The six-field form carries the product in field 1 and accepts five models.
            If TestModel = Model.CoreTypes.MODEL_S200 OrElse TestModel = Model.CoreTypes.MODEL_S210 OrElse
                TestModel = Model.CoreTypes.MODEL_S230 OrElse TestModel = Model.CoreTypes.MODEL_S310 OrElse
                TestModel = Model.CoreTypes.MODEL_S330 Then
                SavedLabels = DevicePicture
                ClearItemVals()
                DevicePicture = SavedLabels
                With DevicePicture
                    ' The picture text is taken from the accepted model constant, not from the
                    ' reply text.
                    Select Case TestModel
                        Case Model.CoreTypes.MODEL_S200 : .Model = "S200"
                        Case Model.CoreTypes.MODEL_S210 : .Model = "S210"
                        Case Model.CoreTypes.MODEL_S230 : .Model = "S230"
                        Case Model.CoreTypes.MODEL_S310 : .Model = "S310"
                        Case Model.CoreTypes.MODEL_S330 : .Model = "S330"
                    End Select
                End With

                With CurrentUnit
                    .Model = UnitFW(0)
                    .Product = IDmsg(1)
                    .FWversion = UnitFW(1)
                End With
                UnitFW = CurrentUnit.FWversion.Split("-".ToCharArray, 2, StringSplitOptions.RemoveEmptyEntries)
                CurrentUnit.VersionNum = 0
                CurrentUnit.BuildNum = 0

                Select Case UnitFW.Length - 1
                    Case 0
                        Single.TryParse(UnitFW(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, CurrentUnit.VersionNum)
                    Case 1
                        Single.TryParse(UnitFW(0), Globalization.NumberStyles.Float, Globalization.CultureInfo.InvariantCulture, CurrentUnit.VersionNum)
                        Integer.TryParse(UnitFW(1), CurrentUnit.BuildNum)

                End Select
                CurrentUnit.FWdate = IDmsg(3)
                ' Both displays are updated only after every CurrentUnit field, including the
                ' date, has been set.
                SetDevicePictureInfo(DevicePicture)
                SetDeviceIdInfo(CurrentUnit)
                ResponseID = 0
                CheckIDField = True
            Else
                '// Invalid
                DevicePicture.Model = "???"
                SetDevicePictureInfo(DevicePicture)

                With CurrentUnit
                    .Model = UnitFW(0)
                    .Product = String.Empty
                    .FWversion = String.Empty
                    .FWdate = String.Empty
                End With
                SetDeviceIdInfo(CurrentUnit)

                TestModel = TALMERO_UNKNOWN             ' Invalid device
                CurrentUnit = Nothing
            End If
        End If
    End Function

#End Region


#Region " Received GTP data processing"

    ''' <summary>
    ''' Handles one received line. Lines starting with '$' are split on commas and asterisks,
    ''' checked with CheckTheCRC, and then dispatched on their first field. Other lines go to
    ''' HandleExpectedKnownResponses. A line left unhandled is logged with a beep unless probing,
    ''' and any exception is logged and shown in a message box.
    ''' </summary>
    Private Sub ProcessReply(Input_data As String)
        Dim MsgText As String
        Dim Item() As String = Nothing
        Dim handled As Boolean = False
        Dim i As Integer

        Dim RcvdMsg As String
        Dim ErrID As String
        ' A whitespace-only line is dropped before the model check, so it never reaches
        ' ProcessReplyS200 either.
        If Input_data.Trim() = String.Empty Then                ' Ignore empty msgs
            Exit Sub
        End If
        ' Once an ID reply sets one of these models, every later reply goes to ProcessReplyS200.
        ' This routine only parses replies while TestModel holds some other value, such as TALMERO_UNKNOWN.
        If (TestModel = Model.CoreTypes.MODEL_S200) OrElse (TestModel = Model.CoreTypes.MODEL_S210) OrElse
            (TestModel = Model.CoreTypes.MODEL_S230) OrElse (TestModel = Model.CoreTypes.MODEL_S310) OrElse
            (TestModel = Model.CoreTypes.MODEL_S330) Then
            ProcessReplyS200(Input_data)
            Exit Sub
        Else
            Try
                If Input_data.StartsWith("$") Then                      '// Is a GTP msg with CRC field ***
                    ' TrimStart removes every leading '$', not only the first one.
                    Input_data = Input_data.TrimStart("$".ToCharArray)  ' Remove the starting $
                    ' RemoveEmptyEntries drops empty fields, so an empty field moves every later
                    ' field down one index. The check value after '*' stays as the last item.
                    Item = Input_data.Split(",*".ToCharArray, StringSplitOptions.RemoveEmptyEntries)    ' The rest can only be: OK/ID/ER/PE/ME/AD/AZ followed by a (*CRC).
                    ' A line made only of '$', commas and asterisks splits to no items and is
                    ' treated as handled, without a CRC check.
                    If (Item Is Nothing) OrElse (Item.Length = 0) Then
                        handled = True
                    Else
                        ' Trimming each field lets replies with spaces around their fields still
                        ' match the Select Case strings and the field-count tests in CheckIDField.
                        For i = 0 To UBound(Item)
                            Item(i) = Item(i).Trim
                        Next

                        ' A reply that fails its check is dropped here without a log entry or
                        ' beep, even when not probing.
                        If Not CheckTheCRC(Input_data, Item) Then
                            Exit Sub
                        End If

                        RcvdMsg = Item(0)
                        Select Case RcvdMsg
                            Case "OK"
                                ' While probing, each OK moves the probe on by calling
                                ' ProbeUnit(PROBE_RESP).
                                If ProbingUnit Then
                                    ProbeUnit(PROBE_RESP)
                                End If
                                handled = True
                            Case "ID"
                                ' The raw ID text, without its '$', is stored on CurrentUnit
                                ' before the model check, so it is kept even when the model is
                                ' rejected.
                                CurrentUnit.ID_String = Input_data
                                handled = CheckIDField(Item)
                            ' handled stays False for an error reply, so it is logged as an invalid msg
                            ' unless probing.
                            Case "ER"
                                ErrID = Item(1)
                            Case Else
                                ' Any other first field passes the whole reply, without its '$',
                                ' to HandleExpectedKnownResponses, which decides whether it counts
                                ' as handled.
                                handled = HandleExpectedKnownResponses(Input_data)
                        End Select
                        If Not handled Then
                            MsgText = LastMsg
                        End If
                    End If

                ElseIf Input_data.Trim() = String.Empty Then
                    handled = True
                Else
                    ' Lines without a leading '$' skip the CRC check and are matched as whole
                    ' text.
                    handled = HandleExpectedKnownResponses(Input_data)
                End If

                If handled Then
                    Exit Sub
                End If

                ' During probing, unmatched replies are dropped quietly.
                If Not ProbingUnit Then                             ' If NOT doing Unit probing
                    MsgText = String.Format("Invalid msg: '{0}'", Input_data)
                    FilesSupport.LogInfo(MsgText)
                    Debug.Print(MsgText)
                    DoErrorBeep()
                End If

            Catch ex As Exception
                ' The exception is logged and then shown in a modal message box.
                MsgText = String.Format("ProcessReply(): '{0}'", ex.Message)
                FilesSupport.LogInfo(MsgText)
                MsgBox(MsgText, MsgBoxStyle.OkOnly, "ProcessReply()")
            End Try
        End If
    End Sub

#End Region

End Class
