Imports System.IO

''' <summary>
''' Issue 5: saving the sensor's settings to a file and uploading a saved file.
''' </summary>
Public Class FileTests

    ''' <summary>
    ''' File > Save Settings with this comment into this file, as a user does it.
    ''' </summary>
    Private Shared Sub SaveSettings(ByVal h As Harness, ByVal comment As String, ByVal file As String)
        ' A rise in GoCount past this starting count is taken as the end of the save; 30 is the
        ' wait's limit.
        Dim starts As Integer = h.GoCount()
        h.Click(h.Form.SaveSettingsToolStripMenuItem)
        Dim input As Form = Harness.WaitDialog()
        Assert.Contains("Enter information about the sensor settings to be saved.", Harness.DialogText(input))
        Harness.TypeInto(input, comment)
        Harness.Press(input, "OK")
        ' The second dialog is the save file dialog; the full path is typed as its file name.
        Dim fileDialog As Form = Harness.WaitDialog()
        Harness.TypeInto(fileDialog, file)
        Harness.Press(fileDialog, "Save")
        Harness.WaitFor(Function() h.GoCount() > starts, 30)
    End Sub

    ''' <summary>
    ''' The caller owns the returned lock and must dispose it; the lock is taken after the name is
    ''' typed and before Open, so the program's read fails while it is held.
    ''' </summary>
    Private Shared Function Upload(ByVal h As Harness, ByVal file As String, Optional ByVal lockFile As Boolean = False) As FileStream
        h.Click(h.Form.UploadSavedSettingsToolStripMenuItem)
        Dim fileDialog As Form = Harness.WaitDialog()
        Harness.TypeInto(fileDialog, file)
        ' A file locked by another user cannot be read when the dialog closes.
        Dim locked As FileStream = If(lockFile, New FileStream(file, FileMode.Open, FileAccess.ReadWrite, FileShare.None), Nothing)
        Harness.Press(fileDialog, "Open")
        Return locked
    End Function

    <Fact>
    Public Sub SaveSettingsWritesHeaderAndEverySetting()
        Using h As New Harness()
            h.OpenMainForm()
            ' The menu item is disabled until a sensor is connected; its handler refuses as well.
            Harness.Begin(Sub() h.Form.GetType().GetMethod("SaveSettingsToolStripMenuItem_Click", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(h.Form, {Nothing, EventArgs.Empty}))
            Harness.Answer("unit detected to save settings from!", "OK")

            h.Connect()
            Dim file As String = Path.Combine(h.WorkDir, "tank.txt")
            SaveSettings(h, "Tank 4, north side", file)
            Dim saved As String = IO.File.ReadAllText(file)
            For Each line As String In {"; User Comments:", ";    Tank 4, north side", "Configuration: 'S330' (",
                                        "; '$ID,LEVEL-330,S330-1.14-113,04/25/2019,01", ";  - Model:         S330", ";  - Product:       LEVEL-330",
                                        ";  - FW Version:    1.14-113", ";  - FW Date:       04/25/2019", ";  - Serial Number: DS000123",
                                        ";  - Laser = Idle", ";  - System Error = OK", ";  - Aux Board: ", ";  - Logical Jumper = S330 Unit w/4-20mA."}
                ' Header lines come from the sensor's ID reply and defaults, such as serial
                ' DS000123 and firmware 1.14-113.
                Assert.Contains(line, saved)
            Next
            Dim settings As String() = saved.Split({vbCrLf}, StringSplitOptions.None).Where(Function(l) l.StartsWith("$")).ToArray()
            ' Settings are saved without the trailing fields the sensor appends: its MU,F,2,0,0 is
            ' saved as $MU,F,2, RD,1,10,0 as $RD,1,10 and FK,0,0 as $FK,0; on upload the sensor
            ' appends them again, FK 0 becoming 0,0.
            Assert.Equal({"$BA,115200", "$MM,4", "$DM,5", "$LS,0", "$OP,8", "$MA,2", "$TG,0", "$MU,F,2", "$UO,0", "$DB,0", "$DT,0", "$DE,0",
                          "$RD,1,10", "$CR,0", "$DI,256", "$FK,0", "$FM,1,1,0,0", "$TV,0,0", "$RX,0,0", "$SG,0,0", "$WT,0,0", "$WV,0,0",
                          "$FT,27.00,1.50,0,240,1,1,2,3,4", "$CE,10", "$NE,0", "$OS,1,1,0,1"}, settings)

            file = Path.Combine(h.WorkDir, "blank.txt")
            SaveSettings(h, "", file)
            ' An empty comment is saved as {none}.
            Assert.Contains(";    {none}", IO.File.ReadAllText(file))
        End Using
    End Sub

    <Fact>
    Public Sub UploadSendsASavedFileAndReadsItBack()
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            Dim file As String = Path.Combine(h.WorkDir, "tank.txt")
            SaveSettings(h, "before", file)
            ' The saved file is edited so the upload carries CE 100 instead of the sensor's 10.
            IO.File.WriteAllText(file, IO.File.ReadAllText(file).Replace("$CE,10", "$CE,100"))

            ' before marks the log's length so only lines written by the upload are checked.
            Dim starts As Integer = h.GoCount(), before As Integer = h.NewLog.Length
            Upload(h, file)
            Harness.WaitFor(Function() h.GoCount() > starts, 60)
            Dim log As String = h.NewLog.Substring(before)
            ' Besides the file's settings, the upload also sends $AC, $SU, $LJ and $GO,0.
            For Each sent As String In {"$MU,F,2", "$CE,100", "$OS,1,1,0,1", "$AC", "$SU", "$LJ", "$GO,0"}
                Assert.Contains("SendCmdStr(""" & sent & """)", log)
            Next
            Assert.Contains("'$CE,100*", log)
            ' The sensor's echoed CE,100 reaches the model, which keeps the value as the string
            ' 100.
            Assert.Equal("100", Model.S200_CurrentSettings.LiquidMeasurementsSetting.ConsecutiveErrors)

            h.Click(h.Form.btnSetupSettings)
            Dim dialog As LiquidSenseSetting = Harness.WaitDialog(Of LiquidSenseSetting)()
            Assert.True(Harness.OnUi(Function() dialog.rdoModerateTurbulance.Checked))
            Harness.Press(dialog, "Cancel")
        End Using
    End Sub

    ''' <summary>
    ''' Uploads a file whose third line lacks its "$", answering the question with the button.
    ''' </summary>
    Private Shared Function UploadBadLine(ByVal answer As String) As String
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            Dim file As String = Path.Combine(h.WorkDir, "bad.txt")
            ' Counting the comment line, the third line is MM,4 without its $; the fourth, $DM,6,
            ' shows whether the upload went on.
            IO.File.WriteAllText(file, "; comment" & vbCrLf & "$MM,4" & vbCrLf & "MM,4" & vbCrLf & "$DM,6" & vbCrLf)
            Dim starts As Integer = h.GoCount()
            Upload(h, file)
            Harness.Answer("Line 3: Invalid settings command!", answer)
            ' Both answers end with a new $GO, so this wait serves either case.
            Harness.WaitFor(Function() h.GoCount() > starts, 60)
            Return h.NewLog
        End Using
    End Function

    <Fact>
    Public Sub UploadStopsAtABadLineOnNo()
        Dim log As String = UploadBadLine("No")
        Assert.Contains("SendCmdStr(""$MM,4"")", log)
        ' On No the line before the bad one was sent but nothing after it, not even $SU.
        Assert.DoesNotContain("SendCmdStr(""$DM,6"")", log)
        Assert.DoesNotContain("SendCmdStr(""$SU"")", log)
    End Sub

    <Fact>
    Public Sub UploadGoesOnPastABadLineOnYes()
        Dim log As String = UploadBadLine("Yes")
        ' On Yes the line after the bad one and $SU are sent.
        Assert.Contains("SendCmdStr(""$DM,6"")", log)
        Assert.Contains("SendCmdStr(""$SU"")", log)
    End Sub

    <Fact>
    Public Sub UploadReportsAFileThatCannotBeRead()
        Using h As New Harness()
            h.OpenMainForm()
            h.Connect()
            Dim file As String = Path.Combine(h.WorkDir, "locked.txt")
            IO.File.WriteAllText(file, "$MM,4" & vbCrLf)
            Dim starts As Integer = h.GoCount()
            ' The lock is held until the message box is answered, then released by Using.
            Using locked As FileStream = Upload(h, file, lockFile:=True)
                Harness.Answer("Cannot read file: """ & file & """!", "OK")
            End Using
            ' A new $GO is awaited even after the failed read.
            Harness.WaitFor(Function() h.GoCount() > starts)
        End Using
    End Sub

End Class
