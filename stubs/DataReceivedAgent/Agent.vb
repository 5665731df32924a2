' Stand-in for the event thread that Mono's SerialPort lacks: Mono never raises DataReceived.
' Loaded with `mono --agent=DataReceivedAgent.exe LiquidMeasurementSensor.exe`, its Main runs
' first in the program's process and starts a thread that finds the program's port (the Serial
' handed to Commands.Init, and its SerialPort field) and, while bytes wait on the open port, raises
' DataReceived through SerialPort's own non-public OnDataReceived, as Windows' event thread does.
Imports System.IO.Ports
Imports System.Reflection
Imports System.Threading

Public Module Agent

    Private Const ANY As BindingFlags = BindingFlags.Public Or BindingFlags.NonPublic Or BindingFlags.Instance Or BindingFlags.Static

    Public Sub Main()
        Dim watcher As New Thread(AddressOf Watch)
        watcher.IsBackground = True
        watcher.Start()
    End Sub

    Private Sub Watch()
        Dim serialField As FieldInfo = Nothing
        Dim raise As MethodInfo = GetType(SerialPort).GetMethod("OnDataReceived", ANY, Nothing, {GetType(SerialDataReceivedEventArgs)}, Nothing)
        Dim args As Object = Activator.CreateInstance(GetType(SerialDataReceivedEventArgs), ANY, Nothing, New Object() {SerialData.Chars}, Nothing)
        Do
            Thread.Sleep(10)
            Try
                If serialField Is Nothing Then serialField = FindSerialField()
                If serialField Is Nothing Then Continue Do
                Dim serial As Object = serialField.GetValue(Nothing)
                If serial Is Nothing Then Continue Do
                Dim port = TryCast(serial.GetType().GetField("_Comm", ANY).GetValue(serial), SerialPort)
                If port IsNot Nothing AndAlso port.IsOpen AndAlso port.BytesToRead > 0 Then
                    raise.Invoke(port, New Object() {args})
                End If
            Catch ex As Exception
                ' The port closed or changed between the checks: look again on the next round.
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Commands' private shared field Serial, once the program's assembly is loaded.
    ''' </summary>
    Private Function FindSerialField() As FieldInfo
        For Each asm As Assembly In AppDomain.CurrentDomain.GetAssemblies()
            Dim commands As Type = asm.GetType("Liquid_Measurement_Sensor.Commands")
            If commands IsNot Nothing Then Return commands.GetField("Serial", ANY)
        Next
        Return Nothing
    End Function

End Module
