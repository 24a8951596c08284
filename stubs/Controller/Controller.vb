' Stand-in for the controller at the far end of the serial line (no device can be had here). It speaks
' the protocol of ../shared/DEVICE.md on standard input and output, which socat links to a
' pseudo-terminal, and answers every command from its own state: a circular menu of settings, a
' locked/unlocked flag and its identity. Start option: the comm version ("C..." normal mode, anything
' else Provalve mode).
Imports System.IO
Imports System.Text

Module Controller
    Private ReadOnly Names As String() = {"Gain", "Offset", "Ramp Up", "Ramp Down", "Dither", "Deadband", "Version"}
    Private ReadOnly Values As Integer() = {50, 10, 20, 20, 5, 3, 0}
    Private ReadOnly VersionItem As Integer = Names.Length - 1
    Private Const DeviceCode As String = "EC-210"
    Private Const Firmware As String = "1.07"
    Private CommVersion As String = "C2.1"
    Private Current As Integer
    Private Unlocked, Calibrate, CalibrateArmed As Boolean
    Private Input As Stream
    Private Output As Stream

    Sub Main(args As String())
        If args.Length > 0 Then CommVersion = args(0)
        Input = Console.OpenStandardInput()
        Output = Console.OpenStandardOutput()
        Dim b As Integer = Input.ReadByte()
        While b >= 0
            Select Case ChrW(b)
                Case "+"c : StepBy(1)
                Case "-"c : StepBy(-1)
                Case "*"c : Unlocked = Current <> VersionItem : Screen()
                Case "/"c : Unlocked = False : Screen()
                Case "P"c : Screen()
                Case "L"c : Current = 0 : Unlocked = False : Screen()
                Case "R"c : Dump()
                Case "W"c : TakeData()
                Case "A"c : CalibrateArmed = True
                Case "C"c
                    If CalibrateArmed Then ToggleCalibrate()
                Case ChrW(31) : ToggleCalibrate()
            End Select
            b = Input.ReadByte()
        End While
    End Sub

    ''' <summary>Up (+1) or down (-1): moves through the menu while locked, changes the setting while unlocked.</summary>
    Private Sub StepBy(direction As Integer)
        If Unlocked Then
            Values(Current) = Math.Max(0, Math.Min(255, Values(Current) + direction))
        Else
            Current = (Current - direction + Names.Length) Mod Names.Length
        End If
        Screen()
    End Sub

    Private Sub ToggleCalibrate()
        CalibrateArmed = False
        Calibrate = Not Calibrate
        Screen()
    End Sub

    Private Function Setting(index As Integer) As String
        If index = VersionItem Then Return Firmware
        Return Values(index).ToString()
    End Function

    Private Sub Screen()
        Dim line2 As String = Setting(Current)
        If Unlocked Then line2 = "[" & line2 & "]"
        If Calibrate Then
            Send(ChrW(12) & "CALIBRATE " & Names(Current) & vbCr & vbLf & line2 & vbCr)
        Else
            Send(ChrW(12) & Names(Current) & vbCr & vbLf & line2 & vbCr)
        End If
    End Sub

    ''' <summary>Identity, then the data block: one hex line per setting in menu order, the version item left out.</summary>
    Private Sub Dump()
        Dim lines As New List(Of String)
        For i As Integer = 0 To VersionItem - 1
            lines.Add(Values(i).ToString("X2"))
        Next
        Send(DeviceCode & vbCr & Firmware & vbCr & CommVersion & vbCr & ChrW(2) & String.Join(vbCr, lines) & ChrW(3))
        Screen()
    End Sub

    ''' <summary>Reads CR STX h0 CR h1 ... hN ETX and sets the settings from it in menu order.</summary>
    Private Sub TakeData()
        Dim block As New StringBuilder()
        Dim b As Integer = Input.ReadByte()
        While b >= 0 AndAlso b <> 3
            block.Append(ChrW(b))
            b = Input.ReadByte()
        End While
        Dim lines As String() = block.ToString().Replace(ChrW(2), "").Split(New Char() {ChrW(13)}, StringSplitOptions.RemoveEmptyEntries)
        For i As Integer = 0 To Math.Min(lines.Length, VersionItem) - 1
            Values(i) = Convert.ToInt32(lines(i), 16)
        Next
        Send(ChrW(12) & "     WRITE" & vbCr & vbLf & "    COMPLETE" & vbCr)
    End Sub

    Private Sub Send(text As String)
        Dim bytes As Byte() = Encoding.ASCII.GetBytes(text)
        Output.Write(bytes, 0, bytes.Length)
        Output.Flush()
    End Sub
End Module
