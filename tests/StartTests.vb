Imports System.IO
Imports System.Reflection

''' <summary>
''' Issue 2: start, remembered settings, the Help boxes, a PC without COM ports.
''' </summary>
Public Class StartTests

    ''' <summary>
    ''' Returns the texts of the menu's drop-down items, or only the checked ones when checkedOnly
    ''' is set. The cast expects every item to be a ToolStripMenuItem.
    ''' </summary>
    Private Shared Function MenuTexts(ByVal menu As ToolStripMenuItem, Optional ByVal checkedOnly As Boolean = False) As String()
        Return Harness.OnUi(Function() menu.DropDownItems.Cast(Of ToolStripMenuItem)().Where(Function(i) i.Checked OrElse Not checkedOnly).Select(Function(i) i.Text).ToArray())
    End Function

    <Fact>
    Public Sub StartShowsTitlePortsAndRates()
        ' The INI is written before the form opens, since the form reads it when it starts.
        File.WriteAllText(Harness.IniFile, "[Config]" & vbCrLf & "BaudRate=115200" & vbCrLf)
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            Assert.Equal("Liquid Measurement — S3xx — V1.3 4/25/2019", Harness.OnUi(Function() form.Text))
            ' Only the COM7 link the harness made is expected, shown with four spaces and "USB".
            ' The rate menu holds six rates, with just the saved 115200 checked.
            Assert.Equal({"COM7    USB"}, MenuTexts(form.COMPortToolStripMenuItems))
            Assert.Equal({"4800", "9600", "19200", "38400", "57600", "115200"}, MenuTexts(form.BaudRateToolStripMenuItems))
            Assert.Equal({"115200"}, MenuTexts(form.BaudRateToolStripMenuItems, True))
            ' The whole log is searched here, and it may also hold lines from earlier tests of the
            ' same run.
            Assert.Contains("Started - V1.3 4/25/2019", Harness.LogText)
        End Using
    End Sub

    <Fact>
    Public Sub ExitSavesSettingsThatTheNextStartReads()
        File.WriteAllText(Harness.IniFile, "[Config]" & vbCrLf & "ComPort=COM7" & vbCrLf & "BaudRate=115200" & vbCrLf)
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            ' Exit disposes the form and writes its position, port and rate. The next opening then
            ' reads an edited copy of that file.
            h.Click(form.ExitToolStripMenuItem)
            Harness.WaitFor(Function() form.IsDisposed)
            Dim ini As String = File.ReadAllText(Harness.IniFile)
            For Each key As String In {"FormXPos=", "FormYPos=", "ComPort=COM7", "BaudRate=115200"}
                Assert.Contains(key, ini)
            Next

            File.WriteAllText(Harness.IniFile, ini.Replace("BaudRate=115200", "BaudRate=9600"))
            form = h.OpenMainForm()
            ' 9600 in the file makes it the only checked rate, while COM7 stays checked.
            Assert.Equal({"9600"}, MenuTexts(form.BaudRateToolStripMenuItems, True))
            Assert.Equal({"COM7    USB"}, MenuTexts(form.COMPortToolStripMenuItems, True))
            Harness.OnUi(Sub() form.Close())

            ' A rate that is not a number leaves no rate checked, and the status stays at Awaiting
            ' Connection.
            File.WriteAllText(Harness.IniFile, ini.Replace("BaudRate=115200", "BaudRate=fast"))
            form = h.OpenMainForm()
            Assert.Empty(MenuTexts(form.BaudRateToolStripMenuItems, True))
            Assert.Equal("Awaiting Connection", Harness.OnUi(Function() form.ToolStripStatusLabel1.Text))
        End Using
    End Sub

    ''' <summary>
    ''' The program's own handlers and main form (h.Form), joined and shown as at its start.
    ''' </summary>
    Private Shared Function StartAsTheProgram(ByVal h As Harness) As Global.Liquid_Measurement_Sensor.My.MyApplication
        ' The program's own startup handler and main-form creation run by reflection on the UI
        ' thread, so its exception handlers are joined as at a real start. The form is then taken
        ' from the project's default instance.
        Dim app As Global.Liquid_Measurement_Sensor.My.MyApplication = Harness.OnUi(Function()
                                                                                       Dim created As New Global.Liquid_Measurement_Sensor.My.MyApplication()
                                                                                       created.GetType().GetMethod("MyApplication_Startup", All).Invoke(created, {created, Nothing})
                                                                                       created.GetType().GetMethod("OnCreateMainForm", All).Invoke(created, Nothing)
                                                                                       h.Form = Global.Liquid_Measurement_Sensor.My.MyProject.Forms.LiquidMeasurement
                                                                                       Return created
                                                                                   End Function)
        ' Show is posted without waiting: a start that throws opens a modal box, which would block
        ' a waiting call until it is answered.
        Harness.Begin(Sub() h.Form.Show())
        Return app
    End Function

    ''' <summary>
    ''' Private instance members, as the reflection lookups of the application's handlers need.
    ''' </summary>
    Private Const All As BindingFlags = BindingFlags.NonPublic Or BindingFlags.Instance

    ''' <summary>
    ''' The start joins these handlers to process-wide events, where they would outlast the test.
    ''' Delegates built by name for the same object and method compare equal, so each removal finds
    ''' the one that was added.
    ''' </summary>
    Private Shared Sub RemoveHandlers(ByVal app As Global.Liquid_Measurement_Sensor.My.MyApplication)
        RemoveHandler Application.ThreadException, CType([Delegate].CreateDelegate(GetType(Threading.ThreadExceptionEventHandler), app, "App_ThreadException"), Threading.ThreadExceptionEventHandler)
        RemoveHandler AppDomain.CurrentDomain.UnhandledException, CType([Delegate].CreateDelegate(GetType(UnhandledExceptionEventHandler), app, "AppDomain_UnhandledException"), UnhandledExceptionEventHandler)
        app.GetType().GetEvent("UnhandledException").RemoveEventHandler(app, [Delegate].CreateDelegate(GetType(ApplicationServices.UnhandledExceptionEventHandler), app, "MyApplication_UnhandledException"))
    End Sub

    <Fact>
    Public Sub ExceptionBoxOkContinuesTheProgram()
        ' A position too large for an Integer makes the start throw an OverflowException. The
        ' program's handler is expected to show it in a "Global Exception" box.
        File.WriteAllText(Harness.IniFile, "[Config]" & vbCrLf & "FormXPos=99999999999" & vbCrLf)
        Using h As New Harness()
            Dim app As Global.Liquid_Measurement_Sensor.My.MyApplication = StartAsTheProgram(h)
            Try
                Assert.Contains("OverflowException", Harness.Answer("Global Exception", "OK"))
                Threading.Thread.Sleep(2000)    ' a second box, or the program's end, would come now
                ' After OK the main form must still be shown, with no modal box left open.
                Assert.True(Harness.OnUi(Function() h.Form.Visible AndAlso Not Application.OpenForms.Cast(Of Form)().Any(Function(f) f.Modal)))
            Finally
                RemoveHandlers(app)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WorkerThreadExceptionBoxStopsTheMainFormsTimers()
        File.WriteAllText(Harness.IniFile, "[Config]" & vbCrLf & "ComPort=COM7" & vbCrLf & "BaudRate=115200" & vbCrLf)
        Using h As New Harness()
            Dim app As Global.Liquid_Measurement_Sensor.My.MyApplication = StartAsTheProgram(h)
            Try
                h.Connect()
                ' A fault in a reply handler reaches the domain's handler on the serial port's thread.
                Dim worker As New Threading.Thread(Sub()
                                                       Try
                                                           ' The domain handler is called on a thread of its
                                                           ' own, as a fault on the port's thread would reach
                                                           ' it. The call returns only once its box is
                                                           ' answered, which is why Join is checked after OK.
                                                           app.GetType().GetMethod("AppDomain_UnhandledException", All).Invoke(app, {Nothing, New UnhandledExceptionEventArgs(New FormatException("reply"), False)})
                                                       Catch ex As Exception
                                                       End Try
                                                   End Sub) With {.IsBackground = True}
                worker.Start()
                Dim box As Form = Harness.WaitDialog()
                Assert.Contains("FormatException", Harness.DialogText(box))
                ' While the box is still open, the connection-watch timer must already be stopped.
                Assert.False(Harness.OnUi(Function() h.Form.Timer4.Enabled))     ' the connection watch
                Harness.Press(box, "OK")
                Assert.True(worker.Join(5000))
            Finally
                RemoveHandlers(app)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HelpBoxesShowTheirTextAndVersion()
        Using h As New Harness()
            Dim form As LiquidMeasurement = h.OpenMainForm()
            h.Click(form.AboutToolStripMenuItem)
            ' The About box is found by its title line and must also carry the version line.
            Dim about As String = Harness.Answer("Liquid Measurements Settings Program - V1.3 4/25/2019", "OK")
            Assert.Contains("Version V1.3 4/25/2019", about)
            h.Click(form.MenusInfoToolStripMenuItem)
            Harness.Answer("Upload Saved Settings:", "OK")
        End Using
    End Sub

    <Fact>
    Public Sub StartWithoutComPortsEnds()
        ' With no COM7 the form is expected to show the message and close itself. OpenMainForm
        ' does not wait for it to show, and the test ends once the form is disposed.
        Using h As New Harness(port:=False)
            Dim form As LiquidMeasurement = h.OpenMainForm(wait:=False)
            Harness.Answer("No COM Ports found on PC!", "OK")
            Harness.WaitFor(Function() h.Form.IsDisposed)
        End Using
    End Sub

End Class
