''' <summary>
''' Writes timestamped log lines to TheLogFile and builds configuration files at
''' RecentConfigFilename. WriteConfigFileHeader overwrites that file with a commented header, after
''' which LogConfigData appends lines to it, so the header must be written first. Write failures are
''' shown in a message box rather than passed to the caller.
''' </summary>
Public Class FilesSupport

    Public Shared Sub LogInfo(ByVal LogMsg As String) 'Used to log actions taken.

        ' With no log file name set, nothing is logged.
        If Not String.IsNullOrEmpty(TheLogFile) Then
            LogMsg = $"{Now:M/dd/yyyy h:mm:ss.ff tt}: {LogMsg}"

            Try
                ' Appends in ASCII, so characters outside that range are written as '?'.
                My.Computer.FileSystem.WriteAllText(TheLogFile, LogMsg + vbNewLine, True, System.Text.Encoding.ASCII)

            Catch ex As Exception
                MsgBox($"LogInfo(): {ex.Message}", , "LogInfo()")

            End Try
        End If

    End Sub


    Public Shared Sub LogConfigData(ByVal ConfigInfo As String)

        Try
            My.Computer.FileSystem.WriteAllText(RecentConfigFilename, ConfigInfo + vbNewLine, True, System.Text.Encoding.ASCII)

        Catch ex As Exception
            Dim err_msg = $"LogConfigData(): {ex.Message}"
            MsgBox(err_msg, , "LogConfigData()")

        End Try

    End Sub


    ' Writes the unit information header to the configuration file.
    Public Shared Sub WriteConfigFileHeader(ByRef config_info As UnitID, ByVal UserComments As String)

        Dim err_msg As String

        Dim str As New System.Text.StringBuilder("", 3 * 80)
        str.AppendLine("; User Comments:")
        str.AppendLine(";  " & UserComments)
        str.AppendLine("; ")
        str.Append("; TruSense ")

        ' When this check fails, the line started above gets no line end, so the quoted ID text on
        ' the next line continues it.
        If LiquidMeasurement.CheckIdModel(String.Empty, config_info.Model) Then
            LogInfo($"Saving TruSense {config_info.Model} Configuration - S/N: {CurrentUnit.SerialNum}")
            str.AppendFormat("Configuration: '{0}' ({1}){2}", config_info.Model, Date.Now, ControlChars.CrLf)
        End If

        LogInfo("File: " + RecentConfigFilename)
        str.AppendFormat("; '${0}'{1}", CurrentUnit.ID_String, ControlChars.CrLf)
        str.Append(";  - Model:         " & config_info.Model)
        ' A model containing the family name but not Series gets " Series" added before the line
        ' end.
        If config_info.Model.Contains("TruSense") AndAlso Not config_info.Model.Contains("Series") Then
            str.AppendFormat(" Series{0}", ControlChars.CrLf)
        Else
            str.AppendFormat("{0}", ControlChars.CrLf)
        End If
        str.Append(BuildProductString(config_info.Product))
        str.AppendFormat(";  - FW Version:    {0}{1}", config_info.FWversion, ControlChars.CrLf)
        str.AppendFormat(";  - FW Date:       {0}{1}", config_info.FWdate, ControlChars.CrLf)
        str.AppendFormat(";  - Serial Number: {0}{1}", config_info.SerialNum, ControlChars.CrLf)
        str.Append("; ")

        Try
            ' False overwrites any existing file, so each header starts a fresh configuration
            ' file.
            My.Computer.FileSystem.WriteAllText(RecentConfigFilename, str.ToString + vbNewLine, False, System.Text.Encoding.ASCII)
        Catch ex As Exception
            err_msg = $"WriteConfigFileHeader(): {ex.Message}"
            MsgBox(err_msg, , "WriteConfigFileHeader()")
        End Try

    End Sub ' WriteConfigFileHeader

    Public Shared Function BuildProductString(ByVal product As String) As String

        Dim str As New System.Text.StringBuilder("", 3 * 80)


        ' In VB, Nothing compares equal to String.Empty, so a Nothing product also yields an empty
        ' string and the header gets no product line.
        If product <> String.Empty Then
            str.AppendFormat(";  - Product:       {0} ", product)
            str.AppendLine()
            Return str.ToString
        Else
            Return str.ToString ' An empty string.
        End If


    End Function

End Class
