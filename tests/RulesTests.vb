Imports System.IO

''' <summary>
''' Rules the jobs rest on: model detection, the INI values, the loop current shown on errors.
''' </summary>
Public Class RulesTests

    ''' <summary>
    ''' Each case pairs a first argument with a reply such as "S230". The expected model comes from
    ''' the "LEVEL-" text when there is one (330 over S310, 310 over S300) and from the reply
    ''' otherwise. S100 gives 0, the same value the harness sets for no sensor detected yet.
    ''' </summary>
    <Fact>
    Public Sub ModelIsTakenFromTheIdReply()
        Assert.Equal(200, LiquidMeasurement.CheckIdModel("", "S200"))
        Assert.Equal(230, LiquidMeasurement.CheckIdModel("X", "S230"))
        Assert.Equal(330, LiquidMeasurement.CheckIdModel("LEVEL-330", "S310"))
        Assert.Equal(310, LiquidMeasurement.CheckIdModel("LEVEL-310", "S300"))
        Assert.Equal(330, LiquidMeasurement.CheckIdModel("", "S330"))
        Assert.Equal(0, LiquidMeasurement.CheckIdModel("", "S100"))
    End Sub

    <Fact>
    Public Sub IniValuesDropCommentsAndReadBackWhatWasSaved()
        Dim ini As String = Path.Combine(Path.GetTempPath(), "rules-" & Guid.NewGuid().ToString("N") & ".INI")
        ' The values carry trailing "; ..." comments and a lower-case port. The asserts expect the
        ' comment dropped, the port upper-cased to COM3 and the negative form position read as 0.
        File.WriteAllText(ini, "[Config]" & vbCrLf & "ComPort=com3 ; the USB adapter" & vbCrLf & "BaudRate=19200 ; fast" & vbCrLf & "FormXPos=-5" & vbCrLf)
        Model.Init(ini)
        Assert.Equal("COM3", Model.ComPort)
        Assert.Equal(19200, Model.BaudRate)
        Assert.Equal(0, Model.StartupPosition.X)

        ' BaudRate is set to 0 after the save and before Init runs again, so 57600 and the point
        ' can only come back from the file, not from the values still in memory.
        Model.BaudRate = 57600
        Model.StartupPosition = New Point(12, 34)
        Model.SaveTheData()
        Model.BaudRate = 0
        Model.Init(ini)
        Assert.Equal(57600, Model.BaudRate)
        Assert.Equal(New Point(12, 34), Model.StartupPosition)
        Assert.Contains("[Config]", File.ReadAllText(ini))
    End Sub

    <Fact>
    Public Sub MeasurementErrorShowsTheErrorCurrentInRed()
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            ' Sets the error-handling option, feeds an "ER" reply through the S200 handler and
            ' returns the loop current label's text and colour name. Option "0" expects 24.0 mA,
            ' and "1" and "240" expect 3.5 mA, all in red.
            Dim shown = Function(handling As String) Harness.OnUi(Function()
                                                                      Model.S200_CurrentSettings.CurrentLoopSetting.ErrorHandling = handling
                                                                      form.HandleMeasurementResponsesS200({"DF", "ER", "0", "0", "CRC"})
                                                                      Return form.lblLoopCurrent.Text & "/" & form.lblLoopCurrent.BackColor.Name
                                                                  End Function)
            Assert.Equal("24.0 mA/Red", shown("0"))
            Assert.Equal("3.5 mA/Red", shown("1"))
            Assert.Equal("3.5 mA/Red", shown("240"))
            Assert.Equal("ER", Harness.OnUi(Function() form.lblDiffSurface.Text))
        End Using
    End Sub

End Class
