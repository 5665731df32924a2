Imports System.IO

''' <summary>
''' Issue 2: start, remembered settings, the Help boxes, a PC without COM ports.
''' </summary>
Public Class StartTests

    Private Shared Function MenuTexts(ByVal menu As ToolStripMenuItem, Optional ByVal checkedOnly As Boolean = False) As String()
        Return Harness.OnUi(Function() menu.DropDownItems.Cast(Of ToolStripMenuItem)().Where(Function(i) i.Checked OrElse Not checkedOnly).Select(Function(i) i.Text).ToArray())
    End Function

    <Fact>
    Public Sub StartShowsTitlePortsAndRates()
        File.WriteAllText(Harness.IniFile, "[Config]" & vbCrLf & "BaudRate=115200" & vbCrLf)
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            Assert.Equal("Liquid Measurement — S3xx — V1.3 4/25/2019", Harness.OnUi(Function() form.Text))
            Assert.Equal({"COM7    USB"}, MenuTexts(form.COMPortToolStripMenuItems))
            Assert.Equal({"4800", "9600", "19200", "38400", "57600", "115200"}, MenuTexts(form.BaudRateToolStripMenuItems))
            Assert.Equal({"115200"}, MenuTexts(form.BaudRateToolStripMenuItems, True))
            Assert.Contains("Started - V1.3 4/25/2019", Harness.LogText)
        End Using
    End Sub

    <Fact>
    Public Sub ExitSavesSettingsThatTheNextStartReads()
        File.WriteAllText(Harness.IniFile, "[Config]" & vbCrLf & "ComPort=COM7" & vbCrLf & "BaudRate=115200" & vbCrLf)
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Click(form.ExitToolStripMenuItem)
            Harness.WaitFor(Function() form.IsDisposed)
            Dim ini As String = File.ReadAllText(Harness.IniFile)
            For Each key As String In {"FormXPos=", "FormYPos=", "ComPort=COM7", "BaudRate=115200"}
                Assert.Contains(key, ini)
            Next

            File.WriteAllText(Harness.IniFile, ini.Replace("BaudRate=115200", "BaudRate=9600"))
            form = h.OpenMainForm()
            Assert.Equal({"9600"}, MenuTexts(form.BaudRateToolStripMenuItems, True))
            Assert.Equal({"COM7    USB"}, MenuTexts(form.COMPortToolStripMenuItems, True))
            Harness.OnUi(Sub() form.Close())

            File.WriteAllText(Harness.IniFile, ini.Replace("BaudRate=115200", "BaudRate=fast"))
            form = h.OpenMainForm()
            Assert.Empty(MenuTexts(form.BaudRateToolStripMenuItems, True))
            Assert.Equal("Awaiting Connection", Harness.OnUi(Function() form.ToolStripStatusLabel1.Text))
        End Using
    End Sub

    <Fact>
    Public Sub HelpBoxesShowTheirTextAndVersion()
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Click(form.AboutToolStripMenuItem)
            Dim about As String = Harness.Answer("Liquid Measurements Settings Program - V1.3 4/25/2019", "OK")
            Assert.Contains("Version V1.3 4/25/2019", about)
            h.Click(form.MenusInfoToolStripMenuItem)
            Harness.Answer("Upload Saved Settings:", "OK")
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutComPortsEnds()
        Using h As New Harness(port:=False)
            Dim form As LiquidMeasurement = h.OpenMainForm(wait:=False)
            Harness.Answer("No COM Ports found on PC!", "OK")
            Harness.WaitFor(Function() h.Form.IsDisposed)
        End Using
    End Sub

End Class
