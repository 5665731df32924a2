''' <summary>
''' The serial port as the forms and Commands use it. Serial implements it.
''' </summary>
Public Interface ISerial
    Delegate Sub ProcessDataDelegate(ByVal TheData As String)
    ''' <summary>
    ''' The three line-change callbacks share one Boolean signature and differ only by delegate
    ''' type.
    ''' </summary>
    Delegate Sub ProcessCtsChangedDelegate(ByVal Holding As Boolean)
    Delegate Sub ProcessCarrierChangedDelegate(ByVal Holding As Boolean)
    Delegate Sub ProcessDsrChangedDelegate(ByVal Holding As Boolean)

    ''' <summary>
    ''' Every Init overload takes the data callback first. Both VB and the compiler tell the
    ''' overloads apart only by the delegate types after it, so Nothing or a lambda in the second
    ''' place can be ambiguous between the CTS, DCD and DSR forms.
    ''' </summary>
    Sub Init(ByVal _processdata As ProcessDataDelegate)
    Sub Init(ByVal _processdata As ProcessDataDelegate, ByVal _processcts As ProcessCtsChangedDelegate)
    Sub Init(ByVal _processdata As ProcessDataDelegate, ByVal _processdcd As ProcessCarrierChangedDelegate)
    Sub Init(ByVal _processdata As ProcessDataDelegate, ByVal _processdsr As ProcessDsrChangedDelegate)
    Sub Init(ByVal _processdata As ProcessDataDelegate, ByVal _processcts As ProcessCtsChangedDelegate, ByVal _processdcd As ProcessCarrierChangedDelegate)
    Sub Init(ByVal _processdata As ProcessDataDelegate, ByVal _processcts As ProcessCtsChangedDelegate, ByVal _processdsr As ProcessDsrChangedDelegate)
    ''' <summary>
    ''' Here DSR comes before DCD, the reverse of the CTS and DCD pairing above.
    ''' </summary>
    Sub Init(ByVal _processdata As ProcessDataDelegate, ByVal _processdsr As ProcessDsrChangedDelegate, ByVal _processdcd As ProcessCarrierChangedDelegate)
    Sub Init(ByVal _processdata As ProcessDataDelegate, ByVal _processcts As ProcessCtsChangedDelegate, ByVal _processdsr As ProcessDsrChangedDelegate, ByVal _processdcd As ProcessCarrierChangedDelegate)
    ''' <summary>
    ''' These take one line-change callback each, the same delegates Init accepts.
    ''' </summary>
    Sub CtsHandler(ByVal _processcts As ProcessCtsChangedDelegate)
    Sub DcdHandler(ByVal _processdcd As ProcessCarrierChangedDelegate)
    Sub DsrHandler(ByVal _processdsr As ProcessDsrChangedDelegate)

    ''' <summary>
    ''' Both values are read-only here. A port and speed are given through SelectComPort or
    ''' CheckComPortBaud.
    ''' </summary>
    ReadOnly Property ComPort() As String
    ReadOnly Property BaudRate() As Integer
    Property SendTimeout() As Boolean
    Property UseBluetoothComPorts() As Boolean
    ''' <summary>
    ''' The name lists come in pairs, full and plain, with and without Bluetooth ports.
    ''' </summary>
    ReadOnly Property FullPortNames() As String()
    ReadOnly Property PortNames() As String()
    ReadOnly Property NonBluetoothFullPortNames() As String()
    ReadOnly Property NonBluetoothPortNames() As String()
    ReadOnly Property IsOpen() As Boolean
    Property RtsEnable() As Boolean
    Property DtrEnable() As Boolean

    Function SelectComPort(ByVal Port As String, ByVal Baud As Integer, ByVal probing As Boolean) As Boolean
    Sub Close()
    Sub CloseHandler()
    Sub ClosePort()
    Sub RefreshComPorts()
    Sub CheckComPortBaud(ByVal Port As String, ByVal Baud As Integer)
    Sub FlushReceive()
    Function SendData(ByVal TheData As String) As Boolean
    Function SendDataRaw(ByVal TheData As String) As Boolean
    Function SendChar(ByVal aChar As Char) As Boolean
End Interface
