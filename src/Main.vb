' Runs a serial-attached controller from a Windows Forms window. A 100 ms thread-pool timer,
' CommTimerHandler, does the routine port work: it sends the one command queued in NextCommand and
' parses incoming characters into a two-line display mirror, device identity fields,
' STX/ETX-framed hex lines and a parameter list. UI handlers mostly just queue commands or set
' ReadStatus, and where they must wait they spin on Watchdog or NextCommand while the timer thread
' advances. A finished or failed read is flagged in ReadStatus and applied by UIRefreshTimer_Tick
' on the UI thread. The hex block can be saved, reopened from a .wtf file and written back.
Imports System.IO.Ports
Imports System.Threading

Public Class Main
    ''' <summary>
    ''' The declared order is relied on. The code tests ReadStatus &gt; NotReading to mean "any read
    ''' state" and &lt; ReadFailed for the read time-out, so inserting or reordering members changes
    ''' which states those checks cover. The timer thread sets ReadDone and ReadFailed, and
    ''' UIRefreshTimer_Tick consumes them.
    ''' </summary>
    Public Enum ReadStatusType As Short
        NotReading = 0
        ReadClearBuffer
        FindVersionParam
        ReadDeviceCode
        ReadDeviceVersion
        ReadDeviceCommVer
        ReadWaitForSTX
        ReadDataHex
        ReadParameters
        ReadDone
        ReadFailed
    End Enum
    ''' <summary>
    ''' Stages of an identity read during a port scan. NormalModeRead is the first attempt, with
    ''' "U^R". After a quiet spell CommTimerHandler retries with "~R" as ProvalveModeRead, and one
    ''' more quiet spell ends the read.
    ''' </summary>
    Public Enum ScanReadType
        NotReading = 0
        NormalModeRead
        ProvalveModeRead
    End Enum
    Public Enum CommandStatusType As Short
        WaitingForCommand = 0
        WaitingForResponse
        TimedOut
    End Enum
    ''' <summary>
    ''' Brand picks the registry key, window title, icon, help file and the rules for enabling save
    ''' and print.
    ''' </summary>
    Public Enum BrandType As Short
        BelvaRen = 1
        Sun = 2
        ELRANO = 3
        HCTlite = 4
    End Enum
    ''' <summary>
    ''' Delegate types for Me.Invoke, so that code on the timer thread can run list and display
    ''' changes on the UI thread.
    ''' </summary>
    Public Delegate Sub UIDisplayUpdateCall(ByVal line As Integer, ByVal str As String)
    Public Delegate Sub PListClearItemsCall()
    Public Delegate Sub PListAddItemCall(ByVal item As System.Windows.Forms.ListViewItem)
    ''' <summary>
    ''' Order matters: save, print and button gating test RegistrationLevel &gt; Lite, so every tier
    ''' above Lite unlocks them.
    ''' </summary>
    Public Enum RegistrationType
        Lite = 0
        Standard
        Plus
        Full
    End Enum


    ''' <summary>
    ''' Fixed here. ReadIniData, Main_Load, UIRefreshTimer_Tick, OpenWTF, save, print, help and
    ''' FormClosing all branch on it.
    ''' </summary>
    Public Brand As BrandType = BrandType.ELRANO
    Public CommTimerDelegate As TimerCallback
    ''' <summary>
    ''' A System.Threading.Timer that fires every 100 ms on a thread-pool thread. One tick of every
    ''' counter below is therefore about 100 ms.
    ''' </summary>
    Public CommTimer As Timer
    Public CTime As Integer
    ''' <summary>
    ''' Tick clock. CommTimerHandler adds one per tick, capped at 10000. UI-thread loops reset it to
    ''' 0 and spin until it reaches a limit, e.g. 100 for about 10 seconds in the constructor.
    ''' </summary>
    Public Watchdog As Integer
    Private FormGraphics As Drawing.Graphics = Me.CreateGraphics()
    ''' <summary>
    ''' DPI scale factors relative to 96 DPI, e.g. 144 DPI gives 1.5. Layout margins and the panel
    ''' height are multiplied by them.
    ''' </summary>
    Private ScaleX As Single = FormGraphics.DpiX / 96
    Private ScaleY As Single = FormGraphics.DpiY / 96

    ''' <summary>
    ''' Upper bound of the port arrays, so each starts with MaxPorts + 1 = 21 entries. PortScan also
    ''' uses it as a 20-tick limit.
    ''' </summary>
    Private Const MaxPorts = 20

    ''' <summary>
    ''' Port and baud rate of the chosen connection. ComPort also appears in the Source header of
    ''' each device read.
    ''' </summary>
    Private CurrentPortSettings As StructPortSettings
    Public Structure StructPortSettings
        Dim ComPort As String
        Dim Baudrate As Integer
    End Structure
    ''' <summary>
    ''' PortScan resizes ComPort and PortNumber to the current port count and sorts them together.
    ''' PortNames keeps each scanned name, with " Is In Use" appended on failure, at the same index
    ''' as its combo box item.
    ''' </summary>
    Private ComPort(MaxPorts) As String
    Private PortNames(MaxPorts) As String
    Private PortNumber(MaxPorts) As Short
    Private SelectedPortIndex As Integer   'port index number
    ''' <summary>
    ''' Characters taken from the port on the current tick. DeviceDisconnect empties it, so the rest
    ''' of that tick takes the quiet-line branch.
    ''' </summary>
    Private ReceiveString As String
    Private PortConnected As Boolean = False
    Private PortComboBoxActive As Boolean = False
    ''' <summary>
    ''' Both count ticks. TimeSinceLastRX counts consecutive ticks without incoming data, and
    ''' TimeSinceLastTX counts ticks since the last write. The start-up, scan and write loops read
    ''' them to tell when the device has gone quiet.
    ''' </summary>
    Private TimeSinceLastRX As Integer = 0, TimeSinceLastTX As Integer = 0

    ''' <summary>
    ''' Identity of the selected port as found by the scan. Its ComVersion decides ProvalveMode when
    ''' a port is chosen.
    ''' </summary>
    Private CurrentDeviceInfo As StructDeviceInfo
    Public Structure StructDeviceInfo
        Dim DeviceCode As String
        Dim FirmwareVersion As String
        Dim ComVersion As String
    End Structure
    ''' <summary>
    ''' Identity strings found by PortScan, kept per port index, so that selecting a port restores
    ''' them without another read.
    ''' </summary>
    Private DeviceCodeList(MaxPorts) As String
    Private FirmwareVersionList(MaxPorts) As String
    Private ComVersionList(MaxPorts) As String

    ''' <summary>
    ''' Mirror of the device's two display lines; only indexes 0 and 1 are used. The timer thread
    ''' writes them and UIRefreshTimer_Tick copies them into UIDisplayListBox.
    ''' </summary>
    Private DisplayLine(2) As String
    ''' <summary>
    ''' Characters received since the last control character. A CR hands the text to the current
    ''' ReadStatus stage and then clears it.
    ''' </summary>
    Private BuildDisplayLine As String
    ''' <summary>
    ''' The display line that incoming text belongs to. LF toggles it 0, 1, 0 and FF resets it to 0.
    ''' Parameter reads use it to tell a name line (0) from a value line (1).
    ''' </summary>
    Private DisplayLineIndex As Integer
    Private DisplayCharIndex As Integer
    ''' <summary>
    ''' NextCommand is a one-slot outbox shared by the UI thread and the timer thread. Setting it
    ''' replaces any unsent command, and the timer clears it once written. LastCommand holds what
    ''' was in the slot at the last send point, so it is "" whenever a quiet tick found nothing
    ''' queued.
    ''' </summary>
    Private NextCommand, LastCommand As String
    Private CommandStatus As CommandStatusType
    Private CommandResponseTime As Integer
    ''' <summary>
    ''' Counts consecutive ticks that brought data. On every third one a queued command is sent even
    ''' though the device is still talking.
    ''' </summary>
    Private RxBreakTime As Integer

    ''' <summary>
    ''' True when the device's comm version does not start with "c". It switches command spellings,
    ''' e.g. "~R" instead of "U^R" and "+" instead of "U^+".
    ''' </summary>
    Private ProvalveMode As Boolean = False
    ''' <summary>
    ''' Set by the timer thread or OpenWTF when the device code, version or source changes.
    ''' UIRefreshTimer_Tick refreshes the header labels while it is set.
    ''' </summary>
    Private PLHeaderChanged As Boolean = False
    Public ReadStatus As ReadStatusType = ReadStatusType.NotReading
    Public ScanReadStatus As ScanReadType = ScanReadType.NotReading
    Public ReadTime As Integer
    ''' <summary>
    ''' True while PortScan or the constructor runs an identity read. The parser then fills the
    ''' Scan* fields instead of DeviceCode and its neighbours, and stores no hex block or
    ''' parameters.
    ''' </summary>
    Public PortScanRead As Boolean
    Public PortScanReadTime As Integer
    Public StartupPortScan As Boolean
    Public ReadyForRead As Boolean
    Public DeviceCode As String
    Public DeviceVersion As String
    Public DeviceCommVersion As String
    Public PLHeaderSourceText As String
    Public PLHeaderSourceToolTip As String
    Public ScanDeviceCode As String
    Public ScanDeviceVersion As String
    Public ScanDeviceCommVersion As String
    ''' <summary>
    ''' Hex data lines from the device or a file. It starts with 257 slots and
    ''' EnsureReadDataHexCapacity grows it; only the first ReadDataHexCount entries are valid.
    ''' </summary>
    Private ReadDataHex(256) As String
    Private ReadDataIndex As Integer = 0
    Private ReadDataHexCount As Integer = 0
    Private ParameterListIndex As Integer = 0
    Private ReadListViewItem As ListViewItem
    ''' <summary>
    ''' Name (0) and value (1) of the parameter being read from the device or loaded from a file.
    ''' </summary>
    Private ReadListItemStr(2) As String
    ''' <summary>
    ''' ReadFirstParam is the first parameter name seen; meeting it again means the menu has
    ''' wrapped, which ends both the version search and the parameter read. ReadPreviousParam keeps
    ''' a repeated entry out of the list.
    ''' </summary>
    Private ReadFirstParam As String
    Private ReadPreviousParam As String
    ''' <summary>
    ''' Version search scratch. ReadSearchTemp joins the name and value lines of one menu entry, and
    ''' ReadSearchIndex counts the entries inspected.
    ''' </summary>
    Private ReadSearchTemp As String
    Private ReadSearchIndex As Integer
    ''' <summary>
    ''' True while a tick waits in Invoke for the UI thread. The ticks that come meanwhile skip
    ''' their work, so two ticks never parse into the shared fields at once.
    ''' </summary>
    Private WaitingForUI As Boolean

    ''' <summary>
    ''' Ticks since a write was queued. Past 50 ticks, about 5 seconds, without a "WRITE" line, the
    ''' write is reported as failed.
    ''' </summary>
    Private WriteTime As Integer
    Private WriteInProgress As Boolean
    ''' <summary>
    ''' IniFolder is the last folder used for .wtf files and IniPort the port remembered from the
    ''' last session. Both come from the registry in ReadIniData and go back in Main_FormClosing.
    ''' </summary>
    Private IniFolder As String
    Private IniPort As String
    Private IniVersion As String

    Public RegCode As String
    Public RegName As String
    Public RegCompany As String
    ''' <summary>
    ''' Starts at Lite. Check_Reg, called from the constructor, raises it only for a code that
    ''' passes its checksum.
    ''' </summary>
    Public RegistrationLevel As RegistrationType = RegistrationType.Lite
    Public WriteFormDisplays As Boolean

    Private CommonDirectory As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData)
    Private iniRootDirectory As String = Environment.GetEnvironmentVariable("SystemRoot")

    ''' <summary>
    ''' Windows message and device-broadcast codes; only WM_DEVICECHANGE is checked, in WndProc.
    ''' </summary>
    Private Const WM_DEVICECHANGE As Integer = 537
    Private Const DBT_DEVICEARRIVAL As Integer = 32768
    Private Const DBT_DEVICEQUERYREMOVE As Integer = 32769
    Private Const DBT_DEVICEQUERYREMOVEFAILED As Integer = 32770
    Private Const DBT_DEVICEREMOVEPENDING As Integer = 32771
    Private Const DBT_DEVICEREMOVECOMPLETE As Integer = 32772
    Private Const DBT_DEVTYP_VOLUME As Integer = 2

    ''' <summary>
    ''' Watches for Windows device-change messages, which are sent when devices are added or
    ''' removed. If the port is believed open, a one-byte write probes it and a failure disconnects.
    ''' Otherwise it tries to reopen SerialPort1 under its current PortName and updates the display
    ''' mirror accordingly.
    ''' </summary>
    Protected Overrides Sub WndProc(ByRef m As Message) 'This describes an overrided of the base classes function.
        If m.Msg = WM_DEVICECHANGE Then 'This is corresponds to the WM_DEVICECHANGE  event.
            Console.WriteLine("Device change " + m.WParam.ToInt32.ToString) 'Writes to the output window.
            If PortConnected = True Then
                Try
                    SerialPort1.Write("x")
                Catch ex As Exception
                    DeviceDisconnect()
                End Try
            Else
                Try
                    SerialPort1.Open()
                    PortConnected = True
                    DisplayLine(0) = "    Device"
                    DisplayLine(1) = "   Connected"
                Catch ex As Exception
                    DisplayLine(0) = "    Device"
                    DisplayLine(1) = " Not Connected"
                End Try
            End If
        End If
        MyBase.WndProc(m) 'Continue base message processing (This line is important!).
    End Sub

    ''' <summary>
    ''' Lays out the window, reads settings and registration, and starts the comm timer. Then, if
    ''' the remembered port exists and opens, it runs a start-up identity read. The loops below
    ''' block the UI thread and depend on CommTimerHandler, running on a timer thread, to move
    ''' Watchdog, TimeSinceLastRX, NextCommand and ReadStatus forward.
    ''' </summary>
    Public Sub New()
        Dim DeviceConnected As Boolean = False
        ' This call is required by the designer.
        InitializeComponent()
        SplitContainer2.Visible = False
        CommTimerDelegate = New TimerCallback(AddressOf CommTimerHandler)
        ReadStatus = ReadStatusType.NotReading
        DisplayLineIndex = 0
        DisplayCharIndex = 0
        NextCommand = ""
        BuildDisplayLine = ""

        DisplayLine(0) = " Select a port"
        DisplayLine(1) = "   to begin"
        UIDisplayListBox.Items.Clear()
        UIDisplayListBox.Items.Add(DisplayLine(0))
        UIDisplayListBox.Items.Add(DisplayLine(1))

        ' PanelUI gets a fixed height of 120 pixels at 96 DPI, scaled. Panel1 fills the rest of
        ' the client area below its own top edge.
        PanelUI.Size = New Size(ClientSize.Width - (PanelUI.Left * 2) - 1, 120 * ScaleY)
        Panel1.Size = New Size(ClientSize.Width - (PanelUI.Left * 2) - 1, ClientSize.Height - Panel1.Location.Y - 4 * ScaleY)

        ParameterListView.Size = New Size(Panel1.Size.Width - 8 * ScaleY, Panel1.Size.Height - ParameterListView.Location.Y - 4 * ScaleY)
        ' The name column takes 52 percent and the value column the remainder less 4 pixels, e.g.
        ' a 500-pixel list gives 260 and 236.
        ParameterListView.Columns(0).Width = ParameterListView.Size.Width * 0.52
        ParameterListView.Columns(1).Width = ParameterListView.Size.Width - ParameterListView.Columns(0).Width - 4
        ' Exactly two rows tall, matching the two-line display mirror.
        UIDisplayListBox.Size = New Size(Panel1.Size.Width - UIDisplayListBox.Left * 2 - 5, UIDisplayListBox.ItemHeight * 2 + 4)

        ' -1 means no port has been chosen yet; DropDownClosed and PortComboBox_Leave rely on
        ' that.
        SelectedPortIndex = -1
        PortComboBox.Text = "Select Port"

        ' Settings must be loaded before Check_Reg, which tests RegCode, and before IniPort is
        ' used below.
        ReadIniData()
        Check_Reg(False)

        Try
            ' First fires after 100 ms and then every 100 ms.
            CommTimer = New Timer(CommTimerDelegate, Nothing, 100, 100) 'create program timer, and point timer to TimerHandler
        Catch
            MessageBox.Show("Timer could not be started", "Timer Error", MessageBoxButtons.OK)
        End Try

        ' If no port was ever saved, IniPort is Nothing, no name matches, and no port is opened.
        If My.Computer.Ports.SerialPortNames.Contains(IniPort) Then
            Try
                SerialPort1.PortName = IniPort
                SerialPort1.Open()
                PortConnected = True
                DeviceConnected = True
            Catch ex As Exception
                MessageBox.Show("Previous port selection is not currently available", "Port Error", MessageBoxButtons.OK)
            End Try
        End If

        ' Drain phase. About every four ticks a "-" is queued until the device has been silent for
        ' more than one tick, giving up after 100 ticks (about 10 seconds). A device that is
        ' silent from the start passes after two quiet ticks. If it never goes quiet,
        ' DeviceConnected stays False and no read follows.
        If DeviceConnected Then
            DeviceConnected = False
            ReadyForRead = False
            TimeSinceLastTX = 0
            Watchdog = 0
            While Watchdog < 100 And ReadyForRead = False
                If TimeSinceLastRX > 1 Then  'sends - command to device until it stops sending - this is needed for Setup programs that were interrupted
                    ReadyForRead = True
                    DeviceConnected = True
                ElseIf TimeSinceLastTX > 3 Then
                    NextCommand = "-"
                    TimeSinceLastTX = 0
                End If
            End While
        End If

        ' Identity read in scan mode. "U^R" asks for the code, version and comm version, and the
        ' parser fills the Scan* fields. The loop ends when the parser reaches an ETX, when the
        ' scan retry in CommTimerHandler gives up, or after 100 ticks.
        If DeviceConnected Then
            PortScanRead = True
            CurrentPortSettings.ComPort = IniPort
            SerialPort1.DtrEnable = True
            ScanDeviceCode = "Unknown"
            ScanDeviceCommVersion = ""
            ReadStatus = ReadStatusType.ReadDeviceCode
            ScanReadStatus = ScanReadType.NormalModeRead
            PortScanReadTime = 0
            NextCommand = "U^R"
            Watchdog = 0
            While ReadStatus > ReadStatusType.NotReading
                If Watchdog > 100 Then
                    ReadStatus = ReadStatusType.NotReading
                End If
            End While
            PortScanRead = False
            PortComboBox.Text = ScanDeviceCode & " on " & IniPort
            CurrentDeviceInfo.DeviceCode = ScanDeviceCode
            CurrentDeviceInfo.FirmwareVersion = ScanDeviceVersion
            CurrentDeviceInfo.ComVersion = ScanDeviceCommVersion
            ' The first character of the comm version picks the protocol. A "c", in either case,
            ' keeps normal mode and queues "U^P". Anything else selects ProvalveMode, sends "-",
            ' waits until the timer thread has taken it from NextCommand, and then queues "+". An
            ' empty comm version falls back to normal mode.
            If ScanDeviceCommVersion <> "" Then
                Console.WriteLine(ScanDeviceCommVersion)
                If ScanDeviceCommVersion.ToLower.Chars(0) = "c" Then
                    ProvalveMode = False
                    NextCommand = "U^P"
                Else
                    ProvalveMode = True
                    NextCommand = "-"
                    While NextCommand = "-"
                    End While
                    NextCommand = "+"
                End If
            Else
                ProvalveMode = False
                NextCommand = "U^P"
            End If
        Else
            ' "NONE" shows that no device was found at start-up; it appears in the Source header
            ' of any later read until a port is chosen.
            CurrentPortSettings.ComPort = "NONE"
        End If
    End Sub

    ''' <summary>
    ''' Runs once per tick on a thread-pool thread and does all routine port work. It reads whatever
    ''' has arrived, sends the queued command at a suitable moment and feeds each character to the
    ''' parser. On quiet ticks it handles held buttons. It then checks the scan, read and write
    ''' time-outs. Its state is shared with the UI thread through plain fields.
    ''' </summary>
    Private Sub CommTimerHandler(ByVal state As Object)
        Dim CharAsString As String
        CharAsString = ""
        ' Watchdog advances even on skipped ticks, so UI-thread waits keep timing while an Invoke
        ' is pending; the cap stops it growing without limit.
        Watchdog = Watchdog + 1
        If Watchdog > 10000 Then
            Watchdog = 10000
        End If
        If WaitingForUI Then
            Exit Sub
        End If

        ' Raises the priority of the pool thread running this tick.
        System.Threading.Thread.CurrentThread.Priority = Threading.ThreadPriority.Highest

        If PortConnected = True Then
            TimeSinceLastTX = TimeSinceLastTX + 1

            Try
                ' ReadExisting returns whatever is buffered without waiting, possibly "". An
                ' exception means the port has gone; DeviceDisconnect then empties ReceiveString,
                ' so the check below sees zero length.
                ReceiveString = SerialPort1.ReadExisting
            Catch ex As Exception
                DeviceDisconnect()
                Console.WriteLine("device disconnected 1")
            End Try

            If ReceiveString.Length > 0 Then

                RxBreakTime = RxBreakTime + 1
                ' While the device keeps sending, a queued command is not held back forever: it is
                ' written on every third consecutive busy tick.
                If RxBreakTime > 2 Then
                    RxBreakTime = 0
                    LastCommand = NextCommand
                    If Not NextCommand.Equals("") Then
                        ' On this mid-stream path the first two characters of a longer command are
                        ' dropped before sending, e.g. "U^-" goes out as "-". Commands of one or
                        ' two characters are sent whole.
                        If NextCommand.Length > 2 Then
                            NextCommand = NextCommand.Substring(2)  'removes preceding unicode nulls
                        End If
                        Try
                            SerialPort1.Write(NextCommand)
                            Console.WriteLine(NextCommand)
                            CommandStatus = CommandStatusType.WaitingForResponse
                            TimeSinceLastTX = 0
                        Catch
                            DeviceDisconnect()
                        End Try
                        NextCommand = ""
                    End If
                End If

                ' Any incoming data counts as the device's reply, so the quiet counters and the
                ' scan's retry counter restart.
                TimeSinceLastRX = 0
                CommandResponseTime = 0
                CommandStatus = CommandStatusType.WaitingForCommand
                PortScanReadTime = 0


                ' Characters are handled one at a time, so a line split across ticks simply
                ' continues in BuildDisplayLine.
                For i As Integer = 0 To (ReceiveString.Length - 1) Step +1

                    ' STX opens the hex block of a read. If the comm version line was not ended by
                    ' a CR, the text gathered so far is taken as the comm version first.
                    If ReceiveString.Chars(i).Equals(Chr(2)) Then  'STX

                        If ReadStatus = ReadStatusType.ReadDeviceCommVer Then
                            If BuildDisplayLine <> "" Then
                                If PortScanRead Then
                                    ScanDeviceCommVersion = BuildDisplayLine
                                Else
                                    DeviceCommVersion = BuildDisplayLine
                                    PLHeaderChanged = True
                                End If
                            End If
                        End If

                        ' An active read, whatever its stage, jumps to ReadDataHex, so the
                        ' following CR-ended lines are stored as hex data.
                        If ReadStatus > ReadStatusType.NotReading Then
                            BuildDisplayLine = ""
                            ReadStatus = ReadStatusType.ReadDataHex
                        End If

                    ElseIf ReceiveString.Chars(i).Equals(Chr(3)) Then  'ETX

                        ' ETX closes the hex block. A scan read ends here. A normal read stores
                        ' the last hex line, which has no CR of its own, and moves on to the
                        ' parameter list. E.g. A CR B CR C ETX stores A and B at the CRs and C
                        ' here, giving a ReadDataHexCount of 3.
                        If ReadStatus > ReadStatusType.NotReading Then
                            If PortScanRead Then
                                ReadStatus = ReadStatusType.NotReading
                            Else
                                EnsureReadDataHexCapacity(ReadDataIndex)
                                ReadDataHex(ReadDataIndex) = BuildDisplayLine
                                ReadStatus = ReadStatusType.ReadParameters
                                ReadDataHexCount = ReadDataIndex + 1
                            End If
                            BuildDisplayLine = ""
                        End If

                    ElseIf ReceiveString.Chars(i).Equals(Chr(10)) Then  'LF
                        ' LF moves to the other display line: 0 becomes 1, and 1 wraps to 0.
                        DisplayLineIndex = DisplayLineIndex + 1
                        If DisplayLineIndex > 1 Then
                            DisplayLineIndex = 0
                        End If

                    ElseIf ReceiveString.Chars(i).Equals(Chr(12)) Then  'FF
                        DisplayLineIndex = 0

                    ElseIf ReceiveString.Chars(i).Equals(Chr(13)) Then  'CR
                        ' When idle, the line goes to the display mirror. Any line containing
                        ' "WRITE" counts as the device's answer to a write and ends the write
                        ' time-out.
                        If ReadStatus = ReadStatusType.NotReading Then  'normal operation (listening to unit)
                            DisplayLine(DisplayLineIndex) = BuildDisplayLine
                            If BuildDisplayLine.Contains("WRITE") Then
                                WriteInProgress = False
                            End If

                        ElseIf ReadStatus = ReadStatusType.ReadClearBuffer Then  'clearing buffer before reading
                            ' This is the first complete line since a read was requested while a
                            ' command was outstanding, so the search starts by stepping up once.
                            ReadStatus = ReadStatusType.FindVersionParam
                            If ProvalveMode Then
                                NextCommand = "+"
                            Else
                                NextCommand = "U^+"
                            End If

                        ElseIf ReadStatus = ReadStatusType.FindVersionParam Then  'reading params to find version
                            ' Version search. Each menu entry arrives as a name line (index 0) and
                            ' then a value line (index 1). The first entry's name is kept as
                            ' ReadFirstParam, or "xxxx" if it was empty. The search stops when an
                            ' entry contains "version" in any case, or when the first entry comes
                            ' round again. Otherwise it steps down with "U^-" and looks at the
                            ' next entry.
                            If DisplayLineIndex = 0 Then
                                ReadSearchTemp = BuildDisplayLine
                            Else  'display index 1
                                If ReadSearchIndex = 0 Then
                                    If ReadSearchTemp.Length > 0 Then
                                        ReadFirstParam = ReadSearchTemp
                                    Else
                                        ReadFirstParam = "xxxx"
                                    End If
                                End If
                                ReadSearchTemp = ReadSearchTemp & BuildDisplayLine
                                If ReadSearchTemp.ToLower.Contains("version") Or (ReadSearchIndex > 0 And ReadSearchTemp.Contains(ReadFirstParam)) Then
                                    ' Found: the counters are reset, the list is cleared on the UI
                                    ' thread and the read command asks for the data. Me.Invoke
                                    ' returns once the UI thread has cleared the list; a failed
                                    ' Invoke is only logged.
                                    ReadStatus = ReadStatusType.ReadDeviceCode
                                    ReadDataIndex = 0
                                    ParameterListIndex = 0
                                    ReadSearchIndex = 0
                                    Dim PListClearCall As New PListClearItemsCall(AddressOf Me.PListClearItems)
                                    WaitingForUI = True
                                    Try
                                        Me.Invoke(PListClearCall)
                                    Catch
                                        Console.WriteLine("PListClearItems invoke failed")
                                    End Try
                                    WaitingForUI = False
                                    If ProvalveMode Then
                                        NextCommand = "~R"
                                    Else
                                        NextCommand = "U^R"
                                    End If
                                    DisplayLine(0) = "   Reading"
                                    DisplayLine(1) = " Controller..."
                                    ' ReadTime restarts here, so the 300-tick read time-out
                                    ' measures the data transfer itself.
                                    ReadTime = 0
                                Else
                                    NextCommand = "U^-"
                                End If
                                ReadSearchIndex = ReadSearchIndex + 1
                                ReadSearchTemp = ""
                            End If

                        ElseIf ReadStatus = ReadStatusType.ReadDeviceCode Then
                            ' After the read command the device sends three CR-ended lines in
                            ' order: device code, firmware version and comm version. Each CR
                            ' stores one of them and advances ReadStatus.
                            If PortScanRead Then
                                ScanDeviceCode = BuildDisplayLine
                            Else
                                DeviceCode = BuildDisplayLine
                                PLHeaderSourceText = "Source: " & DeviceCode & " on " & CurrentPortSettings.ComPort
                                PLHeaderSourceToolTip = PLHeaderSourceText
                                PLHeaderChanged = True
                            End If
                            ReadStatus = ReadStatusType.ReadDeviceVersion

                        ElseIf ReadStatus = ReadStatusType.ReadDeviceVersion Then
                            If PortScanRead Then
                                ScanDeviceVersion = BuildDisplayLine
                                ' In a scan the version line also fills the comm version. A device
                                ' that sends only two lines before STX is therefore judged by its
                                ' version text.
                                ScanDeviceCommVersion = BuildDisplayLine
                            Else
                                DeviceVersion = BuildDisplayLine
                                PLHeaderChanged = True
                            End If
                            ReadStatus = ReadStatusType.ReadDeviceCommVer

                        ElseIf ReadStatus = ReadStatusType.ReadDeviceCommVer Then
                            If PortScanRead Then
                                ScanDeviceCommVersion = BuildDisplayLine
                            Else
                                DeviceCommVersion = BuildDisplayLine
                                PLHeaderChanged = True
                            End If
                            ' Waits for the STX that opens the hex block.
                            ReadStatus = ReadStatusType.ReadWaitForSTX

                        ElseIf ReadStatus = ReadStatusType.ReadDataHex Then
                            ' Scan reads count the lines but keep none of them.
                            If Not PortScanRead Then
                                EnsureReadDataHexCapacity(ReadDataIndex)
                                ReadDataHex(ReadDataIndex) = BuildDisplayLine
                            End If
                            ReadDataIndex = ReadDataIndex + 1

                        ElseIf ReadStatus = ReadStatusType.ReadParameters Then
                            ' Parameter list phase. Name and value lines alternate as in the
                            ' search. The first name after the list was cleared is remembered, and
                            ' seeing it again once the list has entries means the menu has
                            ' wrapped, so the read is done.
                            If ParameterListView.Items.Count = 0 And DisplayLineIndex = 0 Then
                                ReadFirstParam = BuildDisplayLine
                                ReadPreviousParam = ""
                            End If
                            If ParameterListView.Items.Count > 0 And BuildDisplayLine = ReadFirstParam Then
                                ReadStatus = ReadStatusType.ReadDone
                                ' While the port drop-down scan is running, the display mirror is
                                ' left alone.
                                If Not PortComboBoxActive Then
                                    DisplayLine(0) = BuildDisplayLine
                                End If
                            Else
                                ' The name or value is stored by DisplayLineIndex, and a value
                                ' line completes the pair. A pair whose name equals the previous
                                ' one is not added again.
                                ReadListItemStr(DisplayLineIndex) = BuildDisplayLine.Trim(" ")
                                If DisplayLineIndex = 1 Then
                                    If Not ReadListItemStr(0).Equals(ReadPreviousParam) Then
                                        Dim PListAddCall As New PListAddItemCall(AddressOf Me.PListAddItem)
                                        WaitingForUI = True
                                        Try
                                            ReadListViewItem = New ListViewItem(ReadListItemStr)
                                            ' Runs PListAddItem on the UI thread and returns once
                                            ' the item is in the list; a failure is only logged.
                                            Me.Invoke(PListAddCall, ReadListViewItem)
                                        Catch
                                            Console.WriteLine("PListAddItem invoke failed")
                                        End Try
                                        WaitingForUI = False
                                    End If
                                    ' ReadPreviousParam is updated and the next step is queued
                                    ' even when the pair was skipped.
                                    ReadPreviousParam = ReadListItemStr(0)
                                    NextCommand = "U^-"
                                End If
                            End If
                        End If
                        BuildDisplayLine = ""

                    ElseIf ReceiveString.Chars(i).Equals(Chr(126)) Then  'tilde - end of read sequence
                        ' Acts only when idle with nothing queued, so a pending user command or an
                        ' active read is never overridden.
                        If NextCommand.Equals("") And ReadStatus = ReadStatusType.NotReading Then  'last command received and read status is not active
                            NextCommand = "U^L"  'go back to main menu
                        End If

                    Else
                        ' Any other character, including printable text and hex digits, is
                        ' appended to the current line.
                        BuildDisplayLine = BuildDisplayLine & ReceiveString.Chars(i)
                    End If

                Next i

                ' In ProvalveMode the step command of a parameter read does not wait for a quiet
                ' tick. A bare "-" is written right after this tick's data, so the menu is walked
                ' as fast as the device answers.
                If ProvalveMode = True Then
                    If (ReadStatus = ReadStatusType.ReadParameters) AndAlso (NextCommand = "U^-") Then
                        LastCommand = NextCommand
                        Try
                            SerialPort1.Write("-")
                            Console.WriteLine(NextCommand)
                            TimeSinceLastTX = 0
                        Catch
                            DeviceDisconnect()
                            Console.WriteLine("device disconnected 2")
                        End Try
                        NextCommand = ""
                    End If
                End If

            Else  'receiver time out
                ' Quiet tick: no data arrived.
                RxBreakTime = 0
                TimeSinceLastRX = TimeSinceLastRX + 1
                ' After more than five quiet ticks, about half a second, a partial line is dropped
                ' so that stale text cannot prefix the next line.
                If TimeSinceLastRX > 5 Then
                    BuildDisplayLine = ""
                End If
                ' Auto-repeat. While a step button has been held for more than four ticks, each
                ' quiet tick re-queues its step command, but only while idle.
                If ReadStatus = ReadStatusType.NotReading Then
                    If ButtonDownTime > 4 Then
                        If DownButtonPressed Then
                            NextCommand = "U^-"
                        ElseIf UpButtonPressed Then
                            NextCommand = "U^+"
                        End If
                    End If
                End If
                If DownButtonPressed Or UpButtonPressed Then
                    ButtonDownTime = ButtonDownTime + 1
                End If

                ' The normal send point: the queued command goes out whole on a quiet tick and the
                ' slot is then cleared.
                LastCommand = NextCommand
                If NextCommand.Length > 0 Then
                    Try
                        SerialPort1.Write(NextCommand)
                        Console.WriteLine(NextCommand)
                        CommandStatus = CommandStatusType.WaitingForResponse
                        TimeSinceLastTX = 0
                    Catch
                        DeviceDisconnect()
                        Console.WriteLine("device disconnected 3")
                    End Try
                    NextCommand = ""
                End If
            End If
        Else
            ' With no port, queued commands are discarded rather than kept for later.
            NextCommand = ""
            CommandStatus = CommandStatusType.WaitingForCommand
        End If

        ' Scan retry. PortScanReadTime is cleared whenever data arrives and grows by one each
        ' tick. A silence of about three ticks after "U^R" brings a second try with "~R", and a
        ' further silence ends the read, leaving the Scan* fields as they stand.
        If PortScanRead Then
            PortScanReadTime = PortScanReadTime + 1
            If PortScanReadTime > 2 Then
                If ScanReadStatus = ScanReadType.NormalModeRead Then
                    PortScanReadTime = 0
                    NextCommand = "~R"
                    ScanReadStatus = ScanReadType.ProvalveModeRead
                Else
                    ReadStatus = ReadStatusType.NotReading
                    ScanReadStatus = ScanReadType.NotReading
                End If
            End If
        Else
            ' A read fails in one of two ways: the device has been quiet for more than ten ticks
            ' since a write over a tick ago, or the read has run past 300 ticks, about 30 seconds.
            ' ReadDone still counts here until UIRefreshTimer_Tick consumes it.
            If ReadStatus > ReadStatusType.NotReading And ReadStatus < ReadStatusType.ReadFailed Then  'check for read timeout
                ReadTime = ReadTime + 1
                If (TimeSinceLastTX > 1) And (TimeSinceLastRX > 10) Then  'device not responding
                    ReadStatus = ReadStatusType.ReadFailed
                    MessageBox.Show("Controller not responding.", "Read Failure", MessageBoxButtons.OK)
                    DisplayLine(0) = "      READ"
                    DisplayLine(1) = "     FAILED"
                ElseIf ReadTime > 300 Then
                    ReadStatus = ReadStatusType.ReadFailed
                    MessageBox.Show("Read operation timed out.", "Read Failure", MessageBoxButtons.OK)
                    DisplayLine(0) = "      READ"
                    DisplayLine(1) = "     FAILED"
                End If
            Else
                ReadTime = 0
            End If
        End If

        ' A write counts as failed when no line containing "WRITE" arrives within 50 ticks, about
        ' 5 seconds, of PLWriteButton_Click queuing it.
        If WriteInProgress Then
            WriteTime = WriteTime + 1
            If WriteTime > 50 Then
                WriteInProgress = False
                DisplayLine(0) = "     WRITE"
                DisplayLine(1) = "     FAILED"
                MessageBox.Show("Write operation timed out.", "Write Failure", MessageBoxButtons.OK)
            End If
        Else
            WriteTime = 0
        End If

    End Sub

    Private Sub UIDisplayUpdate(ByVal line As Integer, ByVal str As String)  'Delegate routine to allow threaded routine to update UI
        UIDisplayListBox.Items(line) = str
    End Sub

    ''' <summary>
    ''' Run on the UI thread through Me.Invoke from CommTimerHandler.
    ''' </summary>
    Private Sub PListAddItem(ByVal item As ListViewItem)
        ParameterListView.Items.Add(item)
    End Sub

    Private Sub PListClearItems()
        ParameterListView.Items.Clear()
    End Sub

    ''' <summary>
    ''' Grows ReadDataHex so that index is valid, keeping the lines already stored. The new upper
    ''' bound is the larger of index and twice the current length, e.g. 257 slots and an index of
    ''' 257 give an upper bound of 514.
    ''' </summary>
    Private Sub EnsureReadDataHexCapacity(ByVal index As Integer)
        If index > ReadDataHex.GetUpperBound(0) Then
            ReDim Preserve ReadDataHex(Math.Max(index, ReadDataHex.Length * 2))
        End If
    End Sub


    ''' <summary>
    ''' Only BelvaRen reads registration data. Other brands clear it, so Check_Reg sees a code of the
    ''' wrong length and sets Lite, and those brands gate save and print by brand instead.
    ''' </summary>
    Private Sub ReadIniData()
        If Brand = BrandType.BelvaRen Then
            ' A value missing from the registry comes back as Nothing. Len treats that as length 0
            ' in Check_Reg, so the result is Lite.
            RegCode = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCode", Nothing)
            RegName = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegName", Nothing)
            RegCompany = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCompany", Nothing)
            IniFolder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "IniFolder", Nothing)
            IniPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\BelvaRen", "Port", Nothing)
        Else
            RegCode = ""
            RegName = ""
            RegCompany = ""
            ' Other brands keep the folder and port under their own key.
            IniFolder = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "IniFolder", Nothing)
            IniPort = My.Computer.Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "Port", Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Lists the COM ports in numeric order and tries each one. A port that opens gets the same
    ''' drain-then-identify sequence as the constructor, is closed again, and is added to the combo
    ''' box as "&lt;code&gt; on &lt;port&gt;". A port that fails is listed with " Is In Use". This
    ''' runs on the UI thread and waits for CommTimerHandler, which does the talking while
    ''' PortConnected is True. Combo item i, PortNames(i), ComPort(i) and the *List arrays all refer
    ''' to the same port.
    ''' </summary>
    Private Sub PortScan()
        Dim CountPort As Integer = 0
        Dim PrevWatchdog As Integer
        Dim Now1 As DateTime
        Dim Tdif As Integer
        Dim i, j As Integer
        PortScanRead = True
        ' Stored for PortComboBox_DropDownClosed, which applies it to SerialPort1 when a port is
        ' chosen.
        CurrentPortSettings.Baudrate = 2400
        ReDim ComPort(My.Computer.Ports.SerialPortNames.Count - 1)
        ReDim PortNumber(My.Computer.Ports.SerialPortNames.Count - 1)
        For Each sp As String In My.Computer.Ports.SerialPortNames
            If sp.StartsWith("COM") Then
                ComPort(CountPort) = sp
                ' The number after "COM" becomes a Short sort key, e.g. "COM12" gives 12.
                PortNumber(CountPort) = sp.Substring(3)
                CountPort += 1
            End If
        Next
        ' Sorting the names by these keys puts COM2 before COM10, which plain string order would
        ' not.
        Array.Sort(PortNumber, ComPort)
        If CountPort = 0 Then
            PortComboBox.Items.Add("No Ports")
        Else
            Try
                ' The active port is closed so that each scanned port can be opened on
                ' SerialPort1; errors here are ignored.
                SerialPort1.Close()
            Catch ex As Exception
            End Try
            For i = 0 To (CountPort - 1) Step 1
                PortComboBox.Text = "Scanning " & ComPort(i) & "..."
                PortComboBox.Refresh()
                PortNames(i) = ComPort(i)
                Try
                    SerialPort1.PortName = ComPort(i)
                    If SerialPort1.IsOpen() Then
                        Console.WriteLine("port is already open")
                    Else
                        SerialPort1.Open()
                        Console.WriteLine("open: " & PortNames(i))
                    End If
                    ' PortConnected lets the timer handler service this port during the scan; it
                    ' is cleared again after the read.
                    PortConnected = True
                    ReadyForRead = False
                    TimeSinceLastTX = 0
                    Watchdog = 0
                    j = 0
                    ' The 20-tick limit, about 2 seconds, counts from the start, so a device that
                    ' never stops sending is given up on and listed as Unknown.
                    While Watchdog < MaxPorts And ReadyForRead = False
                        If TimeSinceLastRX > 2 Then  'sends - command to device until it stops sending - this is needed for Setup programs that were interrupted
                            ReadyForRead = True
                        ElseIf TimeSinceLastTX > 5 Then
                            NextCommand = "-"
                            TimeSinceLastTX = 0
                            TimeSinceLastRX = 0
                        End If
                    End While

                    ' These defaults stay if the device never answers. The buffers are emptied so
                    ' that drain-phase traffic is not parsed as the identity reply.
                    ScanDeviceCode = "Unknown"
                    ScanDeviceCommVersion = ""
                    NextCommand = ""
                    BuildDisplayLine = ""
                    SerialPort1.DiscardInBuffer()
                    SerialPort1.DiscardOutBuffer()

                    If ReadyForRead Then
                        ReadDataIndex = 0
                        ReadStatus = ReadStatusType.ReadDeviceCode
                        ScanReadStatus = ScanReadType.NormalModeRead
                        PortScanReadTime = 0
                        ' Identity read as in the constructor, but bounded here by wall-clock
                        ' time. DateDiff counts whole-second boundaries, so the read gives up
                        ' between one and two seconds after it starts, unless an ETX or the scan
                        ' retry ends it first.
                        NextCommand = "U^R"
                        Watchdog = 0
                        Now1 = Now
                        While ReadStatus > ReadStatusType.NotReading
                            Tdif = DateDiff(DateInterval.Second, Now1, Now)
                            If Tdif > 1 Then
                                ReadStatus = ReadStatusType.NotReading
                            End If
                            If PrevWatchdog <> Watchdog Then
                                PrevWatchdog = Watchdog
                            End If
                        End While
                    End If
                    ' PortConnected is cleared before closing so the timer stops reading this
                    ' port.
                    PortConnected = False
                    If SerialPort1.IsOpen() Then
                        NextCommand = ""
                        SerialPort1.DiscardInBuffer()
                        SerialPort1.DiscardOutBuffer()
                        SerialPort1.Close()
                        Console.WriteLine("close: " & PortNames(i))
                    End If
                    PortComboBox.Items.Add(ScanDeviceCode & " on " & PortNames(i))
                    DeviceCodeList(i) = ScanDeviceCode
                    FirmwareVersionList(i) = ScanDeviceVersion
                    ComVersionList(i) = ScanDeviceCommVersion
                Catch
                    ' The open or the read failed. The entry is marked as in use, and
                    ' PortComboBox_DropDownClosed refuses it by finding "In Use" in PortNames.
                    PortScanReadTime = 0
                    PortNames(i) = PortNames(i) & " Is In Use"
                    PortComboBox.Items.Add(PortNames(i))
                End Try
            Next i
        End If
        PortComboBox.Text = "Select Port"
        PortComboBox.Refresh()
        PortScanRead = False
        Me.Cursor = Cursors.Default
    End Sub


    ''' <summary>
    ''' Stops the comm timer first so no tick touches the port during shutdown. It then stores
    ''' settings under the brand's registry key, skipping empty values so that a blank never
    ''' replaces a saved one. The port saved is whatever name SerialPort1 holds, which both PortScan
    ''' and port selection set.
    ''' </summary>
    Private Sub Main_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        CommTimer.Change(System.Threading.Timeout.Infinite, System.Threading.Timeout.Infinite)
        CommTimer.Dispose()
        If Brand = BrandType.BelvaRen Then
            If RegCode <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCode", RegCode)
            End If
            If RegName <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegName", RegName)
            End If
            If RegCompany <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "RegCompany", RegCompany)
            End If
            If IniFolder <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "IniFolder", IniFolder)
            End If
            If SerialPort1.PortName <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\BelvaRen", "Port", SerialPort1.PortName)
            End If
        Else
            If IniFolder <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DrareFen", "IniFolder", IniFolder)
            End If
            If SerialPort1.PortName <> "" Then
                My.Computer.Registry.SetValue("HKEY_CURRENT_USER\Software\DrareFen", "Port", SerialPort1.PortName)
            End If
        End If
        If SerialPort1.IsOpen Then
            Try
                SerialPort1.Close()
            Catch ex As Exception
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Keyboard mirror of the device buttons. + and - step, and * and / queue the same commands as
    ''' the unlock and lock buttons. Any other key clears a queued, unsent command. Unlike the
    ''' buttons, this does not check ReadStatus.
    ''' </summary>
    Private Sub Main_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Select Case e.KeyChar
            Case "+"c
                NextCommand = "U^+"
            Case "-"c
                NextCommand = "U^-"
            Case "*"c
                NextCommand = "U^*"
            Case "/"c
                NextCommand = "U^/"
            Case Else
                NextCommand = ""
        End Select
    End Sub


    Private Sub UpButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UpButton.Click

    End Sub

    Private Sub DownButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DownButton.Click

    End Sub

    Private Sub LockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LockButton.Click
        ' Lock and unlock are queued only while idle, so they cannot replace a read's pending
        ' command.
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^/"
        End If
    End Sub

    Private Sub UnlockButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UnlockButton.Click
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^*"
        End If
    End Sub

    ''' <summary>
    ''' A Windows Forms timer on the UI thread that applies results the timer thread can only flag.
    ''' ReadDone enables write and queues the command that leaves the menu, and, depending on brand
    ''' and registration, enables save and print. ReadFailed disables all three buttons. Each tick
    ''' also copies the two display lines and, while PLHeaderChanged is set, refreshes the device
    ''' header labels.
    ''' </summary>
    Private Sub UIRefreshTimer_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles UIRefreshTimer.Tick
        If ReadStatus = ReadStatusType.ReadDone Then
            Me.Cursor = Cursors.Default
            ReadStatus = ReadStatusType.NotReading
            If ProvalveMode Then
                NextCommand = "+-"  'force extra search channel exit command
            Else
                NextCommand = "U^P"
            End If
            PLWriteButton.Enabled = True
            ' Save and print: one brand needs a registration above Lite, another always allows
            ' them, and a third allows them only for device codes containing "MS". For any other
            ' brand their state is left unchanged.
            If Brand = BrandType.BelvaRen Then
                If RegistrationLevel > RegistrationType.Lite Then
                    PLSaveButton.Enabled = True
                    PLPrintButton.Enabled = True
                End If

            ElseIf Brand = BrandType.ELRANO Then
                PLSaveButton.Enabled = True
                PLPrintButton.Enabled = True
            ElseIf Brand = BrandType.Sun Then
                If DeviceCode.Contains("MS") Then
                    PLSaveButton.Enabled = True
                    PLPrintButton.Enabled = True
                Else
                    PLSaveButton.Enabled = False
                    PLPrintButton.Enabled = False
                End If

            End If
        End If
        If ReadStatus = ReadStatusType.ReadFailed Then
            Me.Cursor = Cursors.Default
            ReadStatus = ReadStatusType.NotReading
            PLSaveButton.Enabled = False
            PLPrintButton.Enabled = False
            PLWriteButton.Enabled = False
        End If

        UIDisplayListBox.Items(0) = DisplayLine(0)
        UIDisplayListBox.Items(1) = DisplayLine(1)
        If PLHeaderChanged Then
            LabelPLDevice.Text = "Device: " + DeviceCode
            ToolTip1.SetToolTip(LabelPLDevice, "Device: " & DeviceCode)
            LabelPLsource.Text = PLHeaderSourceText
            ToolTip1.SetToolTip(LabelPLsource, PLHeaderSourceToolTip)
            LabelPLversion.Text = "Version: " + DeviceVersion
            ToolTip1.SetToolTip(LabelPLversion, "Version: " & DeviceVersion)

        End If
    End Sub

    ''' <summary>
    ''' Common response to any port failure. It closes the port and marks it disconnected, and
    ''' clears this tick's data so parsing stops. An active read becomes ReadFailed with a message,
    ''' and any write in progress and any queued command are dropped.
    ''' </summary>
    Private Sub DeviceDisconnect()
        Try
            SerialPort1.Close()
        Catch ex As Exception
        End Try
        PortConnected = False
        ReceiveString = ""
        DisplayLine(0) = "    Device"
        DisplayLine(1) = " Not Connected"
        If ReadStatus > ReadStatusType.NotReading Then
            MessageBox.Show("Read operation failed due to disconnect.", "Read Failure", MessageBoxButtons.OK)
            ReadStatus = ReadStatusType.ReadFailed
        End If
        WriteInProgress = False
        NextCommand = ""
        CommandResponseTime = 0
    End Sub

    Private Sub PortComboBox_DropDown(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortComboBox.DropDown
        ' PortComboBoxActive keeps a finishing read from overwriting the display while the scan
        ' runs. PortScan refills the list on the UI thread before returning.
        PortComboBoxActive = True

        Me.Cursor = Cursors.WaitCursor
        PortComboBox.Items.Clear()
        PortComboBox.Text = "Scanning..."
        PortComboBox.Refresh()
        PortConnected = False
        PortScan()
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Applies the chosen entry. It closes the port and checks the choice, then reopens SerialPort1
    ''' on the chosen port with the scanned identity. It picks normal mode or ProvalveMode from the
    ''' comm version the scan found, using the same "-" then "+" handshake as the constructor.
    ''' </summary>
    Private Sub PortComboBox_DropDownClosed(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PortComboBox.DropDownClosed
        Dim PCheck As Boolean
        Try
            SerialPort1.Close()
        Catch ex As Exception
        End Try

        ' An "In Use" entry is refused and the previous selection restored. If there was no
        ' previous selection, the combo is reset. The "No Ports" entry is no port and selects none.
        If PortComboBox.SelectedIndex > -1 And PortComboBox.SelectedItem <> "No Ports" Then
            PCheck = PortNames(PortComboBox.SelectedIndex).Contains("In Use")
            If PCheck Then
                If SelectedPortIndex > -1 Then
                    PortComboBox.SelectedIndex = SelectedPortIndex
                Else
                    PortComboBox.Items.Clear()
                    PortComboBox.Items.Add("Select Port")
                    PortComboBox.Text = "Select Port"
                End If
                MessageBox.Show("The selected port is already in use.  Please select a different port.", "Port In Use", MessageBoxButtons.OK)
            Else
                SelectedPortIndex = PortComboBox.SelectedIndex
                ' The combo index doubles as the port index; this holds because PortScan adds
                ' exactly one item per port, in order.
                CurrentPortSettings.ComPort = ComPort(PortComboBox.SelectedIndex)
            End If
        End If

        ' A SelectedPortIndex of -1 still means no port, so nothing is opened.
        If SelectedPortIndex > -1 Then
            LabelSelPort.Text = CurrentPortSettings.ComPort
            SerialPort1.PortName = CurrentPortSettings.ComPort
            SerialPort1.BaudRate = CurrentPortSettings.Baudrate
            SerialPort1.DtrEnable = True
            PortComboBox.SelectedIndex = SelectedPortIndex
            CurrentDeviceInfo.DeviceCode = DeviceCodeList(SelectedPortIndex)
            CurrentDeviceInfo.FirmwareVersion = FirmwareVersionList(SelectedPortIndex)
            CurrentDeviceInfo.ComVersion = ComVersionList(SelectedPortIndex)

            Try
                SerialPort1.Open()
                PortConnected = True
            Catch ex As Exception
                PortConnected = False
                MessageBox.Show("An error occured while opening the port.  Please select a different port.", "Port Error", MessageBoxButtons.OK)
            End Try

            If PortConnected Then
                If CurrentDeviceInfo.ComVersion <> "" Then
                    If CurrentDeviceInfo.ComVersion.ToLower.Chars(0) = "c" Then
                        ProvalveMode = False
                        NextCommand = "U^P"
                    Else
                        ProvalveMode = True
                        NextCommand = "-"
                        ' Waits until the timer thread has sent "-" and cleared NextCommand, which
                        ' blocks the UI thread for at least one tick.
                        While NextCommand = "-"
                        End While
                        NextCommand = "+"
                    End If
                Else
                    ProvalveMode = False
                    NextCommand = "U^P"
                End If
            End If
        End If
        ' Discards any partial text received during the scan and the switch.
        BuildDisplayLine = ""
        PortComboBoxActive = False
    End Sub

    Private Sub PortComboBox_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles PortComboBox.Leave
        ' Leaving the combo shows the selected port again, e.g. after its text was set to "Select
        ' Port".
        PortComboBox.SelectedIndex = SelectedPortIndex
    End Sub

    Private Sub Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Save, print and write start disabled until a read completes or a file is opened.
        PLSaveButton.Enabled = False
        PLPrintButton.Enabled = False
        PLWriteButton.Enabled = False
        If Brand = BrandType.Sun Then
            Me.Text = "Amplifier Set Up"
            Me.Icon = New Icon(Me.GetType(), "Sun Logo 16.ico")
        ElseIf (Brand = BrandType.ELRANO) Or (Brand = BrandType.HCTlite) Then
            Me.Text = "ELRANO SAM"
            Me.Icon = My.Resources.hctlogo32
        End If
    End Sub

    Private Sub Main_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Keeps the list filling the window; column widths are set only once, in the constructor.
        Panel1.Size = New Size(ClientSize.Width - (PanelUI.Left * 2) - 1, ClientSize.Height - Panel1.Location.Y - 4 * ScaleY)
        ParameterListView.Size = New Size(Panel1.Size.Width - 8 * ScaleY, Panel1.Size.Height - ParameterListView.Location.Y - 4 * ScaleY)
    End Sub

    Private Sub PLOpenButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLOpenButton.Click
        ' A file that ends before its layout does is refused like one of another format, and
        ' closed, so the next open or save can use file number 1 again.
        Try
            OpenWTF()
        Catch ex As IO.EndOfStreamException
            FileClose(1)
            MessageBox.Show("The selected file is not the correct format.", "File Open Failure", MessageBoxButtons.OK)
            DisplayLine(0) = "   FILE OPEN"
            DisplayLine(1) = "    FAILED"
        End Try
    End Sub

    ''' <summary>
    ''' Reads a .wtf file in the layout PLSaveButton_Click writes. After the header record, name and
    ''' value pairs are read until a record whose name is empty. Because the save writes an empty
    ''' line and then the device code, that record's second field is the device code. The version
    ''' and comm version follow, and every remaining field up to the end of the file is a hex line.
    ''' </summary>
    Private Sub OpenWTF()  'displays open file dialog and reads selected file
        OpenFileDialog1.FileName = ""
        ' Hex lines are counted from 0 again on every open.
        ReadDataIndex = 0
        If IniFolder <> "" Then
            OpenFileDialog1.InitialDirectory = IniFolder
        End If
        OpenFileDialog1.Filter = "Settings File (*.wtf)|*.wtf"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            FileOpen(1, OpenFileDialog1.FileName, OpenMode.Input)
            ' The header record is read with EOF checks, so an empty file reaches the format check
            ' instead of raising an exception.
            If Not EOF(1) Then
                Input(1, ReadListItemStr(0))
            Else
                ReadListItemStr(0) = ""
            End If
            If Not EOF(1) Then
                Input(1, ReadListItemStr(1))
            Else
                ReadListItemStr(0) = ""
            End If
            ' Files whose first field is "BelvaRen Terminal" or "BelvaRen Settings" are accepted.
            ' Anything else is closed and rejected.
            If ReadListItemStr(0).Contains("BelvaRen Terminal") Or ReadListItemStr(0).Contains("BelvaRen Settings") Then
                ' An accepted file replaces the whole list and its header.
                ParameterListView.Items.Clear()
                ParameterListIndex = 0
                Input(1, ReadListItemStr(0))
                Input(1, ReadListItemStr(1))
                While ReadListItemStr(0) <> ""
                    ReadListViewItem = New ListViewItem(ReadListItemStr)
                    ParameterListView.Items.Add(ReadListViewItem)
                    Input(1, ReadListItemStr(0))
                    Input(1, ReadListItemStr(1))
                End While
                DeviceCode = ReadListItemStr(1)
                Input(1, DeviceVersion)  'reads device version
                Input(1, DeviceCommVersion)  'reads comm version
                ' E.g. a file at C:\data\a.wtf gives "Source: File ..\a.wtf" as the label and the
                ' full path as its tooltip.
                PLHeaderSourceText = "Source: File ..\" & OpenFileDialog1.FileName.Substring(OpenFileDialog1.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar) + 1)
                PLHeaderSourceToolTip = "Source: File " & OpenFileDialog1.FileName
                PLHeaderChanged = True

                ' Every field after the comm version is a hex line, one per saved line.
                While Not EOF(1)
                    EnsureReadDataHexCapacity(ReadDataIndex)
                    Input(1, ReadDataHex(ReadDataIndex))
                    ReadDataIndex = ReadDataIndex + 1
                End While
                ReadDataHexCount = ReadDataIndex
                ' The folder of the opened file, e.g. C:\data, becomes the starting folder for the
                ' next open or save.
                IniFolder = OpenFileDialog1.FileName.Remove(OpenFileDialog1.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar))
                FileClose(1)
                ' Save and print follow the same brand rules as after a device read, except that
                ' the brand gated on the device code checks for "MSC" here instead of "MS".
                PLWriteButton.Enabled = True
                If Brand = BrandType.BelvaRen Then
                    If RegistrationLevel > RegistrationType.Lite Then
                        PLSaveButton.Enabled = True
                        PLPrintButton.Enabled = True
                    End If
                ElseIf Brand = BrandType.ELRANO Then
                    PLSaveButton.Enabled = True
                    PLPrintButton.Enabled = True
                ElseIf Brand = BrandType.Sun Then
                    If DeviceCode.Contains("MSC") Then
                        PLSaveButton.Enabled = True
                        PLPrintButton.Enabled = True
                    Else
                        PLSaveButton.Enabled = False
                        PLPrintButton.Enabled = False
                    End If
                End If
            Else
                FileClose(1)
                MessageBox.Show("The selected file is not the correct format.", "File Open Failure", MessageBoxButtons.OK)
                DisplayLine(0) = "   FILE OPEN"
                DisplayLine(1) = "    FAILED"
            End If
        Else
            DisplayLine(0) = "   OPEN FILE"
            DisplayLine(1) = "   CANCELLED"
        End If
    End Sub

    ''' <summary>
    ''' Starts a device read; the timer thread does the rest. If the last quiet tick had nothing
    ''' queued, so that LastCommand is empty, the search for the top of the list begins at once with
    ''' a step up. Otherwise ReadClearBuffer waits for one complete line from the device, so the
    ''' search starts only after the reply to the earlier command.
    ''' </summary>
    Private Sub PLReadButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLReadButton.Click
        If PortConnected Then
            DisplayLine(0) = " Searching for"
            DisplayLine(1) = " top of list..."
            Me.Cursor = Cursors.WaitCursor
            If LastCommand = "" Then
                ReadStatus = ReadStatusType.FindVersionParam
                If ProvalveMode Then
                    NextCommand = "+"
                Else
                    NextCommand = "U^+"
                End If
            Else
                ReadStatus = ReadStatusType.ReadClearBuffer
            End If
        Else
            MessageBox.Show("Device is not connected.", "Read Error")
        End If

    End Sub

    Private Sub PLPrintButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLPrintButton.Click
        ' Printing is open to any registered tier, and to two brands regardless of registration,
        ' and only once the list holds parameters.
        If (RegistrationLevel > RegistrationType.Lite) Or (Brand = BrandType.Sun) Or (Brand = BrandType.ELRANO) Then
            If ParameterListView.Items.Count > 0 Then
                Print.Show()
            Else
                MessageBox.Show("Nothing to print.  Please read from a controller or open a file first.", "Print Error")
            End If
        Else
            MessageBox.Show("Printing is not available in the lite version.", "Function not available")
        End If
    End Sub

    ''' <summary>
    ''' Writes the layout OpenWTF reads: header "BelvaRen Settings","4.0", the name and setting
    ''' pairs, an empty line, the three identity fields, then ReadDataHexCount hex lines.
    ''' </summary>
    Private Sub PLSaveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLSaveButton.Click
        Dim SubItemStr1, SubItemStr2 As String
        Dim j As Integer
        Dim SaveListViewItem As ListViewItem
        ' Same gating as printing.
        If (RegistrationLevel > RegistrationType.Lite) Or (Brand = BrandType.Sun) Or (Brand = BrandType.ELRANO) Then
            If ParameterListView.Items.Count > 0 Then
                If IniFolder <> "" Then
                    SaveFileDialog1.InitialDirectory = IniFolder
                End If
                SaveFileDialog1.Filter = "Settings File (*.wtf)|*.wtf"
                If SaveFileDialog1.ShowDialog() = DialogResult.OK Then
                    FileOpen(1, SaveFileDialog1.FileName, OpenMode.Output)
                    ' WriteLine writes each argument as a quoted, comma-separated field followed
                    ' by a newline, which Input in OpenWTF reads back field by field.
                    WriteLine(1, "BelvaRen Settings", "4.0")
                    For j = 0 To ParameterListView.Items.Count - 1 Step +1
                        SaveListViewItem = ParameterListView.Items(j)
                        SubItemStr1 = SaveListViewItem.SubItems(0).Text
                        SubItemStr2 = SaveListViewItem.SubItems(1).Text
                        WriteLine(1, SubItemStr1, SubItemStr2)
                    Next j
                    ' The empty line is read back as an empty name, which ends OpenWTF's pair
                    ' loop.
                    WriteLine(1)
                    WriteLine(1, DeviceCode)  'saves device code
                    WriteLine(1, DeviceVersion)  'saves device version
                    WriteLine(1, DeviceCommVersion)  'saves comm version
                    ' Only ReadDataHexCount lines are written, not the whole grown array.
                    For j = 0 To ReadDataHexCount - 1 Step +1
                        WriteLine(1, ReadDataHex(j))
                    Next j
                    FileClose(1)
                    DisplayLine(0) = "      SAVE"
                    DisplayLine(1) = "    COMPLETE"
                    ' Like OpenWTF, this remembers the folder for the next dialog.
                    IniFolder = SaveFileDialog1.FileName.Remove(SaveFileDialog1.FileName.LastIndexOf(IO.Path.DirectorySeparatorChar))
                Else
                    DisplayLine(0) = "   SAVE FILE"
                    DisplayLine(1) = "   CANCELLED"
                End If
            Else
                MessageBox.Show("Nothing to save.  Please read from a controller or open a file first.", "Save Error")
            End If
        Else
            MessageBox.Show("Saving is not available in the lite version.", "Function not available")
        End If
    End Sub

    ''' <summary>
    ''' Sends the stored hex block back to the device with the framing the read parser expects: CR,
    ''' STX, the lines separated by CR, then ETX. It is prefixed by "~W" in ProvalveMode and by
    ''' "U^W" otherwise. E.g. lines A, B, C become CR STX A CR B CR C ETX. The command only sits in
    ''' NextCommand; CommTimerHandler sends it, and WriteInProgress starts the 50-tick write
    ''' time-out.
    ''' </summary>
    Private Sub PLWriteButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PLWriteButton.Click
        Dim i As Integer
        Dim DataStr As String

        If PortConnected Then
            If ParameterListView.Items.Count > 0 Then
                DisplayLine(0) = "     WRITING"
                DisplayLine(1) = "     DATA..."
                If PortConnected And ProvalveMode Then
                    ' In Provalve mode "-" is sent every five ticks until the device has been
                    ' quiet for two ticks, so the write starts on a quiet line. After ten tries,
                    ' about five seconds, the write goes out anyway and its time-out reports it.
                    While (TimeSinceLastRX < 2) And i < 10  'wait for menu search to end
                        NextCommand = "-"
                        Watchdog = 0
                        While Watchdog < 5
                        End While
                        i = i + 1
                    End While
                End If
                DataStr = Chr(13) & Chr(2)
                ' The loop stops one line short, so the last line is followed by ETX instead of
                ' CR.
                For i = 0 To ReadDataHexCount - 2 Step +1
                    DataStr = DataStr & ReadDataHex(i) & Chr(13)
                Next i
                DataStr = DataStr & ReadDataHex(ReadDataHexCount - 1) & Chr(3)
                If ProvalveMode Then
                    NextCommand = "~W" & DataStr
                Else
                    NextCommand = "U^W" & DataStr
                End If
                WriteInProgress = True
            Else
                MessageBox.Show("Nothing to write.  Please read from a controller or open a file first.", "Write Error")
            End If
        Else
            MessageBox.Show("No port is currently selected.", "Write Error")
        End If

    End Sub

    Private Sub AboutButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles AboutButton.Click
        About.showForm()
    End Sub

    ''' <summary>
    ''' Checks RegCode and sets RegistrationLevel, then shows or hides tier features; report decides
    ''' whether the outcome appears in a message box. A code counts only at exactly 10 characters.
    ''' The character codes of positions 1 to 7 and 10, plus positions 8 and 9 read as a two-digit
    ''' hex number, must add up to a multiple of 256. E.g. if those eight characters sum to 560,
    ''' positions 8 and 9 must be "D0" (208), giving 768.
    ''' </summary>
    Function Check_Reg(ByVal report As Boolean) As Integer  'registration verification routine
        Dim c As Integer
        Dim x As Integer
        Dim y As Short
        Dim error1 As Boolean = False

        If Len(RegCode) = 10 Then
            For c = 1 To 7 Step 1
                y = y + Asc(Mid(RegCode, c, 1))  'accumulate values of characters
            Next c
            y = y + Asc(Mid(RegCode, 10, 1))  'add check character
            ' Mid is 1-based. A character above "9" is taken as a letter digit, so "A" gives 65 -
            ' 55 = 10. The high digit is weighted by 16, e.g. "3" gives (51 - 48) * 16 = 48.
            If Mid(RegCode, 8, 1) > "9" Then
                y = y + (Asc(Mid(RegCode, 8, 1)) - 55) * 16  'character greater than 9 (16 = 10h)
            Else
                y = y + (Asc(Mid(RegCode, 8, 1)) - 48) * 16  'character is a number
            End If
            If Mid(RegCode, 9, 1) > "9" Then
                y = y + (Asc(Mid(RegCode, 9, 1)) - 55)  'character greater than 9
            Else
                y = y + (Asc(Mid(RegCode, 9, 1)) - 48)  'character is a number
            End If
            ' error1 set here means the checksum passed; the tier then comes from character 10.
            If y Mod 256 = 0 Then
                error1 = True
            End If
        End If

        ' A passing code whose tenth character is not S, D or C leaves RegistrationLevel unchanged
        ' and reports nothing.
        If error1 Then
            If Mid(RegCode, 10, 1) = "S" Then
                RegistrationLevel = RegistrationType.Standard
                If report Then
                    MessageBox.Show("Registered as standard version.", "Registration Results")
                End If
            ElseIf Mid(RegCode, 10, 1) = "D" Then
                RegistrationLevel = RegistrationType.Plus
                If report Then
                    MessageBox.Show("Registered as plus version.", "Registration Results")
                End If
            ElseIf Mid(RegCode, 10, 1) = "C" Then
                RegistrationLevel = RegistrationType.Full
                If report Then
                    MessageBox.Show("Registered as full version.", "Registration Results")
                End If
            End If
        Else
            RegistrationLevel = RegistrationType.Lite
            If report Then
                MessageBox.Show("Registration code not valid. Registered as lite version. Some functions will not be available.", "Registration Results")
            End If
        End If

        ' Lite hides calibration and disables save and print; only Full shows the calibrate
        ' button. For Sun, ELRANO and HCTlite, Main_Load replaces the Me.Text set here, because
        ' Load runs after the constructor.
        Select Case RegistrationLevel
            Case RegistrationType.Lite
                CalibrateButton.Visible = False
                PLSaveButton.Enabled = False
                PLPrintButton.Enabled = False

                Me.Text = "BelvaRen SAMlite"

            Case RegistrationType.Standard
                CalibrateButton.Visible = False

                Me.Text = "BelvaRen SAM"

            Case RegistrationType.Plus
                CalibrateButton.Visible = False

                Me.Text = "BelvaRen SAMplus"

            Case RegistrationType.Full
                CalibrateButton.Visible = True

                Me.Text = "BelvaRen SAMpro"

        End Select
    End Function
    Private Sub CalibrateButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CalibrateButton.Click
        ' ProvalveMode sends "~" followed by a control character; normal mode sends two prefixed
        ' commands in one string.
        If ProvalveMode Then
            NextCommand = "~" & Chr(31)
        Else
            NextCommand = "U^AU^C"
        End If
    End Sub

    Private Sub HelpButton_Click(sender As System.Object, e As System.EventArgs) Handles HelpButton.Click
        ' Opens the brand's help file from the help folder beside the application, using the
        ' program Windows associates with its type.
        If Brand = BrandType.BelvaRen Then
            Process.Start(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "help\index.htm")
        ElseIf Brand = BrandType.Sun Then
            Process.Start(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "help\indexsun.htm")
        ElseIf (Brand = BrandType.ELRANO) Or (Brand = BrandType.HCTlite) Then
            Process.Start(AppDomain.CurrentDomain.SetupInformation.ApplicationBase & "help\ELRANO SAM Quick Start Guide.pdf")
        End If
    End Sub

    ''' <summary>
    ''' Held-button state for auto-repeat. CommTimerHandler raises ButtonDownTime on every quiet
    ''' tick while either flag is set, and starts repeating once it passes four.
    ''' </summary>
    Public DownButtonPressed As Boolean = False
    Public UpButtonPressed As Boolean = False
    Public ButtonDownTime As Integer = 0
    ''' <summary>
    ''' A press queues one step at once when idle; holding the button is left to the timer's repeat.
    ''' </summary>
    Private Sub DownButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DownButton.MouseDown
        DownButtonPressed = True
        ButtonDownTime = 0
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^-"
        End If
    End Sub
    ''' <summary>
    ''' Releasing the button ends auto-repeat; the next press resets the counter.
    ''' </summary>
    Private Sub DownButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DownButton.MouseUp
        DownButtonPressed = False
    End Sub
    Private Sub UpButton_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseDown
        UpButtonPressed = True
        ButtonDownTime = 0
        If ReadStatus = ReadStatusType.NotReading Then
            NextCommand = "U^+"
        End If
    End Sub
    Private Sub UpButton_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles UpButton.MouseUp
        UpButtonPressed = False
    End Sub
End Class
