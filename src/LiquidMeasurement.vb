' Form class that holds the constants and shared state for talking to a measurement unit over a
' serial link, plus its designer-style dispose and constructor. Constants cover the text message
' framing characters, connect-button captions, probe states and retry count, a 4–20 current range
' with error limits, and signal power bands. Instance fields and shared fields track the serial
' port, the settings, the serial number and the logging. The constructor and the field
' initializers build the four timers, the device-interface GUID list and the display delegate
' before the form is used.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class LiquidMeasurement
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base Dispose run even if disposing the component container throws.
        Try
            ' The components are released only on an explicit Dispose (disposing True), never on
            ' the finalizer path, and only if the container was ever created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents lblTalmeRoSensor As System.Windows.Forms.Label
    Friend WithEvents MenusInfoToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem

    Public Const VERSION As String = "V1.3 4/25/2019"

#Region "Const"
    Public Const LOGFILE_NAME As String = "LiquidMeasurementLog.txt"

    Public Const TALMERO_UNKNOWN As Integer = 0

    Public Const MSG_START_CHAR As String = "$"                    'Start of message
    Public Const MSG_SEP_CHAR As String = ","                    'Separates data
    ''' <summary>
    ''' MSG_CRC_CHAR and MSG_CSUM_CHAR share the same "*" value, so a parsed message cannot tell
    ''' which marker was meant.
    ''' </summary>
    Public Const MSG_CRC_CHAR As String = "*"                    'End of data (was CRC)
    Public Const MSG_CSUM_CHAR As String = "*"                    'End of data - checksum char
    Public Const MSG_DASH_CHAR As String = "-"                    'Unit response to greater than ten object separation reading

    Public Const FILE_COMMENT_CHAR As String = "; "

    Public Const CONNECT_TEXT As String = "Connect"
    Public Const STOP_CONNECT_TEXT As String = "Stop Connect"
    Public Const CONNECTING_TEXT As String = "Connecting..."
    Public Const AWAIT_CONNECTION_TEXT As String = "Awaiting Connection"

    Public Const CMD_PROBE As String = "ST"                       'Request status from unit
    Public Const PROBE_CMD As Integer = 999               'Diagnostic value - not a real 3A command value

    ''' <summary>
    ''' Probe states are the codes 0 to 3; PROBE_TRIES_MAX below is a count, not a state.
    ''' </summary>
    Private Const PROBE_START As Integer = 0              'Message sent
    Private Const PROBE_RESP As Integer = 1               'Response received
    Private Const PROBE_TIMEOUT As Integer = 2            'Response not received in set amount of time
    Private Const PROBE_ABORT As Integer = 3
    Private Const PROBE_TRIES_MAX As Integer = 3          'Probe attempts made

    Private Const CURRENT_MIN As Single = 4.0F
    Private Const CURRENT_MAX As Single = 20.0F
    ''' <summary>
    ''' Evaluates at compile time to 20.0 - 4.0 = 16.0.
    ''' </summary>
    Private Const CURRENT_SPAN As Single = CURRENT_MAX - CURRENT_MIN
    ''' <summary>
    ''' The error limits sit outside the normal range: 3.5 is below 4.0, and 24.0 is above 20.0.
    ''' </summary>
    Private Const ERROR_CURRENT_MIN As Single = 3.5F
    Private Const ERROR_CURRENT_MAX As Single = 24.0F

    ''' <summary>
    ''' The power bands are inclusive and leave no gaps: 0–399 poor, 400–699 fair, 700–999 good,
    ''' 1000–2000 excellent.
    ''' </summary>
    Private Const EXCELLENT_POWER_MAX As Integer = 2000
    Private Const EXCELLENT_POWER_MIN As Integer = 1000
    Private Const GOOD_POWER_MAX As Integer = 999
    Private Const GOOD_POWER_MIN As Integer = 700
    Private Const FAIR_POWER_MAX As Integer = 699
    Private Const FAIR_POWER_MIN As Integer = 400
    Private Const POOR_POWER_MAX As Integer = 399
    Private Const POOR_POWER_MIN As Integer = 0

    Private Const CMD_INDICATOR_TIMEOUT As Integer = 100

    Private Const CMD_START As Boolean = True
    ''' <summary>
    ''' Evaluates to False.
    ''' </summary>
    Private Const CMD_STOP As Boolean = Not CMD_START

    Private Const POWER_LIST_MAX_SIZE As Integer = 5

    Private Const CMD_WAIT_DELAY As Integer = 300

#End Region

    ''' <summary>
    ''' With no access modifier, this class-level constant is Private.
    ''' </summary>
    Const CONNECTED_CHECK_INTERVAL As Integer = 5000

#Region "Variables, Module level"

    ''' <summary>
    ''' Shared fields are common to every instance of the form, not per window.
    ''' </summary>
    Public Shared LastMsg As String
    Friend Shared S200ChangedItems As S200_Module.S200ItemsChanged
    Friend Shared SavingSettings As Boolean
    Friend Shared SavingAllSettings As Boolean
    Friend Shared ProbingUnit As Boolean
    Private InStartup As Boolean = True
    Private StartActive As Boolean = False
    Private InRetrieval As Boolean = False

    Friend Shared LogBuffer As String
    Private ComSerial As ISerial
    Private MultiMeasurement As Support.MultiMeasItem
    Public ComCtrl As Control
    Private theLiquidSenseSettings As ILiquidSenseSettings
    Private SelectedComPort As String
    Private SelectedBaudRate As Integer

    Private TrackedSerialNum As String
    Private LatestSerialNum As String

    Private PowerList As New List(Of Integer)

    Private SettingsFileUserComments As String
    Private RemovedPort As String = String.Empty

#End Region

    Friend WithEvents Timer1 As New System.Windows.Forms.Timer
    Friend WithEvents Timer2 As New System.Windows.Forms.Timer
    Friend WithEvents Timer3 As New System.Windows.Forms.Timer
    Friend WithEvents Timer4 As New System.Windows.Forms.Timer

    Private Const GUID_DEVINTERFACE_COMPORT As String = "86E0D1E0-8089-11D0-9CE4-08003E301F73"
    Private Const GUID_DEVINTERFACE_MODEM As String = "2C7089AA-2E0E-11D1-B114-00C04FC2AAE4"
    Private Const GUID_DEVINTERFACE_USB_DEVICE As String = "A5DCBF10-6530-11D2-901F-00C04FB951ED"

    ''' <summary>
    ''' Field initializers run in declaration order, so this list must stay above hNotifyDevNodes,
    ''' which reads its Length.
    ''' </summary>
    Private GuidInterfaceList() As Guid = {New Guid(GUID_DEVINTERFACE_COMPORT), New Guid(GUID_DEVINTERFACE_MODEM), New Guid(GUID_DEVINTERFACE_USB_DEVICE)}
    ''' <summary>
    ''' An upper bound of Length - 1 gives exactly one handle slot per GUID, three in all.
    ''' </summary>
    Private hNotifyDevNodes(GuidInterfaceList.Length - 1) As IntPtr

    ''' <summary>
    ''' The delegate is bound to this instance's ShowDataComm when the object is built.
    ''' </summary>
    Private threadSafeDelegate As New ShowDataCommDelegate(AddressOf ShowDataComm)

    ''' <summary>
    ''' All field initializers, including the timers and the GUID arrays, have run before
    ''' InitializeComponent is called.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

End Class
