' Stand-in for one member of the Visual Basic run-time that fails here: under Mono,
' My.Computer.Ports.SerialPortNames lists device paths (/dev/ttyS0, /dev/ttyUSB0), where Windows names its
' serial ports COM1, COM2 ... and Main's PortScan takes only those. As Linux users of Windows programs
' name a port (a udev rule, or ln -s /dev/ttyUSB0 /dev/COM1), this lists the links named COMn in /dev, by
' name ("COM1"); MonoSerialPort opens them there. Everything else is the run-time's own Ports.
Public Class MonoPorts
    Inherits Microsoft.VisualBasic.Devices.Ports

    Public Shadows ReadOnly Property SerialPortNames As ObjectModel.ReadOnlyCollection(Of String)
        Get
            Return Array.AsReadOnly(Array.ConvertAll(IO.Directory.GetFiles("/dev", "COM*"), AddressOf IO.Path.GetFileName))
        End Get
    End Property
End Class

Namespace My
    ' My.Computer.Ports, as Main calls it, gives the ports above.
    Partial Friend Class MyComputer
        Public Shadows ReadOnly Property Ports As MonoPorts
            Get
                Return New MonoPorts()
            End Get
        End Property
    End Class
End Namespace
