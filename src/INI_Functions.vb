' Reads and writes the program's settings in a private INI file through the Windows profile-string
' API. Get_INI_Data stores the file path in INI_File, resets a few globals to defaults and, if the
' file exists, reads the window position, COM port and baud rate from the Config section.
' Save_INI_Data writes the same keys back. Both work through Get_INI_Item and Save_INI_Item, which
' use the path stored by Get_INI_Data, so Get_INI_Data must run before any other read or write.
Option Strict On
Option Explicit On

Public Module INI_Functions
  ' -----------------------------------------------------------------------------
  ' Constants
  ' -----------------------------------------------------------------------------
  '
  Public Const NOT_FOUND As Integer = -1

  Public Const SETTINGS_CMDS_START_CHARS As String = "$"
  ' A general delay used after sending commands when setting the result frequency, the stage POR, etc.

  Public Const CMD_DELAY As Integer = 200  ' Milliseconds

  ''' <summary>
  ''' Path set by Get_INI_Data and passed to every profile read and write; it is Nothing until that
  ''' call.
  ''' </summary>
  Private INI_File As String

  Private Declare Function GetPrivateProfileString Lib "kernel32" _
                          Alias "GetPrivateProfileStringA" _
                          (ByVal lpAppName As String, _
                            ByVal lpKeyName As String, _
                            ByVal lpDefault As String, _
                            ByVal lpReturnedString As String, _
                            ByVal nSize As Integer, _
                            ByVal lpFileName As String) As Integer

  Private Declare Function WritePrivateProfileString Lib "kernel32" _
                          Alias "WritePrivateProfileStringA" _
                          (ByVal lpAppName As String, _
                          ByVal lpKeyName As String, _
                          ByVal lpString As String, _
                          ByVal lpFileName As String) As Integer


  Private Declare Function GetProfileString Lib "kernel32" _
                          Alias "GetProfileStringA" _
                          (ByVal lpAppName As String, _
                          ByVal lpKeyName As String, _
                          ByVal lpDefault As String, _
                          ByVal lpReturnedString As String, _
                          ByVal nSize As Integer) As Integer

  Public Declare Function QueryDosDevice Lib "kernel32" _
                          Alias "QueryDosDeviceA" _
                          (<Runtime.InteropServices.MarshalAs(Runtime.InteropServices.UnmanagedType.LPStr)> ByVal lpDeviceName As String _
                        , ByVal lpTargetPath As String _
                        , ByVal ucchMax As Integer) As Integer

  ''' <summary>
  ''' When True, Get_INI_Item prints each key it reads with its cleaned value to the debug output.
  ''' </summary>
  Private INIDebug As Boolean = True

  ' ------------------------------------------------------------------------------------
  ' Get_INI_Data
  '    Load some initial values into our register from the default ini file
  '
  ' ------------------------------------------------------------------------------------
  Public Sub Get_INI_Data(ByVal inifile As String)
    Dim iValue As Integer
    Dim sValue As String
    Dim AppName, KeyName As String

    ' The path is stored before the existence check, so Save_INI_Data can still write here and
    ' create the file when none exists yet.
    INI_File = inifile

    ' These defaults are applied before the existence check, so they hold even when no file is
    ' found.
    S200_Password = String.Empty

    CmdDelay = CMD_DELAY

    If Not My.Computer.FileSystem.FileExists(INI_File) Then
      Exit Sub
    End If

    AppName = "Config"

    KeyName = "FormXPos"
    sValue = Get_INI_Item(AppName, KeyName)
    If sValue <> String.Empty Then
      ' Val reads the leading number and gives 0 for non-numeric text, so "abc" becomes 0 and
      ' "-50" is clamped to 0.
      iValue = CInt(Val(sValue))
      If iValue < 0 Then iValue = 0
    Else
      iValue = 0     ' This will cause Windows to place it for us.
    End If
    StartupPosition.X = iValue

    KeyName = "FormYPos"
    sValue = Get_INI_Item(AppName, KeyName)
    If sValue <> String.Empty Then
      iValue = CInt(Val(sValue))
      If iValue < 0 Then iValue = 0
    Else
      iValue = 0     ' This will cause Windows to place it for us.
    End If
    StartupPosition.Y = iValue

    KeyName = "ComPort"
    sValue = Get_INI_Item(AppName, KeyName)
    If sValue <> String.Empty Then
      ' Upper-cased, so a stored "com3" yields "COM3".
      sValue = sValue.ToUpper
      ComPort = sValue
    End If

    KeyName = "BaudRate"
    sValue = Get_INI_Item(AppName, KeyName)
    If sValue <> String.Empty Then
      ' Unlike the positions, the rate is not range-checked; a missing key leaves BaudRate
      ' unchanged.
      BaudRate = CInt(Val(sValue))
    End If


  End Sub

  ' ------------------------------------------------------------------------------------
  ' Save_INI_Data
  '
  ' ------------------------------------------------------------------------------------
  Public Sub Save_INI_Data()
    Dim AppName As String

    AppName = "Config"

    Save_INI_Item(AppName, "FormXPos", StartupPosition.X.ToString)
    Save_INI_Item(AppName, "FormYPos", StartupPosition.Y.ToString)
    ' An empty port is not written, so any port already in the file is kept.
    If ComPort <> String.Empty Then
      Save_INI_Item(AppName, "ComPort", ComPort)
    End If
    Save_INI_Item(AppName, "BaudRate", BaudRate.ToString)

  End Sub

  ''' <summary>
  ''' Returns the key's value with a trailing backslash, so "C:\Data" becomes "C:\Data\"; an empty
  ''' or missing value stays empty.
  ''' </summary>
  Private Function GetDirectoryPathItem(ByRef AppName As String, ByRef KeyName As String) As String

    Dim sValue As String

    sValue = Get_INI_Item(AppName, KeyName)
    If sValue <> String.Empty Then
      If Not sValue.EndsWith("\") Then
        sValue &= "\"
      End If
    End If

    Return sValue

  End Function


  Public Function Get_INI_Item(ByRef AppName As String, ByRef KeyName As String, Optional ByVal SpaceStop As Boolean = False) As String
    Dim Ret As Integer
    Dim sResult As String
    Dim iPosn As Integer

    ' The API copies into this 255-character buffer and returns how many characters it wrote, so
    ' Mid keeps only that many; longer values are cut short.
    sResult = Space(255)
    Ret = GetPrivateProfileString(AppName, _
                                  KeyName, _
                                  String.Empty, _
                                  sResult, _
                                  sResult.Length, _
                                  INI_File)
    sResult = Mid(sResult, 1, Ret).Trim

    'Strip off any comments of the line
    If (Ret = 0) OrElse (sResult = String.Empty) Then
      sResult = String.Empty
    Else
      If SpaceStop Then
        ' With SpaceStop the value ends at its first space, so "9600 baud" gives "9600"; a
        ' semicolon comment is not removed in this mode.
        iPosn = InStr(1, sResult, " ")
        If iPosn <> 0 Then
          sResult = Left(sResult, iPosn - 1)
        End If
      Else
        ' Otherwise everything from the first semicolon on is dropped, so "COM3 ; main port" gives
        ' "COM3".
        iPosn = InStr(1, sResult, ";")
        If iPosn <> 0 Then
          sResult = Left(sResult, iPosn - 1).Trim
        End If
      End If
    End If

    If INIDebug Then Debug.Print(KeyName & "=" & sResult)

    Return sResult
  End Function

  Public Sub Save_INI_Item(ByVal AppName As String, ByVal KeyName As String, ByVal KeyValue As String)
    Dim Ret As Integer

    ' Writes KeyValue under AppName in the stored file, replacing any existing entry for that key.
    Ret = WritePrivateProfileString(AppName, _
                                    KeyName, _
                                    KeyValue, _
                                    INI_File)
  End Sub
End Module
