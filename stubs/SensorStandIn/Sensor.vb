' Stand-in for the liquid-level sensor, a device that is not rebuilt here. It speaks the protocol
' of shared/PROTOCOL.md on one end of a pseudo-terminal pair whose other end is the program's COM
' port: it answers each code in its reply layout with the CRC, keeps what it is set to until it
' stops, answers an unknown code with $ER,20 and sends measurements between GO and ST.
' Usage: SensorStandIn.exe <pty path> [--jumper N] [--build N] [--mode N]
Imports System.IO
Imports System.Threading

Module Sensor

    Private Port As FileStream, Reader As FileStream
    Private ReadOnly PortLock As New Object
    Private ReadOnly State As New Dictionary(Of String, String)
    Private ReadOnly OkOnly As String() = {"LO", "LI", "PG", "RS", "AC", "SU", "GO", "ST", "BN", "MS", "FS"}
    Private ReadOnly TrailingZero As String() = {"O0", "O1", "OB", "UO", "RX", "SG", "WT", "WV", "RD"}
    Private Measuring As Boolean
    Private Build As String = "113"

    Sub Main(ByVal args As String())
        Dim jumper As String = "54", mode As String = "4"
        For i As Integer = 1 To args.Length - 2 Step 2
            Select Case args(i)
                Case "--jumper" : jumper = args(i + 1)
                Case "--build" : Build = args(i + 1)
                Case "--mode" : mode = args(i + 1)
            End Select
        Next
        For Each item As String In {
            "SN=DS000123", "IS=0,0,0", "OZ=24.5", "HV=0,0,1000,50", "CO=0,0,0", "AU=1,1,0",
            "MM=" & mode, "DM=5", "LS=0", "OP=8", "OL=0", "MA=2", "TG=0", "MU=F,2,0,0", "O0=0,0",
            "O1=0,0", "OB=0,0", "DB=0", "WU=0", "DT=0", "DE=0", "BA=115200", "PE=1", "RD=1,10,0",
            "CR=0", "CS=0", "DI=256", "DG=0,0", "EO=0", "FE=0", "FK=0,0", "FM=1,1,0,0", "LF=0",
            "MF=0", "SF=0", "TV=0,0,0", "UO=0,0", "FT=27.00,1.50,0,240,1,1,2,3,4", "CE=10",
            "NE=0", "OS=1,1,0,1", "LJ=" & jumper, "RX=0,0", "SG=0,0", "WT=0,0", "WV=0,0"}
            State(item.Split("="c)(0)) = item.Substring(item.IndexOf("="c) + 1)
        Next

        ' One stream each way: a FileStream that writes drops the bytes it has read ahead.
        Reader = New FileStream(args(0), FileMode.Open, FileAccess.Read, FileShare.ReadWrite, 1)
        Port = New FileStream(args(0), FileMode.Open, FileAccess.Write, FileShare.ReadWrite, 1)
        Dim stream As New Thread(AddressOf SendMeasurements)
        stream.IsBackground = True
        stream.Start()

        Dim line As New System.Text.StringBuilder
        Do
            Dim b As Integer = Reader.ReadByte()
            If b < 0 Then Exit Do
            If b = 13 OrElse b = 10 Then
                If line.Length > 0 Then Handle(line.ToString().Trim())
                line.Length = 0
            Else
                line.Append(ChrW(b))
            End If
        Loop
    End Sub

    Private Sub Send(ByVal body As String)
        SendText("$" & body & "*" & CRC16.DoCrc16(body) & vbCr)
    End Sub

    Private Sub Handle(ByVal line As String)
        If Not line.StartsWith("$") Then Return
        Dim comma As Integer = line.IndexOf(","c)
        Dim code As String = If(comma < 0, line.Substring(1), line.Substring(1, comma - 1)).ToUpper()
        Dim param As String = If(comma < 0, String.Empty, line.Substring(comma + 1).Trim())
        Dim values As String() = param.Split(","c)

        Select Case True
            Case code = "ID"
                Send(String.Format("ID,LEVEL-330,S330-1.14-{0},04/25/2019,01", Build))
            Case code = "PW" OrElse code = "PU"
                Send("PW,0")
            Case code = "IF"
                SendText("#S330 liquid level sensor" & vbCr)
            Case Array.IndexOf(OkOnly, code) >= 0
                If code = "LI" OrElse code = "LO" Then State("IS") = If(code = "LI", "1", "0") & State("IS").Substring(1)
                Measuring = (code = "GO" AndAlso State("MM") = "4") OrElse (Measuring AndAlso code <> "ST")
                Send("OK")
            Case Not State.ContainsKey(code)
                Send("ER,20")
            Case param = String.Empty
                Send(code & "," & State(code))
            Case code = "MM" AndAlso Array.IndexOf({"0", "1", "2", "4"}, param) < 0
                Send("ER,23")
            Case Else
                State(code) = StoredValue(code, param, values)
                Send(code & "," & State(code))
        End Select
    End Sub

    ''' <summary>
    ''' A set is kept in the reply's own layout.
    ''' </summary>
    Private Function StoredValue(ByVal code As String, ByVal param As String, ByVal values As String()) As String
        Select Case True
            Case code = "MU"
                Return param & ",0,0"
            Case code = "FK"
                Dim n As Integer = CInt(Val(param))
                Return (n And 1).ToString() & "," & ((n >> 1) And 1).ToString()
            Case code = "FM" AndAlso values.Length = 5
                Return String.Join(",", values(0), values(1), values(3), values(4))
            Case code = "TV" AndAlso values.Length < 3
                Return param & "," & State("TV").Split(","c)(2)
            Case Array.IndexOf(TrailingZero, code) >= 0
                Return String.Join(",", values.Take(If(code = "RD", 2, 1))) & ",0"
            Case Else
                Return param
        End Select
    End Function

    Private Sub SendText(ByVal line As String)
        SyncLock PortLock
            Dim bytes As Byte() = System.Text.Encoding.ASCII.GetBytes(line)
            Port.Write(bytes, 0, bytes.Length)
            Port.Flush()
        End SyncLock
    End Sub

    ''' <summary>
    ''' About twice a second while measuring: the distance moves slowly between the 20 mA and 4 mA
    ''' distances of FT, the strength between 400 and 2000.
    ''' </summary>
    Private Sub SendMeasurements()
        Dim distance As Double = 10.0, direction As Double = 1, t As Double = 0
        Do
            Thread.Sleep(500)
            If Not Measuring Then Continue Do
            Dim ft As String() = State("FT").Split(","c)
            Dim low As Double = Math.Min(Val(ft(0)), Val(ft(1))), high As Double = Math.Max(Val(ft(0)), Val(ft(1)))
            distance = Math.Max(low, Math.Min(high, distance + 0.05 * direction))
            If distance >= high OrElse distance <= low Then direction = -direction
            t += 1
            Dim strength As Integer = CInt(1200 + 800 * Math.Sin(t / 10))
            Dim decimals As String = State("MU").Split(","c)(1)
            Send(String.Format(Globalization.CultureInfo.InvariantCulture, "DF,{0},{1:F3},{2}", distance.ToString("F" & decimals, Globalization.CultureInfo.InvariantCulture), distance * 2.0336, strength))
        Loop
    End Sub

End Module
