''' <summary>
''' The programmer's serial port, with two members that Mono's SerialPort handles otherwise than
''' the program expects. Setting ReceivedBytesThreshold throws NotImplementedException there; the
''' threshold only paces the DataReceived event, which this program does not handle, so the value
''' is just kept. Write returns there before the bytes have left the port, and DiscardOutBuffer
''' would drop them (flashen calls it right after each byte); on Windows Write returns once they
''' are sent, so the discard finds nothing left, and that is the outcome kept here.
''' </summary>
Public Class IspSerialPort
    Inherits System.IO.Ports.SerialPort

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        container.Add(Me)
    End Sub

    Public Shadows Property ReceivedBytesThreshold As Integer = 1

    Public Shadows Sub DiscardOutBuffer()
    End Sub

End Class
