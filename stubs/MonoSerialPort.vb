' Stand-in for two members of Mono's System.IO.Ports.SerialPort that fail here: its ReadExisting waits
' (with the read time-out, infinite by default) until data comes when nothing is buffered, where the
' .NET Framework returns "" at once. Main's timer polls the line with ReadExisting every 100 ms, so
' under Mono it would hang on a quiet line. PortName takes and gives a port's name as MonoPorts lists it
' ("COM1") and opens it in /dev. Everything else is Mono's own SerialPort.
Public Class MonoSerialPort
    Inherits System.IO.Ports.SerialPort

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    Public Shadows Property PortName As String
        Get
            Return IO.Path.GetFileName(MyBase.PortName)
        End Get
        Set(ByVal value As String)
            MyBase.PortName = IO.Path.Combine("/dev", value)
        End Set
    End Property

    Public Shadows Function ReadExisting() As String
        If BytesToRead = 0 Then
            Return ""
        End If
        Return MyBase.ReadExisting()
    End Function
End Class
