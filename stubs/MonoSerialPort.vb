' Stand-in for one member of Mono's System.IO.Ports.SerialPort that fails here: its ReadExisting waits
' (with the read time-out, infinite by default) until data comes when nothing is buffered, where the
' .NET Framework returns "" at once. Main's timer polls the line with ReadExisting every 100 ms, so
' under Mono it would hang on a quiet line. Everything else is Mono's own SerialPort.
Public Class MonoSerialPort
    Inherits System.IO.Ports.SerialPort

    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyBase.New(container)
    End Sub

    Public Shadows Function ReadExisting() As String
        If BytesToRead = 0 Then
            Return ""
        End If
        Return MyBase.ReadExisting()
    End Function
End Class
