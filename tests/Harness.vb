Imports System.Diagnostics
Imports System.IO
Imports System.Reflection
Imports System.Threading

' The tests share one working folder, port and log: they run one at a time.
<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's main form on one UI thread, in a working folder of its own with the COM7
''' pseudo-terminal pair and the sensor stand-in on the other end, and answers the dialogs it
''' opens. test.sh sets the stand-ins' environment (LD_LIBRARY_PATH, LD_PRELOAD, MONO_REGISTRY_PATH).
''' </summary>
Public Class Harness
    Implements IDisposable

    Private Const ANY As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static
    Private Shared UiControl As Control
    Private ReadOnly Processes As New List(Of Process)
    Public ReadOnly WorkDir As String
    Public Form As LiquidMeasurement

    Public Shared ReadOnly StubsOut As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "stubs", "out"))

    ''' <summary>
    ''' Port: make COM7 in the working folder. Sensor: start the stand-in on it with these options
    ''' (Nothing for no sensor).
    ''' </summary>
    Public Sub New(Optional ByVal port As Boolean = True, Optional ByVal sensorOptions As String = "")
        StartUi()
        LiquidMeasurement.TestModel = 0     ' as at the program's start: no sensor detected yet
        LogStart = LogText.Length
        WorkDir = Path.Combine(Path.GetTempPath(), "lms-test-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(WorkDir)
        Directory.SetCurrentDirectory(WorkDir)
        If port Then
            Start("socat", "pty,raw,echo=0,link=COM7 pty,raw,echo=0,link=SENSOR")
            WaitFor(Function() File.Exists("COM7") AndAlso File.Exists("SENSOR"), 10, False)
            If sensorOptions IsNot Nothing Then StartSensor(sensorOptions)
        End If
    End Sub

    Public Sub StartSensor(ByVal options As String)
        Start("mono", Path.Combine(StubsOut, "SensorStandIn.exe") & " SENSOR " & options)
        Thread.Sleep(1500)
    End Sub

    Public Sub StopSensor()
        For Each p As Process In Processes.Where(Function(x) x.StartInfo.FileName = "mono")
            p.Kill()
            p.WaitForExit()
        Next
    End Sub

    Private Sub Start(ByVal file As String, ByVal args As String)
        Dim info As New ProcessStartInfo(file, args) With {.UseShellExecute = False, .WorkingDirectory = WorkDir}
        Processes.Add(Process.Start(info))
    End Sub

    ''' <summary>
    ''' Opens the main form as the program does at its start, and waits until it shows unless a
    ''' start that ends is expected.
    ''' </summary>
    Public Function OpenMainForm(Optional ByVal wait As Boolean = True) As LiquidMeasurement
        Begin(Sub()
                  Form = New LiquidMeasurement()
                  Form.Show()
              End Sub)
        If wait Then WaitFor(Function() Form IsNot Nothing AndAlso Form.Visible)
        Return Form
    End Function

    ''' <summary>
    ''' Clicks Connect and waits until the sensor's measurements show.
    ''' </summary>
    Public Sub Connect()
        Click(Form.btnConnect)
        WaitFor(Function() Form.ToolStripStatusLabel1.Text = "Connected!" AndAlso Form.lblDiffSurface.Text <> String.Empty, 40)
    End Sub

    Public Sub Click(ByVal item As Object)
        Begin(Sub() item.PerformClick())
    End Sub

    ''' <summary>
    ''' Runs the action on the UI thread without waiting; what it throws is kept in UiError.
    ''' </summary>
    Public Shared Sub Begin(ByVal action As Action)
        UiControl.BeginInvoke(Sub()
                                  Try
                                      action()
                                  Catch ex As Exception
                                      UiError = ex
                                  End Try
                              End Sub)
    End Sub

    Public Shared UiError As Exception

    ''' <summary>
    ''' Runs the function on the UI thread and waits for it, a minute at the most.
    ''' </summary>
    Public Shared Function OnUi(Of T)(ByVal f As Func(Of T)) As T
        If Not UiControl.InvokeRequired Then Return f()
        Dim call_ As IAsyncResult = UiControl.BeginInvoke(f)
        If Not call_.AsyncWaitHandle.WaitOne(60000) Then Throw New TimeoutException("The UI thread did not answer")
        Return CType(UiControl.EndInvoke(call_), T)
    End Function

    Public Shared Sub OnUi(ByVal action As Action)
        OnUi(Function()
                 action()
                 Return True
             End Function)
    End Sub

    Public Shared Sub WaitFor(ByVal condition As Func(Of Boolean), Optional ByVal seconds As Integer = 20, Optional ByVal onUiThread As Boolean = True)
        Dim until As Date = Now.AddSeconds(seconds)
        Do
            If If(onUiThread, OnUi(condition), condition()) Then Return
            Thread.Sleep(100)
        Loop While Now < until
        Throw New TimeoutException("Condition not met in " & seconds & " s; open: " & OnUi(Function() String.Join(", ", Application.OpenForms.Cast(Of Form)().Select(Function(f) f.Text & If(f.Visible, " (shown)", "") & If(f.Modal, " (modal: " & DialogText(f) & ")", "")))) & "; " & If(UiError Is Nothing, "", UiError.ToString()))
    End Sub

    ''' <summary>
    ''' Waits for a dialog (message box, input box or file dialog) and returns it.
    ''' </summary>
    Public Shared Function WaitDialog(Optional ByVal seconds As Integer = 20) As Form
        Dim found As Form = Nothing
        WaitFor(Function()
                    found = Application.OpenForms.Cast(Of Form)().LastOrDefault(Function(f) f.Modal AndAlso f.Visible)
                    Return found IsNot Nothing
                End Function, seconds)
        Return found
    End Function

    ''' <summary>
    ''' Waits for a dialog of the program's own type T.
    ''' </summary>
    Public Shared Function WaitDialog(Of T As Form)(Optional ByVal seconds As Integer = 20) As T
        Dim dialog As Form = WaitDialog(seconds)
        If TypeOf dialog Is T Then Return CType(dialog, T)
        Throw New InvalidCastException("Expected " & GetType(T).Name & ", found: " & DialogText(dialog))
    End Function

    ''' <summary>
    ''' The dialog's caption and message.
    ''' </summary>
    Public Shared Function DialogText(ByVal dialog As Form) As String
        Return OnUi(Function()
                        Dim field As FieldInfo = dialog.GetType().GetField("msgbox_text", ANY)
                        Dim text As String = If(field Is Nothing, String.Join(vbLf, FindControls(Of Control)(dialog).Select(Function(c) c.Text)), CStr(field.GetValue(dialog)))
                        Return dialog.Text & vbLf & text
                    End Function)
    End Function

    ''' <summary>
    ''' Waits for a dialog, checks that it holds the text, and presses its button.
    ''' </summary>
    Public Shared Function Answer(ByVal expected As String, ByVal button As String, Optional ByVal seconds As Integer = 20) As String
        Dim dialog As Form = WaitDialog(seconds)
        Dim text As String = DialogText(dialog)
        Assert.Contains(expected, text)
        Press(dialog, button)
        Return text
    End Function

    Public Shared Sub Press(ByVal dialog As Form, ByVal button As String)
        Dim target As Button = OnUi(Function() FindControls(Of Button)(dialog).FirstOrDefault(Function(b) b.Text.Replace("&", "") = button))
        If target Is Nothing Then Throw New ArgumentException("No button " & button & " in " & DialogText(dialog))
        Begin(Sub() target.PerformClick())
        WaitFor(Function() Not dialog.Visible AndAlso Not dialog.Modal)
    End Sub

    ''' <summary>
    ''' Types the text into the dialog's text box (input box) or file name box (file dialog).
    ''' </summary>
    Public Shared Sub TypeInto(ByVal dialog As Form, ByVal text As String)
        ' A file dialog reads its folder after it shows; a click before that is lost.
        Thread.Sleep(1000)
        OnUi(Sub()
                 Dim box As Control = FindControls(Of TextBox)(dialog).Cast(Of Control)().FirstOrDefault()
                 If box Is Nothing Then box = FindControls(Of ComboBox)(dialog).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
                 box.Text = text
             End Sub)
    End Sub

    Public Shared Function FindControls(Of T As Control)(ByVal parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(FindControls(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>
    ''' A private member of the program's object, for what the program keeps out of sight.
    ''' </summary>
    Public Shared Function Peek(ByVal target As Object, ByVal name As String) As Object
        Return OnUi(Function() target.GetType().GetField(name, ANY).GetValue(target))
    End Function

    Public Shared ReadOnly Property IniFile As String
        Get
            Return Path.ChangeExtension(Application.ExecutablePath, ".INI")
        End Get
    End Property

    Private ReadOnly LogStart As Integer

    ''' <summary>
    ''' What the program logged since this harness started.
    ''' </summary>
    Public ReadOnly Property NewLog As String
        Get
            Return LogText.Substring(Math.Min(LogStart, LogText.Length))
        End Get
    End Property

    ''' <summary>
    ''' How often measuring was started since this harness started.
    ''' </summary>
    Public Function GoCount() As Integer
        Return Text.RegularExpressions.Regex.Matches(NewLog, "SendCmdStr\(""\$GO,0""\)").Count
    End Function

    Private Shared ReadOnly LogFile As String = Path.Combine(Path.GetDirectoryName(Application.ExecutablePath), LiquidMeasurement.LOGFILE_NAME)

    Public Shared ReadOnly Property LogText As String
        Get
            ' Read on the UI thread, where the program logs: Mono may refuse the program's append
            ' (sharing violation) while another thread has the file open.
            Return OnUi(Function()
                            If Not File.Exists(LogFile) Then Return String.Empty
                            Using reader As New StreamReader(New FileStream(LogFile, FileMode.Open, FileAccess.Read, FileShare.ReadWrite))
                                Return reader.ReadToEnd()
                            End Using
                        End Function)
        End Get
    End Property

    ''' <summary>
    ''' A UI thread of the harness's own, with a message pump that outlives Application.Exit.
    ''' </summary>
    Private Shared Sub StartUi()
        Dim ready As New ManualResetEvent(False)
        Dim ui As New Thread(Sub()
                                 UiControl = New Control()
                                 Dim h As IntPtr = UiControl.Handle
                                 ready.Set()
                                 Do While UiControl IsNot Nothing
                                     Application.Run(New ApplicationContext())
                                 Loop
                             End Sub)
        ui.IsBackground = True
        ui.SetApartmentState(ApartmentState.STA)
        ui.Start()
        ready.WaitOne()
        If Not AgentStarted Then
            DataReceivedAgent.Agent.Main()
            ' A log of this run only: the program appends to it for good, and the tests read it whole.
            File.Delete(LogFile)
        End If
        AgentStarted = True
    End Sub

    Private Shared AgentStarted As Boolean

    Public Sub Dispose() Implements IDisposable.Dispose
        ' Dialogs a failed test left open go first; the thread is left behind if it does not stop.
        Dim control As Control = UiControl
        Dim done As IAsyncResult = control.BeginInvoke(Sub()
                                                           For Each f As Form In Application.OpenForms.Cast(Of Form)().Reverse().ToArray()
                                                               f.Close()
                                                           Next
                                                           UiControl = Nothing
                                                           Application.ExitThread()
                                                       End Sub)
        done.AsyncWaitHandle.WaitOne(10000)
        ' The sensor before the port: without its port it ends by itself, between HasExited and Kill.
        For Each p As Process In Enumerable.Reverse(Processes)
            If Not p.HasExited Then p.Kill()
            p.WaitForExit()
        Next
        Directory.SetCurrentDirectory(Path.GetTempPath())
    End Sub

End Class
