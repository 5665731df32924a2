''' <summary>
''' Issue 4: Setup Settings, distance offset, instrument baud rate, factory defaults, error replies.
''' </summary>
Public Class SettingsTests

    ''' <summary>
    ''' Checks the caption, so that the wrong dialog fails here rather than in a later lookup of its
    ''' controls.
    ''' </summary>
    Private Shared Function OpenSetup(ByVal h As Harness) As LiquidSenseSetting
        h.Click(h.Form.btnSetupSettings)
        Dim dialog As LiquidSenseSetting = Harness.WaitDialog(Of LiquidSenseSetting)()
        Assert.Equal("Liquid Measurement Setup", Harness.OnUi(Function() dialog.Text))
        Return dialog
    End Function

    ''' <summary>
    ''' Only the text up to the first carriage return of each checked radio button counts. The texts
    ''' are sorted, so the asserts can list the choices in a fixed order whatever the dialog's
    ''' layout.
    ''' </summary>
    Private Shared Function Checked(ByVal dialog As LiquidSenseSetting) As String()
        Return Harness.OnUi(Function() Harness.FindControls(Of RadioButton)(dialog).Where(Function(r) r.Checked).Select(Function(r) r.Text.Split(ChrW(13))(0)).OrderBy(Function(t) t).ToArray())
    End Function

    <Fact>
    Public Sub SetupSettingsShowsAndChangesTheSensorSettings()
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            Dim dialog As LiquidSenseSetting = OpenSetup(h)
            ' Opening the dialog is expected to read each of these settings from the sensor first,
            ' which puts one SendCmdStr line per code in the log.
            For Each code As String In {"MM", "DM", "MU", "FT", "NE", "CE", "OS"}
                Assert.Contains("SendCmdStr(""$" & code & """)", h.NewLog)
            Next
            Assert.Equal({"4 mA", "Feet", "If Distance < 4 mA, set to 3.5 mA", "On", "Open Tank", "Slight Turbulance", "Smooth"}, Checked(dialog))
            Assert.Equal({2D, 25.5D, 1.5D, 1D}, Harness.OnUi(Function() {dialog.nudDecimals.Value, dialog.nudMeasSpan.Value, dialog.nudInstOffset.Value, dialog.nudUpdatePeriod.Value}))

            Harness.OnUi(Sub()
                             dialog.nudMeasSpan.Value = 20D
                             dialog.rdoMeters.Checked = True
                             dialog.rdoVeryTurbulent.Checked = True
                             dialog.rdoErrorsOff.Checked = True
                         End Sub)
            ' Switching to meters converts the span already in the box: 20 ft times 0.3048 is
            ' 6.096 m, compared to three decimals.
            Assert.Equal(6.096D, Harness.OnUi(Function() dialog.nudMeasSpan.Value), 3)
            ' Saving ends by restarting measuring with $GO,0. A higher count than the one taken
            ' before the press tells the test that the save has finished.
            Dim starts As Integer = h.GoCount()
            Harness.Press(dialog, "Save Changes")
            Harness.WaitFor(Function() h.GoCount() > starts, 60)
            ' 6.5532 and 0.4572 in the sent $FT line are 21.5 ft and 1.5 ft times 0.3048. The
            ' labels show them to two decimals as 6.55 M and 0.46 M.
            Assert.Equal({"6.55 M", "0.46 M"}, Harness.OnUi(Function() {h.Form.lbl4mADistance.Text, h.Form.lbl20mADistance.Text}))
            Harness.WaitFor(Function() h.Form.lblDiffSurface.Text.EndsWith(" M"), 20)
            ' Each of these commands must appear in the log, from the new units and span through
            ' to the $GO,0 that restarts measuring.
            For Each sent As String In {"$MU,M,2", "$FT,6.5532,0.4572,0,240,1,1,2,3,4", "$OS,1,1,0,1", "$CE,255", "$NE,1", "$AC", "$SU", "$GO,0"}
                Assert.Contains("SendCmdStr(""" & sent & """)", h.NewLog)
            Next
            ' The sensor's password is disabled ($IS,0,0,0): no password steps or restart.
            Assert.DoesNotContain("SendCmdStr(""$PU,", h.NewLog)

            ' The sensor read back the new values.
            dialog = OpenSetup(h)
            ' The dialog is opened anew, so these choices come from the sensor's replies after the
            ' save: Meters, Off and Very Turbulent now replace Feet, On and Slight Turbulance.
            Assert.Equal({"4 mA", "If Distance < 4 mA, set to 3.5 mA", "Meters", "Off", "Open Tank", "Smooth", "Very Turbulent"}, Checked(dialog))
            starts = h.GoCount()
            ' Cancel is expected to restart measuring exactly once, so the test waits for one more
            ' $GO,0 and no more.
            Harness.Press(dialog, "Cancel")
            Harness.WaitFor(Function() h.GoCount() = starts + 1)
        End Using
    End Sub

    <Fact>
    Public Sub EachHelpButtonShowsItsText()
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            Dim dialog As LiquidSenseSetting = OpenSetup(h)
            ' Help buttons are the controls whose names start with "btn", and ten of them are
            ' expected.
            Dim helpButtons As Button() = Harness.OnUi(Function() Harness.FindControls(Of Button)(dialog).Where(Function(b) b.Name.StartsWith("btn")).ToArray())
            Assert.Equal(10, helpButtons.Length)
            Dim titles As New List(Of String)
            For Each button As Button In helpButtons
                h.Click(button)
                Dim box As Form = Harness.WaitDialog()
                Harness.WaitFor(Function() box IsNot dialog)
                ' The first line of DialogText is the box's caption. Every caption must end in
                ' "Help", and all ten must differ.
                titles.Add(Harness.DialogText(box).Split(ChrW(10))(0))
                Harness.Press(box, "OK")
            Next
            Assert.All(titles, Sub(t) Assert.EndsWith("Help", t))
            Assert.Equal(10, titles.Distinct().Count())
            Harness.Press(dialog, "Cancel")
        End Using
    End Sub

    <Fact>
    Public Sub DistanceOffsetIsSentSavedAndReadBack()
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            h.Click(h.Form.ChangeDistanceOffsetToolStripMenuItem)
            Dim dialog As DistanceOffset = Harness.WaitDialog(Of DistanceOffset)()
            ' Before any change the dialog is expected to show feet and a zero offset, and Cancel
            ' must send no $UO command at all.
            Assert.Equal("FT", Harness.OnUi(Function() dialog.lblDistanceOffsetUnits.Text))
            Assert.Equal(0D, Harness.OnUi(Function() dialog.nudDistanceOffset.Value))
            Harness.Press(dialog, "Cancel")
            Assert.DoesNotContain("SendCmdStr(""$UO,", h.NewLog)

            h.Click(h.Form.ChangeDistanceOffsetToolStripMenuItem)
            dialog = Harness.WaitDialog(Of DistanceOffset)()
            Harness.OnUi(Sub() dialog.nudDistanceOffset.Value = 0.75D)
            Harness.Press(dialog, "OK")
            ' The first $GO,0 comes from Connect, so a count of 2 together with $SU marks the end
            ' of the OK path. The log must then hold both the sent $UO,0.75 and a quoted
            ' '$UO,0.75,0* line, and the model must keep the offset as the text "0.75".
            Harness.WaitFor(Function() h.NewLog.Contains("SendCmdStr(""$SU"")") AndAlso h.GoCount() = 2, 30)
            Assert.Contains("SendCmdStr(""$UO,0.75"")", h.NewLog)
            Assert.Contains("'$UO,0.75,0*", h.NewLog)
            Assert.Equal("0.75", Model.S200_CurrentSettings.UserOffset)
        End Using
    End Sub

    <Fact>
    Public Sub InstrumentBaudRateChangeMovesBothEnds()
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            h.Click(h.Form.ChangeInstrumentBaudRateToolStripMenuItem)
            Dim dialog As InstrumentBaudRate = Harness.WaitDialog(Of InstrumentBaudRate)()
            ' The dialog should open at the current 115200 and list exactly the model's BaudRates,
            ' as strings.
            Assert.Equal("115200", Harness.OnUi(Function() dialog.cboBaudRate.Text))
            Assert.Equal(Model.BaudRates.Select(Function(b) b.ToString()), Harness.OnUi(Function() dialog.cboBaudRate.Items.Cast(Of String)().ToArray()))
            Harness.OnUi(Sub() dialog.cboBaudRate.SelectedItem = "9600")
            Harness.Press(dialog, "OK")
            ' ComSerial is a private field of the form, read by reflection. The wait can then
            ' check that the PC's port moved to 9600 while the log shows $BA,9600 going to the
            ' sensor.
            Dim serial As ISerial = CType(Harness.Peek(h.Form, "ComSerial"), ISerial)
            Harness.WaitFor(Function() serial.BaudRate = 9600 AndAlso h.GoCount() = 2, 30)
            Assert.Contains("'$BA,9600*", h.NewLog)
            Dim distance As String = Harness.OnUi(Function() h.Form.lblDiffSurface.Text)
            ' A distance label that changes after the switch shows that measurements still arrive
            ' at the new rate.
            Harness.WaitFor(Function() h.Form.lblDiffSurface.Text <> distance, 10)
            ' Closing the form writes the INI, which must then hold the new rate.
            Harness.OnUi(Sub() h.Form.Close())
            Assert.Contains("BaudRate=9600", IO.File.ReadAllText(Harness.IniFile))
        End Using
    End Sub

    <Fact>
    Public Sub FactoryDefaultsBringTheSensorBackToLiquidMode()
        Using h As New Harness(sensorOptions:="--mode 0")
            h.OpenMainForm()
            h.Click(h.Form.btnConnect)
            Harness.Answer("Instrument is not in liquid measurement mode.", "OK", 40)
            h.Click(h.Form.RestoreFactoryDefaultsToolStripMenuItem)
            ' Answering No must send nothing, so $MM,4, which the Yes path sends, must be absent.
            Harness.Answer("Are You Sure?", "No")
            Assert.DoesNotContain("SendCmdStr(""$MM,4"")", h.NewLog)

            h.Click(h.Form.RestoreFactoryDefaultsToolStripMenuItem)
            Harness.Answer("Are You Sure?", "Yes")
            ' Measurements showing, with MeasureMode read back as "4", show the sensor is now in
            ' the mode that Connect refused.
            Harness.WaitFor(Function() h.Form.lblDiffSurface.Text <> String.Empty, 60)
            Assert.Equal("4", Model.S200_CurrentSettings.MeasureMode)
            Dim log As String = h.NewLog
            For Each sent As String In {"$MM,4", "$DM,5", "$MU,F,2", "$CE,10", "$OS,1,1,0,1", "$AC", "$SU", "$GO,0"}
                Assert.Contains("SendCmdStr(""" & sent & """)", log)
            Next
            ' Every setting was read back after the defaults were sent.
            Assert.Contains("SendCmdStr(""$LJ"")", log.Substring(log.IndexOf("SendCmdStr(""$SU"")")))
        End Using
    End Sub

    <Fact>
    Public Sub ErrorReplyIsLoggedWithItsText()
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            ' MM with "9" is expected to draw an Out-of-Range reply and $XX an Undefined Command
            ' reply. Each is logged with the command text it answered.
            Harness.OnUi(Sub() Commands.SendCmdWait(Support.CMD.MM, "9", 500))
            Harness.WaitFor(Function() h.NewLog.Contains("Error: Out-of-Range: '$MM,9'"), 5)
            Harness.OnUi(Sub() Commands.SendCmdStrWait("$XX", 500))
            Harness.WaitFor(Function() h.NewLog.Contains("Error: Undefined Command: '$XX'"), 5)
            ' A command the unit's build does not take (LF, build 113) is skipped, and counts as answered.
            Assert.True(Harness.OnUi(Function() Commands.SendCmdWait(40, 300, True)))
        End Using
    End Sub

End Class
