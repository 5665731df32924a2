Option Strict On
Option Explicit On

Imports System.Security
Imports System.Security.Permissions

Public Class Serial
    Implements ISerial

    Private Const SERIALCOMM_PATH As String = "HARDWARE\DEVICEMAP\SERIALCOMM"
    ''' <summary>
    ''' Empty arrays mean "not loaded". A PC with no ports therefore rescans on every read.
    ''' </summary>
    Private TheFullComPortNames() As String = {}
    Private TheComPortNames() As String = {}
    Private TheNonBluetoothFullPortNames() As String = {}
    Private TheNonBluetoothPortNames() As String = {}
    ''' <summary>
    ''' True only until the first GetComPortNames completes, so the port dump is logged once per
    ''' instance.
    ''' </summary>
    Private LoadingComPorts As Boolean = True
    Private HandlerCount As Integer = 0     'Insure removal of the ComPort.PinChanged event
    Private TheProcessData As ISerial.ProcessDataDelegate
    Private TheProcessCtsChanged As ISerial.ProcessCtsChangedDelegate
    Private TheProcessCarrierChanged As ISerial.ProcessCarrierChangedDelegate
    Private TheProcessDsrChanged As ISerial.ProcessDsrChangedDelegate

    ''' <summary>
    ''' "COM3     USB" becomes "COM3". A name without a space, or starting with one (i = 0), is
    ''' returned unchanged.
    ''' </summary>
    Public Shared Function StripComPortName(ByVal portname As String) As String
        'Take a full name with description and return just the COM port with the description removed.
        Dim name As String = portname
        Dim i As Integer = name.IndexOf(" "c)
        If i > 0 Then
            'Remove any salient cruft
            name = name.Remove(i)
        End If
        Return name
    End Function

    ''' <summary>
    ''' NonBluetoothPortNames fills all four cached lists here. Calling Init again replaces Comm,
    ''' and handlers added with AddHandler stay on the previous object.
    ''' </summary>
    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate) Implements ISerial.Init
        TheProcessData = _processdata
        'Purge bad ports
        Dim nm As String
        For Each nm In NonBluetoothPortNames
            Call SerialPortFixer.Execute(nm)
        Next

        Comm = New IO.Ports.SerialPort
        With Comm
            .Parity = IO.Ports.Parity.None
            .DataBits = 8

            .StopBits = IO.Ports.StopBits.One
            .Handshake = IO.Ports.Handshake.None
            .DtrEnable = False
            .WriteTimeout = 1500
            .ReadBufferSize = 4096
            .ReadTimeout = 1500             'TheSerial.ReadLine times out after this time
            ' DiscardNull (False) and ReceivedBytesThreshold (1: DataReceived fires as soon as one
            ' byte arrives) stay at their defaults.
            .RtsEnable = False
            .WriteBufferSize = 2048
        End With
    End Sub

    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate, _
                    ByVal _processcts As ISerial.ProcessCtsChangedDelegate) Implements ISerial.Init
        'Initialize the ProcessDataDelegate and the ProcessCtsChangedDelegate and start monitoring the ComPort
        Init(_processdata)
        ' Init runs first because it creates Comm; AddHandler on Comm.PinChanged before that would
        ' act on Nothing.
        CtsHandler(_processcts)
    End Sub

    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate, _
                    ByVal _processdcd As ISerial.ProcessCarrierChangedDelegate) Implements ISerial.Init
        Init(_processdata)
        DcdHandler(_processdcd)
    End Sub

    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate, _
                    ByVal _processdsr As ISerial.ProcessDsrChangedDelegate) Implements ISerial.Init
        Init(_processdata)
        DsrHandler(_processdsr)
    End Sub

    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate, _
                    ByVal _processcts As ISerial.ProcessCtsChangedDelegate, _
                    ByVal _processdcd As ISerial.ProcessCarrierChangedDelegate) Implements ISerial.Init
        'Initialize the ProcessDataDelegate, the ProcessCtsChangedDelegate
        'and the ProcessCarrierChangedDelegate and start monitoring the ComPort
        Init(_processdata)
        CtsHandler(_processcts)
        DcdHandler(_processdcd)
    End Sub

    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate, _
                    ByVal _processcts As ISerial.ProcessCtsChangedDelegate, _
                    ByVal _processdsr As ISerial.ProcessDsrChangedDelegate) Implements ISerial.Init
        'Initialize the ProcessDataDelegate, the ProcessCtsChangedDelegate
        'and the ProcessDsrChangedDelegate and start monitoring the ComPort
        Init(_processdata)
        CtsHandler(_processcts)
        DsrHandler(_processdsr)
    End Sub

    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate, _
                    ByVal _processdsr As ISerial.ProcessDsrChangedDelegate, _
                    ByVal _processdcd As ISerial.ProcessCarrierChangedDelegate) Implements ISerial.Init
        Init(_processdata)
        DcdHandler(_processdcd)
        DsrHandler(_processdsr)
    End Sub

    Public Sub Init(ByVal _processdata As ISerial.ProcessDataDelegate, _
                    ByVal _processcts As ISerial.ProcessCtsChangedDelegate, _
                    ByVal _processdsr As ISerial.ProcessDsrChangedDelegate, _
                    ByVal _processdcd As ISerial.ProcessCarrierChangedDelegate) Implements ISerial.Init

        'Initialize the ProcessDataDelegate, the ProcessCtsChangedDelegate,
        'the ProcessDsrChangedDelegate and the ProcessCarrierChangedDelegate and start monitoring the ComPort
        Init(_processdata)
        CtsHandler(_processcts)
        DsrHandler(_processdsr)
        DcdHandler(_processdcd)
    End Sub

    'Do not make this method overridable.
    'A derived class should not be able to override this method.
    Protected Sub Dispose(ByVal disposing As Boolean)
        Try
            ' This pairs with SuppressFinalize in SelectComPort. After Close, CanRead is False, so
            ' a second call does nothing.
            If TheBaseStream IsNot Nothing AndAlso TheBaseStream.CanRead Then
                TheBaseStream.Close()
                GC.ReRegisterForFinalize(TheBaseStream)
            End If
        Catch ex As Exception
            'Ignore
        End Try
    End Sub

    ''' <summary>
    ''' Nothing means a callback was cleared. One PinChanged subscription serves every callback: it
    ''' is added with the first and removed when the last is cleared.
    ''' </summary>
    Private Sub AdjustHandlerCount(ByVal adj As Object)
        If adj Is Nothing Then
            If HandlerCount > 0 Then HandlerCount -= 1
            If HandlerCount = 0 Then
                RemoveHandler Comm.PinChanged, AddressOf Comm_PinChanged
            End If
        Else
            HandlerCount += 1
            If HandlerCount = 1 Then AddHandler Comm.PinChanged, AddressOf Comm_PinChanged
        End If
    End Sub

    Public Sub CtsHandler(ByVal _processcts As ISerial.ProcessCtsChangedDelegate) Implements ISerial.CtsHandler
        TheProcessCtsChanged = _processcts
        AdjustHandlerCount(TheProcessCtsChanged)
    End Sub

    Public Sub DcdHandler(ByVal _processdcd As ISerial.ProcessCarrierChangedDelegate) Implements ISerial.DcdHandler
        TheProcessCarrierChanged = _processdcd
        AdjustHandlerCount(TheProcessCarrierChanged)
    End Sub

    Public Sub DsrHandler(ByVal _processdsr As ISerial.ProcessDsrChangedDelegate) Implements ISerial.DsrHandler
        TheProcessDsrChanged = _processdsr
        AdjustHandlerCount(TheProcessDsrChanged)
    End Sub


    ''' <summary>
    ''' Comm exists only after Init.
    ''' </summary>
    ReadOnly Property ComPort() As String Implements ISerial.ComPort
        Get
            Return Comm.PortName
        End Get
    End Property

    ReadOnly Property BaudRate() As Integer Implements ISerial.BaudRate
        Get
            Return Comm.BaudRate
        End Get
    End Property

    Private WithEvents Comm As IO.Ports.SerialPort
    Private TheBaseStream As IO.Stream
    Private _SendTimeout As Boolean
    Private _UseBluetoothComPorts As Boolean = True
    Public Property SendTimeout() As Boolean Implements ISerial.SendTimeout
        Get
            Return _SendTimeout
        End Get
        Set(ByVal Value As Boolean)
            _SendTimeout = Value
        End Set
    End Property
    Public Property UseBluetoothComPorts() As Boolean Implements ISerial.UseBluetoothComPorts
        Get
            Return _UseBluetoothComPorts
        End Get
        Set(ByVal Value As Boolean)
            _UseBluetoothComPorts = Value
        End Set
    End Property

    Public ReadOnly Property FullPortNames() As String() Implements ISerial.FullPortNames
        Get
            ' Reading PortNames fills TheFullComPortNames as a side effect.
            If TheFullComPortNames.Length = 0 Then
                'This calls PortNames in the correct order.
                ' TheFullComPortNames is loaded on retrieval of TheComPortNames
                TheComPortNames = PortNames
            End If
            Return TheFullComPortNames
        End Get
    End Property

    Public ReadOnly Property PortNames() As String() Implements ISerial.PortNames
        Get
            'Return all ports with ComppNames
            If TheComPortNames.Length = 0 Then
                TheFullComPortNames = GetComPortNames()
                If TheFullComPortNames.Length > 0 Then
                    ReDim TheComPortNames(TheFullComPortNames.Length - 1)
                    Dim i As Integer
                    For i = 0 To TheFullComPortNames.Length - 1
                        TheComPortNames(i) = StripComPortName(TheFullComPortNames(i))
                    Next
                End If
            End If
            Return TheComPortNames
        End Get
    End Property

    Public ReadOnly Property NonBluetoothFullPortNames() As String() Implements ISerial.NonBluetoothFullPortNames
        Get
            If TheNonBluetoothFullPortNames.Length = 0 Then
                'This calls PortNames in the correct order.
                ' TheNonBluetoothFullPortNames is loaded on retrieval of TheNonBluetoothPortNames
                TheNonBluetoothPortNames = NonBluetoothPortNames
            End If
            Return TheNonBluetoothFullPortNames
        End Get
    End Property

    Public ReadOnly Property NonBluetoothPortNames() As String() Implements ISerial.NonBluetoothPortNames
        Get
            'Return all ports with ComppNames but Bluetooth
            Dim ctr As Integer = 0

            ' Arrays are sized for all ports and then trimmed. For example, 5 ports with 2 tagged
            ' " BT" give length 3. If every port is Bluetooth, ctr is 0 and the empty result is
            ' rebuilt on the next read.
            If TheNonBluetoothPortNames.Length = 0 Then
                TheComPortNames = PortNames
                If TheComPortNames.Length > 0 Then
                    ReDim TheNonBluetoothFullPortNames(TheComPortNames.Length - 1)
                    ReDim TheNonBluetoothPortNames(TheComPortNames.Length - 1)

                    For Each pcname As String In FullPortNames
                        If Not pcname.EndsWith(" BT") Then
                            TheNonBluetoothFullPortNames(ctr) = pcname
                            TheNonBluetoothPortNames(ctr) = StripComPortName(pcname)
                            ctr += 1
                        End If
                    Next
                    'Now fix the array sizes
                    ReDim Preserve TheNonBluetoothFullPortNames(ctr - 1)
                    ReDim Preserve TheNonBluetoothPortNames(ctr - 1)
                End If
            End If
            Return TheNonBluetoothPortNames
        End Get
    End Property

    ''' <summary>
    ''' Each value's data, such as "COM12", becomes "COM" plus Val of the text after position 3.
    ''' "{0,-5}" pads the number, so "COM12   USB" results. Data of fewer than three characters, or
    ''' a missing key, ends the loop in the Catch, and the ports read so far are still sorted and
    ''' returned.
    ''' </summary>
    Private Function GetRegistryComPorts(ByVal sSectionKey As String) As List(Of String)
        Dim result As Microsoft.Win32.RegistryKey
        Dim keyValue As Microsoft.Win32.RegistryKey
        Dim sComPort As String
        Dim sValue As String
        Dim sName As String
        Dim comPorts As List(Of String) = New List(Of String)(30)
        Dim msgstr As String

        'Foreach serial port in registry get value
        'Strip the numbers out of the value [COM##]
        'Build COM list

        result = My.Computer.Registry.LocalMachine
        Try
            keyValue = result.OpenSubKey(sSectionKey)

            If keyValue.ValueCount > 0 Then
                For Each sName In keyValue.GetValueNames
                    sValue = keyValue.GetValue(sName).ToString()
                    If sValue <> String.Empty Then
                        'Loop through the key's value (COM ports)
                        If sName.Contains("Serial") AndAlso _
                            Not sName.Contains("\Serial0") Then
                            ' Val drops leading zeros, so data "COM05" becomes "COM5".
                            sComPort = String.Format("COM{0,-5}{1}", CInt(Val(sValue.Substring(3))).ToString, "USB")
                        ElseIf sName.Contains("\VCP") Then
                            sComPort = String.Format("COM{0,-5}{1}", CInt(Val(sValue.Substring(3))).ToString, "USB")
                        ElseIf sName.Contains("\USBSER") Then
                            sComPort = String.Format("COM{0,-5}{1}", CInt(Val(sValue.Substring(3))).ToString, "USB")
                        ElseIf sName.Contains("BthModem") Then
                            sComPort = String.Format("COM{0,-5}{1}", CInt(Val(sValue.Substring(3))).ToString, "BT")
                        Else
                            sComPort = String.Format("COM{0}", CInt(Val(sValue.Substring(3))).ToString)
                        End If
                        If LoadingComPorts Then
                            msgstr = String.Format("{0,-25}: {1,-8}: {2}", sName, sValue, sComPort)
                            System.Diagnostics.Debug.Print(msgstr)
                        End If
                        comPorts.Add(sComPort)
                    End If
                Next
            End If
            keyValue.Close()
        Catch ex As Exception
            msgstr = "Invalid registry item:" & vbCrLf & sSectionKey & vbCrLf & ex.Message
            FilesSupport.LogInfo(msgstr)
            MsgBox(msgstr, MsgBoxStyle.Critical, "Registry Access")
        End Try
        ' Sorted by number, so COM10 follows COM9.
        comPorts.Sort(New ComCompareListClass)
        Return comPorts
    End Function

    ''' <summary>
    ''' The device query fills the buffer with NUL-separated names ending in two NULs. Only names of
    ''' the form "COM" plus one to three digits are kept.
    ''' </summary>
    Private Function GetComPorts() As List(Of String)
        ' Initialize
        Dim comPorts As New List(Of String)(30)

        Dim iPos As Integer
        Dim sDevices As String = Space(65535)
        Dim sComPort As System.Text.StringBuilder = New System.Text.StringBuilder()
        Dim c As Char
        Dim state As Integer

        'Get IO devices from DOS (need 65535 byte buffer before DOS truncates the list)
        'Anything found ?
        If INI_Functions.QueryDosDevice(Nothing, sDevices, sDevices.Length) > 0 Then
            state = 0
            comPorts.Clear()
            'Iterate through the returned device names
            For iPos = 0 To sDevices.Length - 1
                'Get a character
                c = sDevices(iPos)
                'Is the end of the name ?
                If c <> Char.ConvertFromUtf32(0) Then
                    'Process the current character
                    ' A state machine to sort out "COMnn". All other names ignored
                    Select Case state
                        ' The state counts accepted characters. A fourth digit reaches Case Else
                        ' and resets to 0, so "COM1234" is dropped.
                        Case 0
                            'First character - 'C'
                            If c = "C"c Then
                                'Accept this as the first character and move to the next state
                                sComPort.Length = 0
                                sComPort.Append(c)
                                state += 1
                            Else
                                'Not the correct starting letter, try again
                            End If
                        Case 1
                            'Second character - 'O'
                            If c = "O"c Then
                                'Accept this and move to the next state
                                sComPort.Append(c)
                                state += 1
                            Else
                                'Not the correct letter, try again
                                state = 0
                            End If
                        Case 2
                            'Third character - 'M'
                            If c = "M"c Then
                                'Accept this and move to the next state
                                sComPort.Append(c)
                                state += 1
                            Else
                                'Not the correct letter, try again
                                state = 0
                            End If
                        Case 3, 4, 5
                            'Fourth thru sixth character - 1 to 3 digits
                            If Char.IsDigit(c) Then
                                'Digit Accepted, move to the next state
                                sComPort.Append(c)
                                state += 1
                            Else
                                state = 0
                            End If
                        Case Else
                            state = 0
                    End Select
                Else
                    'End Of Name
                    If state > 3 Then
                        'At Least 4 ("COM1") characters ?
                        ' Accept this as a complete COM port name
                        comPorts.Add(sComPort.ToString)
                        state = 0
                    Else
                        'Noise
                        state = 0
                    End If
                End If
                'If the following two character sequence is CHR$(0), CHR$(0), end processing of names
                If sDevices(iPos) = Char.ConvertFromUtf32(0) AndAlso _
                    sDevices(iPos + 1) = Char.ConvertFromUtf32(0) Then
                    ' Done scanning - Exit the For loop
                    Exit For
                End If
            Next iPos
        End If
        'Sort it so COM1-COM255
        comPorts.Sort(New ComCompareListClass)
        Return comPorts
    End Function

    ''' <summary>
    ''' Ports from the system device list decide which ports exist, and the registry only adds the
    ''' type tag. For example, device "COM3" with exactly one registry entry "COM3     USB" yields
    ''' "COM3     USB". A port with no registry entry, or with two, goes to the unknown list.
    ''' Without read permission the untagged device list is returned, so every port then counts as
    ''' non-Bluetooth.
    ''' </summary>
    Private Function GetComPortNames() As String()

        'Get the list of COM ports available through the registry.
        Dim comPorts As List(Of String) = New List(Of String)(30)

        Dim comPortsRegistry As List(Of String)
        Dim comPortsDOS As List(Of String)
        Dim comPortsUnknown As List(Of String) = New List(Of String)(30)
        Dim comPortsUnused As List(Of String) = New List(Of String)(30)

        Dim hasRegPermissions As Boolean
        Dim regpermission As RegistryPermission
        Try
            'Get registry permissions
            regpermission = _
                New RegistryPermission( _
                RegistryPermissionAccess.Read, _
                "HKEY_LOCAL_MACHINE\" & SERIALCOMM_PATH)

            'Demand permission
            regpermission.Demand()
            hasRegPermissions = True
        Catch sec As SecurityException
            hasRegPermissions = False
            'Do not record error into customer log
            ' Customers are required to have read only access
            ' and no one cares...
            Call FilesSupport.LogInfo("Registry Permissions: Read access denied!")
        End Try

        'Get COM ports from the MS-DOS devices
        comPortsDOS = GetComPorts()
        If LoadingComPorts Then LogComPorts("System COM Ports (MS-DOS devices):", comPortsDOS)

        'Get the list of COM ports
        If hasRegPermissions Then

            comPortsRegistry = GetRegistryComPorts(SERIALCOMM_PATH)
            If LoadingComPorts Then LogComPorts("System COM Ports (Registry):", comPortsRegistry)

            'Get the contents of the intersection of the two lists
            '   This is the combination of the two lists with duplicates removed.
            For Each Item As String In comPortsDOS
                Dim iFirst As Integer
                Dim iLast As Integer

                ' FindIndex takes a one-argument predicate, so the search value is passed through
                ' this field to ContainsComPort and must be set before each search.
                SearchVal = Item
                iFirst = comPortsRegistry.FindIndex(AddressOf ContainsComPort)
                iLast = comPortsRegistry.FindLastIndex(AddressOf ContainsComPort)

                ' The first and last index are equal only when exactly one registry entry has this
                ' port number.
                If iFirst >= 0 AndAlso iFirst = iLast Then
                    'Only a single occurance in Registry. Add Registry name to list
                    comPorts.Add(comPortsRegistry(iFirst))
                Else
                    'No match or multiple occurances: Add the MS-DOS name to the unknown list.
                    comPortsUnknown.Add(Item)
                End If
            Next

            'Get the contents of the complement of the two lists
            '   This is the list of ports in the registry not in the MS-DOS list.
            For Each Item2 As String In comPortsRegistry
                SearchVal = Item2
                If comPorts.IndexOf(Item2) < 0 Then
                    comPortsUnused.Add(Item2)
                End If
            Next
            If LoadingComPorts Then
                LogComPorts("Unknown COM Ports:", comPortsUnknown)
                LogComPorts("Unused COM Ports:", comPortsUnused)
            End If

            'For each DOS port that has no match, find the unused BlueTooth port that starts as the 
            ' DOS portname and add the corrected mapping to the comPorts list. Unused bluetooth ports
            ' are those not in comPortsDOS that have been located in comPortsRegistry
            For Each portValue As String In comPortsUnknown
                Dim hasPort As Boolean = False
                For Each portUnused As String In comPortsUnused
                    ' "{0,-8}" pads "COM4" to "COM4    BT", the same width as the registry form
                    ' "COM" plus five characters. Either way the name ends in " BT", which is the
                    ' test NonBluetoothPortNames uses.
                    If portUnused.StartsWith(portValue & " ") AndAlso portUnused.Contains("BT") Then
                        comPorts.Add(String.Format("{0,-8}{1}", portValue, "BT"))
                        hasPort = True
                        Exit For
                    End If
                Next
                If Not hasPort Then
                    comPorts.Add(portValue)
                End If
            Next

            'Sort it so COM1-COM255
            comPorts.Sort(New ComCompareListClass)

        Else
            'No registry permissions - Fudge it.
            comPorts = comPortsDOS
        End If
        If LoadingComPorts Then LogComPorts("Sorted COM Ports:", comPorts)

        ' Later refreshes skip all port logging.
        LoadingComPorts = False
        Return comPorts.ToArray
    End Function

    'Dump the COM Ports found as a result of interrogating Windows
    Private Sub LogComPorts(ByVal title As String, ByVal ports As List(Of String))
        Dim useful As String = title
        System.Diagnostics.Debug.Print(useful)
        FilesSupport.LogInfo(useful)
        For Each Item As String In ports
            useful = String.Format(" '{0}'", Item)
            System.Diagnostics.Debug.Print(useful)
            FilesSupport.LogInfo(useful)
        Next
    End Sub

    Private SearchVal As String

    Private Function ContainsComPort(ByVal comstr As String) As Boolean
        If StripComPortName(comstr) = SearchVal Then
            Return True
        Else
            Return False
        End If
    End Function

    ReadOnly Property IsOpen() As Boolean Implements ISerial.IsOpen
        Get
            Return Comm.IsOpen
        End Get
    End Property

    ''' <summary>
    ''' DataReceived is removed first and added again before Open, so it is never attached twice. A
    ''' failure closing the current port returns False without trying the new one. When probing,
    ''' open failures are only logged.
    ''' </summary>
    Public Function SelectComPort(ByVal Port As String, ByVal Baud As Integer, ByVal probing As Boolean) As Boolean Implements ISerial.SelectComPort
        'Initialize COM port Port to Baud
        'Return true if successful, false if not successful.
        Dim ExStr As String
        Dim OpenOK As Boolean = False
        Dim msgstr As String = "{0}, {1}"

        System.Diagnostics.Debug.Print(msgstr, Port, Baud.ToString())

        With Comm
            RemoveHandler Comm.DataReceived, AddressOf Comm_DataReceived

            'Close the com port
            If .IsOpen Then
                Try
                    'Close the current port
                    .DiscardInBuffer() : .DiscardOutBuffer()
                    System.Threading.Thread.Sleep(50)
                    .Close()
                    System.Threading.Thread.Sleep(50)
                    ' Bluetooth ports get an extra 500 ms after Close before the next Open.
                    If _UseBluetoothComPorts Then
                        System.Threading.Thread.Sleep(500)
                    End If
                Catch Ex1 As Exception
                    'Abort as we have a serious (Unknown) error, most likely due to a bad port.
                    FilesSupport.LogInfo("Close COM Port: " & Ex1.Message)
                    MsgBox(Ex1.Message, MsgBoxStyle.Critical, "Close COM Port")
                    Return OpenOK
                End Try
            End If

            'Open the given port
            Try
                AddHandler Comm.DataReceived, AddressOf Comm_DataReceived
                .PortName = Port
                .BaudRate = Baud
                .Open()
                TheBaseStream = .BaseStream
                ' Finalization is re-registered in Dispose.
                GC.SuppressFinalize(.BaseStream)
                OpenOK = True
            Catch ExOpen As Exception
                RemoveHandler Comm.DataReceived, AddressOf Comm_DataReceived
                ExStr = "Comm.Open '" & Port & "' Failed - " & ExOpen.Message
                If Baud = 230400 Then ExStr &= vbCrLf & "Note: Some COM ports will not support " & Baud.ToString & " baud."
                FilesSupport.LogInfo(ExStr)
                If Not probing Then
                    MsgBox(ExStr, MsgBoxStyle.Critical, "Open COM Port")
                End If
            End Try
        End With

        Return OpenOK
    End Function

    ''' <summary>
    ''' The port is closed on a separate thread that is not joined, so the port may still be open
    ''' when this returns after about 350 ms.
    ''' </summary>
    Public Sub Close() Implements ISerial.Close
        'Try to fix rare GUI close hang
        If Comm.IsOpen Then
            'Stop the data reception process
            RemoveHandler Comm.DataReceived, AddressOf Comm_DataReceived
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(100)
            FlushReceive()
            Dim oThread As New System.Threading.Thread(AddressOf ClosePort)
            oThread.Start()
            System.Windows.Forms.Application.DoEvents()
            System.Threading.Thread.Sleep(250)
        End If
    End Sub

    Public Sub CloseHandler() Implements ISerial.CloseHandler
        'Used with the ComPort.Close because of _UseBluetoothComPorts
        Close()
    End Sub

    ''' <summary>
    ''' Public because Close starts it on a worker thread.
    ''' </summary>
    Public Sub ClosePort() Implements ISerial.ClosePort
        'Do not allow the port to close if Comm.IsOpen = False.

        'Throws innocuous error CrossApp Thread Access. Should only fire when the app is closing.
        If Comm.IsOpen Then
            'Close the current port
            Comm.Close()
        End If
    End Sub

    ''' <summary>
    ''' Empty arrays force a reload. PortNames refills both full and short lists now, and the
    ''' non-Bluetooth lists refill on their next read.
    ''' </summary>
    Public Sub RefreshComPorts() Implements ISerial.RefreshComPorts
        'Reset the Com Port lists to empty until they are needed again.
        ReDim TheFullComPortNames(-1)
        ReDim TheComPortNames(-1)
        ReDim TheNonBluetoothFullPortNames(-1)
        ReDim TheNonBluetoothPortNames(-1)
        ReDim TheNonBluetoothPortNames(-1)
        TheComPortNames = PortNames
    End Sub

    Property RtsEnable() As Boolean Implements ISerial.RtsEnable
        Get
            Return Comm.RtsEnable
        End Get
        Set(ByVal Value As Boolean)
            Comm.RtsEnable = Value
        End Set
    End Property

    Property DtrEnable() As Boolean Implements ISerial.DtrEnable
        Get
            Return Comm.DtrEnable
        End Get
        Set(ByVal Value As Boolean)
            Comm.DtrEnable = Value
        End Set
    End Property

    ''' <summary>
    ''' Success leaves the port closed at the tested name and baud, which ComPort and BaudRate then
    ''' report. Open errors reach the caller. Any open port is closed without the pauses or
    ''' DataReceived removal used by SelectComPort.
    ''' </summary>
    Public Sub CheckComPortBaud(ByVal Port As String, ByVal Baud As Integer) Implements ISerial.CheckComPortBaud
        'Check a COM port for a given Baud setting. Throw an exception if the port can not be opened.
        '   This may firewall Bluetooth COM ports which could otherwise be falsely identified as
        '   USB ports (on Windows 64-bit). Used by FirmwareDownload to weed salient ports from the
        '   physical port list, allowing false negatives (Bluetooth) while preventing false positives
        '   (Comm ports running from a USB interface other than the device's USB port).
        Dim msgstr As String = "{0}, {1}"

        System.Diagnostics.Debug.Print(msgstr, Port, Baud.ToString())

        With Comm
            If .IsOpen Then
                'Close any open port
                .Close()
            End If

            'Open a port at the specified baud
            Try
                .PortName = Port
                .BaudRate = Baud
                .Open()
                .Close()
            Catch ex As Exception
                Throw
            End Try
        End With
    End Sub

    ''' <summary>
    ''' Runs on a SerialPort worker thread, and TheProcessData is invoked there. With a threshold of
    ''' 1 it may get partial text, so the callback must marshal to the GUI and join fragments
    ''' itself.
    ''' </summary>
    Private Sub Comm_DataReceived(ByVal sender As Object, _
                    ByVal e As System.IO.Ports.SerialDataReceivedEventArgs)

        'Process I/O w/o blocking the GUI.
        'IMPORTANT WARNING:
        '   Many GUI control functions DO NOT work unless performed in the GUI thread
        Select Case e.EventType

            Case IO.Ports.SerialData.Chars
                'Text characters on ComPort
                TheProcessData.Invoke(Comm.ReadExisting())

            Case IO.Ports.SerialData.Eof
                'End of transmission flag
                '   WARNING:    ReadExisting() does not appear to return
                '   this character, if present.
            Case Else
                'Not handled
        End Select
    End Sub

    ''' <summary>
    ''' Errors go only to debug output; nothing reaches the application.
    ''' </summary>
    Private Sub Comm_ErrorReceived(ByVal sender As Object, ByVal e As System.IO.Ports.SerialErrorReceivedEventArgs) Handles Comm.ErrorReceived
        'Process the ComPort Error Events - Do not disturb the GUI thread
        Dim msgbuf As String
        Dim answer As MsgBoxResult

        Select Case e.EventType
            Case IO.Ports.SerialError.Frame
                'Input framing error
                msgbuf = "Framing Error"
            Case IO.Ports.SerialError.Overrun
                'Character buffer overrun
                msgbuf = "Overrun Error"
            Case IO.Ports.SerialError.RXOver
                'Input buffer overrun
                msgbuf = "Receive Buffer Overflow"
            Case IO.Ports.SerialError.RXParity
                'Input Parity Error
                msgbuf = "Parity Error"
            Case IO.Ports.SerialError.TXFull
                'Output buffer is full
                msgbuf = "Transmit Buffer Full"
            Case Else
                msgbuf = "Unknown error"
        End Select
        If Len(msgbuf) <> 0 Then
            Dim msgstr As String = "{0}: {1}"
            System.Diagnostics.Debug.Print(msgstr, Now(), msgbuf)
            If answer = MsgBoxResult.Cancel Then
                'Cancel Abortion
            End If
        End If
    End Sub

    ''' <summary>
    ''' The CTS callback receives the inverse of CtsHolding, while DSR and DCD callbacks receive the
    ''' level unchanged. The Static counter is never reset by time, so any 11 events remove the
    ''' PinChanged subscription.
    ''' </summary>
    Private Sub Comm_PinChanged(ByVal sender As Object, ByVal e As System.IO.Ports.SerialPinChangedEventArgs)
        'This is raised when the pins change on the ComPort
        Dim msgbuf As String
        Static changing As Integer = 0

        Select Case e.EventType
            Case IO.Ports.SerialPinChange.Break
                'A Break was received on the port.
                msgbuf = "Break Received"
            Case IO.Ports.SerialPinChange.CtsChanged
                'The clear-to-send signal (CTS) changed state.
                msgbuf = "Change in CTS Detected(" & Comm.CtsHolding.ToString & ")"
                If TheProcessCtsChanged IsNot Nothing Then
                    TheProcessCtsChanged.Invoke(Not Comm.CtsHolding)
                End If
            Case IO.Ports.SerialPinChange.DsrChanged
                'The data set ready signal (DSR) changed state.
                msgbuf = "Change in DSR Detected(" & Comm.DsrHolding.ToString & ")"
                If TheProcessDsrChanged IsNot Nothing Then
                    TheProcessDsrChanged.Invoke(Comm.DsrHolding)
                End If
            Case IO.Ports.SerialPinChange.CDChanged
                'The Carrier signal (DCD) changed state.
                msgbuf = "Change in CD Detected(" & Comm.CDHolding.ToString & ")"
                If TheProcessCarrierChanged IsNot Nothing Then
                    TheProcessCarrierChanged.Invoke(Comm.CDHolding)
                End If
            Case IO.Ports.SerialPinChange.Ring
                'A ring indicator was detected.
                msgbuf = "The Phone is Ringing"
            Case Else
                msgbuf = "Unknown event"
        End Select
        If Len(msgbuf) <> 0 Then
            Dim msgstr As String = "{0}: {1}"
            System.Diagnostics.Debug.Print(msgstr, Now(), msgbuf)
            changing += 1
            If changing > 10 Then
                changing = 0
                RemoveHandler Comm.PinChanged, AddressOf Comm_PinChanged
                msgstr = "{0}: Comm_PinChanged() removed:             Too much activity!!!"
                System.Diagnostics.Debug.Print(msgstr, Now())
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only one byte is read when bytes remain after the discard.
    ''' </summary>
    Public Sub FlushReceive() Implements ISerial.FlushReceive
        If Comm.IsOpen Then
            Dim str As String = "FlushReceive({0})"
            System.Diagnostics.Debug.Print(str, Comm.BytesToRead)
            Comm.DiscardInBuffer()
            If Comm.BytesToRead > 0 Then Comm.BaseStream.ReadByte()
        End If
    End Sub

    ''' <summary>
    ''' Appends CR LF. On a timeout with Bluetooth ports allowed, the port is closed, reopened with
    ''' 500 ms pauses, and the data sent once more. A second timeout still returns True with
    ''' SendTimeout set, so callers must check SendTimeout. A timeout with Bluetooth off returns
    ''' False with no log or message.
    ''' </summary>
    Public Function SendData(ByVal TheData As String) As Boolean Implements ISerial.SendData
        Dim Useful As String = String.Empty
        Dim OK As Boolean = False
        With Comm
            If .IsOpen Then
                Try
                    _SendTimeout = False
                    Useful = "SendData(""" & TheData & """)"
                    System.Diagnostics.Debug.Print("{0}: {1}", Now(), Useful)
                    .Write(TheData + vbCrLf)
                    OK = True
                Catch ex As TimeoutException
                    If _UseBluetoothComPorts Then
                        Try
                            Useful = "TimeoutException - Close/Open/Retry"
                            System.Diagnostics.Debug.Print("{0}: {1}", Now(), Useful)
                            .Close()
                            System.Threading.Thread.Sleep(500)
                            Comm.Open()
                            System.Threading.Thread.Sleep(500)
                            Useful = "SendData(""" & TheData & """)"
                            System.Diagnostics.Debug.Print("{0}: {1}", Now(), Useful)
                            .Write(TheData + vbCrLf)
                            OK = True
                        Catch ExTime As TimeoutException
                            'Try to trick the GUI - Data was actually sent, so do not show an error at this time
                            ' Due to timing issues, the device may respond to the command before ExTime is fired.
                            _SendTimeout = True
                            OK = True
                        Catch Ex2 As Exception
                            'Give up on a hard failure
                            Useful = Useful & " Failed - " & Ex2.Message
                            FilesSupport.LogInfo("ERROR: " & Useful)
                            MsgBox(Useful, MsgBoxStyle.Critical, "SendData")
                            OK = False
                        End Try
                    End If
                Catch Ex As Exception
                    Useful = Useful & " Failed - " & Ex.Message
                    FilesSupport.LogInfo(Useful)
                    MsgBox(Useful, MsgBoxStyle.Critical, "SendData")
                    OK = False
                End Try
            End If
        End With

        Return OK
    End Function

    ''' <summary>
    ''' Sends the text with no line ending. A timeout counts as sent with SendTimeout True, and
    ''' there is no retry.
    ''' </summary>
    Public Function SendDataRaw(ByVal TheData As String) As Boolean Implements ISerial.SendDataRaw
        Dim Useful As String = String.Empty
        Dim OK As Boolean = False
        With Comm
            If .IsOpen Then
                Try
                    _SendTimeout = False
                    Useful = "SendDataRaw(""" & TheData & """)"
                    System.Diagnostics.Debug.Print("{0}: {1}", Now(), Useful)
                    .Write(TheData)
                    OK = True
                Catch ex As TimeoutException
                    'Try to trick the GUI - Data was actually sent, so do not show an error at this time
                    ' Due to timing issues, the device may respond before ex is fired.
                    _SendTimeout = True
                    OK = True
                Catch Ex2 As Exception
                    Useful = Useful & " Failed - " & Ex2.Message
                    FilesSupport.LogInfo(Useful)
                    MsgBox(Useful, MsgBoxStyle.Critical, "SendDataRaw")
                    OK = False
                End Try
            End If
        End With

        Return OK
    End Function

    ''' <summary>
    ''' SendTimeout is left unchanged here, and a timeout is reported like any other failure.
    ''' </summary>
    Public Function SendChar(ByVal aChar As Char) As Boolean Implements ISerial.SendChar
        Dim Useful As String = String.Empty
        Dim OK As Boolean = False
        With Comm
            If .IsOpen Then
                Try
                    Useful = "SendChar(""" & aChar & """)"
                    System.Diagnostics.Debug.Print("{0}: {1}", Now(), Useful)
                    .Write(aChar)
                    OK = True
                Catch Ex As Exception
                    Useful = Useful & " Failed - " & Ex.Message
                    FilesSupport.LogInfo(Useful)
                    MsgBox(Useful, MsgBoxStyle.Critical, "SendChar")
                    OK = False
                End Try
            End If
        End With

        Return OK
    End Function

    ''' <summary>
    ''' Orders by the number after "COM". Val skips the padding and stops at the tag, so "COM12
    ''' USB" gives 12. Names of three characters or fewer compare as 0.
    ''' </summary>
    Private Class ComCompareListClass
        Implements IComparer(Of String)

        Public Function Compare(ByVal x As String, ByVal y As String) As Integer Implements System.Collections.Generic.IComparer(Of String).Compare
            Dim portX As Integer = 0
            Dim portY As Integer = 0

            If x.Length > 3 Then x = x.Remove(0, 3)
            If y.Length > 3 Then y = y.Remove(0, 3)

            portX = CInt(Val(x))
            portY = CInt(Val(y))
            If (portX < portY) Then Return -1
            If (portX = portY) Then Return 0
            Return +1
        End Function
    End Class
End Class
