' Funnels exceptions from the application framework, Windows Forms thread exceptions and the
' AppDomain into one reporting routine. Startup adds the latter two handlers, and calls from other
' threads are re-invoked on the main form's thread before reporting. ShowDebugOutput skips an
' exception object it just handled, stops four timers, logs the full text, shows a trimmed version
' and then either ends the program or logs that it continues.
Option Strict On
Option Explicit On
Imports System.Threading

Namespace My
Partial Class MyApplication

    Private Delegate Sub SafeApplicationThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)

    Private Sub MyApplication_Startup(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.StartupEventArgs) Handles Me.Startup
        AddHandler System.AppDomain.CurrentDomain.UnhandledException, AddressOf Me.AppDomain_UnhandledException
        AddHandler System.Windows.Forms.Application.ThreadException, AddressOf Me.App_ThreadException
    End Sub

    Private Sub MyApplication_UnhandledException(ByVal sender As Object, ByVal e As Microsoft.VisualBasic.ApplicationServices.UnhandledExceptionEventArgs) _
          Handles Me.UnhandledException

        ShowDebugOutput("MyApplication_UnhandledException", e.Exception)
        ' Cancel has already ended the program in ShowDebugOutput; OK continues.
        e.ExitApplication = False
    End Sub

    Private Sub App_ThreadException(ByVal sender As Object, ByVal e As ThreadExceptionEventArgs)
        If MainForm.InvokeRequired Then
            ' Re-invokes itself with the same arguments on the UI thread, so the message box is
            ' shown there; Invoke blocks this thread until that call returns.
            MainForm.Invoke(New SafeApplicationThreadException(AddressOf Me.App_ThreadException), sender, e)
        Else
            ShowDebugOutput("App_ThreadException", e.Exception)
        End If
    End Sub

    Private Sub AppDomain_UnhandledException(ByVal sender As Object, ByVal e As System.UnhandledExceptionEventArgs)
        ' From a worker thread too: marshalled to the main form's thread, as App_ThreadException does.
        If MainForm.InvokeRequired Then
            MainForm.Invoke(New Action(Of Object, System.UnhandledExceptionEventArgs)(AddressOf Me.AppDomain_UnhandledException), sender, e)
        Else
            ShowDebugOutput("AppDomain_UnhandledException", CType(e.ExceptionObject, Exception))
        End If
    End Sub

    ''' <summary>
    ''' Mono keeps every Application.ThreadException handler (.NET Framework only the last one), so
    ''' one exception can reach both handlers here: it is shown once.
    ''' </summary>
    Private Shared LastException As System.Exception

    Private Sub ShowDebugOutput(extype As String, ex As System.Exception)
        ' A reference check, so the same exception object reaching a second handler is shown once,
        ' while a new exception of the same type is still reported.
        If ex Is LastException Then Return
        LastException = ex
        Dim Err_str As String
        Dim Indx As Integer
        Dim LM As Global.Liquid_Measurement_Sensor.LiquidMeasurement

        ' Example text: "App_ThreadException:System.NullReferenceException", then the message, the
        ' inner message if any, and the stack trace.
        Err_str = extype & ":" & ex.GetType.ToString & vbNewLine & ex.Message & vbNewLine

        If ex.InnerException IsNot Nothing Then Err_str = Err_str & ex.InnerException.Message & vbNewLine

        Err_str = Err_str & ex.StackTrace & vbNewLine

        LM = Global.Liquid_Measurement_Sensor.LiquidMeasurement
        ' Stopped before the modal box, because the box keeps pumping messages and Tick handlers
        ' could otherwise keep running.
        LM.Timer1.Stop() : LM.Timer2.Stop() : LM.Timer3.Stop() : LM.Timer4.Stop()

        Global.Liquid_Measurement_Sensor.FilesSupport.LogInfo(Err_str)

        ' With "line" at index 300 of a 900-character text, the text is cut to 320 characters and
        ' then back to its last line break, dropping the partial trace line. A match at 0 or none
        ' leaves the text whole.
        Indx = Err_str.IndexOf("line")
        If Indx > 0 Then
            If Indx + 20 < Err_str.Length Then Err_str = Err_str.Remove(Indx + 20)
            Indx = Err_str.LastIndexOf(vbNewLine)
            If Indx > 0 Then Err_str = Err_str.Remove(Indx)
        End If

        Debug.Print(Err_str)
        Err_str &= vbNewLine & vbNewLine & "OK = Continue,    Cancel = Exit" & vbNewLine

        ' DefaultButton2 makes Cancel the default, so pressing Enter exits the program.
        If MsgBox("Exception: " & Err_str, MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical _
                  Or MsgBoxStyle.DefaultButton2, "Global Exception") = MsgBoxResult.Cancel Then
            LM.CloseDownProgram()
            ' Exit ends the process here and does not return to the handler that called this.
            Environment.Exit(0)
        Else
            Err_str = "Continue after exception..."
            Global.Liquid_Measurement_Sensor.FilesSupport.LogInfo(Err_str)
        End If
        LM = Nothing
    End Sub

End Class
End Namespace
