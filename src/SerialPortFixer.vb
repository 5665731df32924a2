''' <summary>
''' Clears a serial port's pending errors and buffers before the program uses it. A port that
''' cannot be opened (in use or gone) is left alone.
''' </summary>
Public Class SerialPortFixer
    Public Shared Sub Execute(ByVal portName As String)
        Try
            Using port As New IO.Ports.SerialPort(portName)
                port.Open()
                port.DiscardInBuffer()
                port.DiscardOutBuffer()
            End Using
        Catch ex As Exception
            Debug.Print("SerialPortFixer({0}): {1}", portName, ex.Message)
        End Try
    End Sub
End Class
