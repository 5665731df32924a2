Imports System.Text.RegularExpressions

''' <summary>
''' Issue 3: connect to the sensor stand-in, watch the connection, laser pointer, port menus.
''' </summary>
Public Class ConnectTests

    ''' <summary>
    ''' The parameter is Object, so .Text is late-bound and works for ToolStrip items such as the
    ''' status label as well as for controls; the read runs on the UI thread.
    ''' </summary>
    Private Shared Function Text(ByVal control As Object) As String
        Return Harness.OnUi(Function() CStr(control.Text))
    End Function

    Private Shared Function Number(ByVal control As Control) As Double
        ' Takes the first run of digits, minus signs and dots and parses it with the invariant
        ' culture, so "27.0 FT" gives 27.0; a label with no digits leaves an empty match, which
        ' Double.Parse rejects.
        Return Double.Parse(Regex.Match(Text(control), "[-0-9.]+").Value, Globalization.CultureInfo.InvariantCulture)
    End Function

    <Fact>
    Public Sub ConnectReadsTheSensorAndShowsLiveMeasurements()
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Connect()
            ' The expected texts are the simulated sensor's defaults: SN is DS000123 and its ID
            ' reply carries S330-1.14-113 unless --build changes it.
            Assert.Equal("DS000123", Text(form.lblSerialNum))
            Assert.Equal("1.14-113", Text(form.lblFW_Vers))
            ' FT's first field, 27.00, shows as the 4 mA distance and its second, 1.50, as the 20
            ' mA distance, both with one decimal.
            Assert.Equal("27.0 FT", Text(form.lbl4mADistance))
            Assert.Equal("1.5 FT", Text(form.lbl20mADistance))
            Assert.Equal("Stop Connect", Text(form.btnConnect))
            Assert.True(Harness.OnUi(Function() form.btnSetupSettings.Enabled AndAlso form.grpLaserPointer.Enabled AndAlso
                                         form.SaveSettingsToolStripMenuItem.Enabled AndAlso form.ChangeInstrumentBaudRateToolStripMenuItem.Enabled))

            ' Level = 4 mA distance - distance; % of the 25.5 FT span; 4 mA at empty, 20 mA at full.
            Dim distance As Double = Number(form.lblDiffSurface)
            Dim level As Double = Number(form.lblLiquidLevel)
            Assert.Equal(27.0 - distance, level, 2)
            ' The 25.5 span is 27.0 minus 1.5; a reading of 10.0 gives level 17.0, 66.7 percent
            ' shown as 67, and a loop current of 4 + 16 × 17.0 / 25.5 ≈ 14.7.
            Assert.Equal(Math.Round(level / 25.5 * 100), Number(form.lblPercentLiquidLevel))
            Assert.Equal(Math.Round(4 + 16 * level / 25.5, 1), Number(form.lblLoopCurrent), 1)
            Assert.Contains(Text(form.lblPowerIntensity), {"Excellent", "Good", "Fair", "Poor"})
            ' The simulated strength is CInt(1200 + 800 × sin(t/10)), so it never falls below 400,
            ' the bound checked for the peak bar.
            Assert.True(Harness.OnUi(Function() form.vpbgLevel.Value > 0 AndAlso form.vpgbPeak.Value >= 400))
            ' The sensor moves its distance 0.05 every half second and formats it with MU's two
            ' decimals, so the shown reading changes within the limit of 10.
            Harness.WaitFor(Function() Number(form.lblDiffSurface) <> distance, 10)

            ' The log records both command and reply; the reply starts with $LJ,54, the sensor's
            ' default jumper, then the * before its CRC.
            Assert.Contains("SendCmdStr(""$LJ"")", h.NewLog)
            Assert.Contains("'$LJ,54*", h.NewLog)
            ' The sensor streams measurements only after GO while its MM is 4, its default mode.
            Assert.Contains("SendCmdStr(""$GO,0"")", h.NewLog)
        End Using
    End Sub

    <Fact>
    Public Sub ConnectReadsTheFirmwareVersionOnACommaDecimalPC()
        ' The culture of a PC whose threads take no other.
        Globalization.CultureInfo.DefaultThreadCurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            Using h As New Harness()
                h.OpenMainForm()
                h.Connect()
                ' Under de-DE the dot in the ID's 1.14-113 is not the decimal separator, so a
                ' culture-dependent parse would not give 1.14.
                Assert.Equal(1.14F, Model.CurrentUnit.VersionNum)
            End Using
        Finally
            Globalization.CultureInfo.DefaultThreadCurrentCulture = Nothing
        End Try
    End Sub

    <Fact>
    Public Sub ConnectWithoutSensorTriesEachBaudAndGivesUp()
        ' With sensorOptions Nothing no sensor answers, so the probe runs through every rate
        ' before giving up.
        Using h As New Harness(sensorOptions:=Nothing)
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Click(form.btnConnect)
            ' Answer waits for a message box containing the text and presses OK; 90 leaves room
            ' for every rate to be tried.
            Harness.Answer("Failed to connect to known", "OK", 90)
            Assert.Equal("Connect", Text(form.btnConnect))
            Assert.Equal(LiquidMeasurement.AWAIT_CONNECTION_TEXT, Text(form.ToolStripStatusLabel1))
            ' Three tries of $ST at each rate.
            Assert.Equal(3 * Model.BaudRates.Length, Regex.Matches(h.NewLog, "SendCmdStr\(""\$ST""\)").Count)
        End Using
    End Sub

    <Fact>
    Public Sub SecondClickAbortsTheProbeAndDisconnects()
        Using h As New Harness(sensorOptions:=Nothing)
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Click(form.btnConnect)
            Harness.WaitFor(Function() form.ToolStripStatusLabel1.Text.StartsWith("Connecting..."))
            h.Click(form.btnConnect)
            Harness.Answer("Failed to connect to known", "OK", 90)
            ' The probe stopped at its first rate instead of trying all six.
            Assert.InRange(Regex.Matches(h.NewLog, "SendCmdStr\(""\$ST""\)").Count, 1, 3)
            Assert.Equal("Connect", Text(form.btnConnect))

            h.StartSensor("")
            h.Connect()
            h.Click(form.btnConnect)
            Harness.WaitFor(Function() form.btnConnect.Text = "Connect")
            ' ComSerial is private, so Peek reads it by name; the port's closing is awaited apart
            ' from the button text, with a limit of 5.
            Harness.WaitFor(Function() Not CType(Harness.Peek(form, "ComSerial"), ISerial).IsOpen, 5)
            Assert.Equal(LiquidMeasurement.AWAIT_CONNECTION_TEXT, Text(form.ToolStripStatusLabel1))
        End Using
    End Sub

    <Fact>
    Public Sub StoppedSensorIsNoticedWithinSeconds()
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Connect()
            ' Once the sensor stops, its replies cease and the loss must be reported within the 15
            ' given to Answer.
            h.StopSensor()
            Harness.Answer("The instrument has been powered off or the cable disconnected.", "OK", 15)
            Harness.WaitFor(Function() form.btnConnect.Text = "Connect")
            Assert.Equal(LiquidMeasurement.AWAIT_CONNECTION_TEXT, Text(form.ToolStripStatusLabel1))
        End Using
    End Sub

    <Fact>
    Public Sub LaserPointerButtonTogglesTheLaser()
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Connect()
            ' The sensor's IS starts 0,0,0, laser off, so the button offers ON; $LI sets IS's
            ' first field to 1 and $LO sets it back to 0.
            Assert.Equal("ON", Text(form.btnLaserPointer))
            h.Click(form.btnLaserPointer)
            Harness.WaitFor(Function() form.btnLaserPointer.Text = "OFF" AndAlso form.btnLaserPointer.Enabled)
            Assert.Equal(Color.Red, Harness.OnUi(Function() form.btnLaserPointer.BackColor))
            Assert.Contains("SendCmdStr(""$LI"")", h.NewLog)
            h.Click(form.btnLaserPointer)
            Harness.WaitFor(Function() form.btnLaserPointer.Text = "ON" AndAlso form.btnLaserPointer.Enabled)
            Assert.Equal(SystemColors.GradientInactiveCaption, Harness.OnUi(Function() form.btnLaserPointer.BackColor))
            Assert.Contains("SendCmdStr(""$LO"")", h.NewLog)
        End Using
    End Sub

    <Fact>
    Public Sub PortAndBaudMenusOpenReopenAndClose()
        ' A first start: no INI, and Model's values as a new process has them.
        IO.File.Delete(Harness.IniFile)
        ' Invoking the type initializer reruns Model's shared constructor, resetting shared fields
        ' that earlier tests changed.
        GetType(Model).TypeInitializer.Invoke(Nothing, Nothing)
        Using h As New Harness()
            Model.ComPort = String.Empty
            Dim form As LiquidMeasurement = h.OpenMainForm()
            Dim serial As ISerial = CType(Harness.Peek(form, "ComSerial"), ISerial)
            Dim baudItem As ToolStripMenuItem = Harness.OnUi(Function() form.BaudRateToolStripMenuItems.DropDownItems.Cast(Of ToolStripMenuItem)().First(Function(i) i.Text = "19200"))
            Harness.OnUi(Sub() baudItem.PerformClick())     ' no port selected yet: ignored
            Assert.False(serial.IsOpen)

            Dim portItem As ToolStripMenuItem = Harness.OnUi(Function() CType(form.COMPortToolStripMenuItems.DropDownItems(0), ToolStripMenuItem))
            h.Click(portItem)
            Harness.WaitFor(Function() serial.IsOpen AndAlso portItem.Checked)
            Assert.Equal(115200, serial.BaudRate)
            Assert.True(Harness.OnUi(Function() form.BaudRateToolStripMenuItems.DropDownItems.Cast(Of ToolStripMenuItem)().Single(Function(i) i.Checked).Text = "115200"))

            h.Click(baudItem)
            Harness.WaitFor(Function() serial.IsOpen AndAlso serial.BaudRate = 19200 AndAlso baudItem.Checked)

            h.Click(portItem)
            Harness.WaitFor(Function() Not serial.IsOpen AndAlso Not portItem.Checked)

            h.Click(form.ExitToolStripMenuItem)
            Harness.WaitFor(Function() form.IsDisposed)
            Dim ini As String = IO.File.ReadAllText(Harness.IniFile)
            ' COM7 is still written although the port was closed before Exit, and the saved port
            ' and rate come back checked when the form reopens.
            Assert.Contains("ComPort=COM7", ini)
            Assert.Contains("BaudRate=19200", ini)
            form = h.OpenMainForm()
            Assert.Equal({"COM7    USB", "19200"}, Harness.OnUi(Function() form.COMPortToolStripMenuItems.DropDownItems.Cast(Of ToolStripMenuItem)().Concat(form.BaudRateToolStripMenuItems.DropDownItems.Cast(Of ToolStripMenuItem)()).Where(Function(i) i.Checked).Select(Function(i) i.Text).ToArray()))
        End Using
    End Sub

    <Fact>
    Public Sub WrongJumperAndOldFirmwareAreRefused()
        ' LJ becomes 11 and the ID reply carries S330-1.14-100; both checks fail and are listed in
        ' one message, which Answer returns.
        Using h As New Harness(sensorOptions:="--jumper 11 --build 100")
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Click(form.btnConnect)
            Dim check As String = Harness.Answer("Liquid Measurement Sensor to use with this tool", "OK", 40)
            Assert.Contains("Instrument does not support 4mA - 20mA current loop.", check)
            Assert.Contains("Instrument does not have the correct firmware.", check)
            Assert.DoesNotContain("$GO", h.NewLog)
            Assert.False(Harness.OnUi(Function() form.btnSetupSettings.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub SensorOutOfLiquidModeIsWarned()
        ' --mode 0 sets the sensor's MM to 0, so the program warns and never sends $GO.
        Using h As New Harness(sensorOptions:="--mode 0")
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Click(form.btnConnect)
            Harness.Answer("Instrument is not in liquid measurement mode.", "OK", 40)
            Assert.DoesNotContain("$GO", h.NewLog)
        End Using
    End Sub

End Class
