Imports System.IO
Imports System.Reflection

''' <summary>
''' Jobs 1 (with a device), 2, 3, 4 and 5: connect, display, keypad, read and write, each with the
''' controller stand-in on the line and the program as its start creates it.
''' </summary>
<TestFixture>
Public Class DeviceTests
    ''' <summary>
    ''' Each test ends with the main form closed and the socat process killed, so /dev/COM9 is gone
    ''' and the next test plugs in a new line.
    ''' </summary>
    <TearDown>
    Public Sub CloseProgram()
        FenriNix.My.MyProject.Forms.Main.Close()
        Harness.Unplug()
    End Sub

    ''' <summary>
    ''' Saving LinePort as the port before start makes the program connect on its own. With a comm
    ''' version the controller answers, and the test waits for Gain|50, which is item 0 of its menu.
    ''' With Nothing the line stays silent and no screen is awaited.
    ''' </summary>
    Private Shared Function StartOnLine(commVersion As String) As FenriNix.Main
        Harness.Plug(commVersion)
        Dim form = Harness.StartProgram(Harness.LinePort)
        If commVersion IsNot Nothing Then Harness.WaitFor(Function() Harness.Display(form) = "Gain|50", "the device's first screen")
        Return form
    End Function

    ''' <summary>
    ''' Control's protected On&lt;event&gt; is called by reflection with a left click at (5,5), so
    ''' the button's mouse handlers run as they would for a real press. PerformClick would raise
    ''' only Click.
    ''' </summary>
    Private Shared Sub Mouse(button As Button, eventName As String)
        GetType(Control).GetMethod("On" & eventName, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(button, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>
    ''' The release follows the press at once, so the tests expect exactly one step from it and no
    ''' repeat.
    ''' </summary>
    Private Shared Sub Press(button As Button)
        Mouse(button, "MouseDown")
        Mouse(button, "MouseUp")
    End Sub

    ''' <summary>Reads; once the first row is in, the UI thread is kept busy for the time given, as a slow redraw would.</summary>
    Private Shared Sub ReadAndWait(form As FenriNix.Main, Optional busyMilliseconds As Integer = 0)
        form.PLReadButton.PerformClick()
        ' Checked right after the click, before any pumping, so the search text must already be in
        ' DisplayLine when PerformClick returns.
        Assert.That(String.Join("|", CType(Harness.PrivateField(form, "DisplayLine"), String()).Take(2)), [Is].EqualTo(" Searching for| top of list..."))
        Harness.WaitFor(Function() form.ParameterListView.Items.Count > 0, "the first row")
        ' Sleep blocks the UI thread without pumping, so serial data piles up unread. The read
        ' must still end with every row.
        Threading.Thread.Sleep(busyMilliseconds)
        ' The read counts as ended only when Write is enabled and ReadStatus is back at
        ' NotReading. It is given 30 seconds instead of 15.
        Harness.WaitFor(Function() form.PLWriteButton.Enabled AndAlso form.ReadStatus = FenriNix.Main.ReadStatusType.NotReading, "the read to end", 30)
    End Sub

    ''' <summary>Opens the port drop-down, which scans the ports, and chooses the entry given.</summary>
    Private Shared Sub Choose(form As FenriNix.Main, index As Integer)
        ' No real drop-down opens here, so OnDropDown is raised by reflection to start the port
        ' scan. OnDropDownClosed after SelectedIndex is what the tests expect to trigger the
        ' connection to the chosen entry.
        GetType(ComboBox).GetMethod("OnDropDown", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form.PortComboBox, {EventArgs.Empty})
        form.PortComboBox.SelectedIndex = index
        GetType(ComboBox).GetMethod("OnDropDownClosed", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form.PortComboBox, {EventArgs.Empty})
    End Sub

    Private Shared Function Rows(form As FenriNix.Main) As String
        ' Gives name=value for each row in list order, joined by ';', for example
        ' Version=1.07;Gain=50.
        Return String.Join(";", form.ParameterListView.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & "=" & i.SubItems(1).Text))
    End Function

    ''' <summary>
    ''' The comm version is the third identity line that the controller's R answer sends. The
    ''' program must pick normal mode for C2.1 and Provalve mode for P1.0.
    ''' </summary>
    <TestCase("C2.1", False)>
    <TestCase("P1.0", True)>
    Public Sub StartReadsTheIdentityShowsTheScreenAndPicksTheMode(commVersion As String, provalve As Boolean)
        Dim form = StartOnLine(commVersion)
        ' The entry is named after the identity's first line, EC-210, followed by the port.
        Assert.That(form.PortComboBox.Text, [Is].EqualTo("EC-210 on " & Harness.LinePort))
        Assert.That(Harness.PrivateField(form, "ProvalveMode"), [Is].EqualTo(provalve))
        Assert.That(form.ScanDeviceCommVersion, [Is].EqualTo(commVersion))
    End Sub

    <TestCase("C2.1", False)>
    <TestCase("P1.0", True)>
    Public Sub PortDropDownFindsTheComPortsAndConnectsOnlyToOneNotInUse(commVersion As String, provalve As Boolean)
        Harness.Plug(commVersion)
        ' ln -sf makes /dev/COM8 a link to nothing. MonoPorts lists it because it matches COM*,
        ' but opening it fails, and the program shows that port as in use.
        System.Diagnostics.Process.Start("ln", "-sf /nonexistent /dev/COM8").WaitForExit()
        Try
            Dim form = Harness.StartProgram()
            Choose(form, 0)
            Harness.WaitForMessage("The selected port is already in use.  Please select a different port.")
            ' A refused port must leave SerialPort1 closed.
            Assert.That(form.SerialPort1.IsOpen, [Is].False)
            Choose(form, 1)
            Assert.That(form.PortComboBox.Items.Cast(Of Object).Select(Function(i) i.ToString()), [Is].EqualTo({"COM8 Is In Use", "EC-210 on " & Harness.LinePort}))
            Harness.WaitFor(Function() Harness.Display(form) = "Gain|50", "the device's screen")
            ' MonoSerialPort gives back the name without /dev, so it reads COM9.
            Assert.That(form.SerialPort1.PortName, [Is].EqualTo(Harness.LinePort))
            Assert.That(Harness.PrivateField(form, "ProvalveMode"), [Is].EqualTo(provalve))
        Finally
            ' The link is deleted even when the test fails, so later port scans do not list COM8.
            IO.File.Delete("/dev/COM8")
        End Try
    End Sub

    ''' <summary>
    ''' The expected screens follow the controller's menu. Locked, Down goes from Gain to Offset
    ''' (item 1). Unlocked, Up raises the value. Locked again, Up goes back to Gain.
    ''' </summary>
    <Test>
    Public Sub KeypadMovesThroughTheMenuAndEditsAnUnlockedSetting()
        Dim form = StartOnLine("C2.1")
        Press(form.DownButton)
        Harness.WaitFor(Function() Harness.Display(form) = "Offset|10", "Down to the next item")
        form.UnlockButton.PerformClick()
        Harness.WaitFor(Function() Harness.Display(form) = "Offset|[10]", "Unlock")
        Press(form.UpButton)
        Harness.WaitFor(Function() Harness.Display(form) = "Offset|[11]", "Up to raise the setting")
        ' The '-' key is delivered through the form's protected OnKeyPress, as a typed key would
        ' be, and must lower 11 back to 10.
        GetType(Form).GetMethod("OnKeyPress", BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {New KeyPressEventArgs("-"c)})
        Harness.WaitFor(Function() Harness.Display(form) = "Offset|[10]", "the - key to lower it")
        form.LockButton.PerformClick()
        Harness.WaitFor(Function() Harness.Display(form) = "Offset|10", "Lock")
        Press(form.UpButton)
        Harness.WaitFor(Function() Harness.Display(form) = "Gain|50", "Up to the previous item")
    End Sub

    <Test>
    Public Sub HeldDownButtonRepeatsUntilReleased()
        Dim form = StartOnLine("C2.1")
        Mouse(form.DownButton, "MouseDown")
        ' Ramp Up is two items below Gain, so reaching it proves that holding the button repeated
        ' the step.
        Harness.WaitFor(Function() Harness.Display(form) = "Ramp Up|20", "the held button to repeat")
        Mouse(form.DownButton, "MouseUp")
        ' The first pause lets steps already on the line arrive. The display must then stay the
        ' same for a further 1.5 s, which shows the repeat stopped at release.
        Harness.Pump(1500)
        Dim stopped = Harness.Display(form)
        Harness.Pump(1500)
        Assert.That(Harness.Display(form), [Is].EqualTo(stopped))
    End Sub

    <TestCase("C2.1")>
    <TestCase("P1.0")>
    Public Sub ReadFillsTheListWithEveryItemAndEnablesWriteSaveAndPrint(commVersion As String)
        Dim form = StartOnLine(commVersion)
        ReadAndWait(form, 1500)
        ' The version item comes first in the list even though the data block leaves it out.
        Assert.That(Rows(form), [Is].EqualTo("Version=1.07;Gain=50;Offset=10;Ramp Up=20;Ramp Down=20;Dither=5;Deadband=3"))
        ' No message box may appear during a read, even when the UI thread was busy.
        Assert.That(Harness.Messages, [Is].Empty)
        Assert.That(form.LabelPLDevice.Text, [Is].EqualTo("Device: EC-210"))
        Assert.That(form.LabelPLversion.Text, [Is].EqualTo("Version: 1.07"))
        Assert.That(form.LabelPLsource.Text, [Is].EqualTo("Source: EC-210 on " & Harness.LinePort))
        Assert.That(form.PLSaveButton.Enabled And form.PLPrintButton.Enabled)
    End Sub

    <Test>
    Public Sub WriteSendsTheListAndALaterReadShowsIt()
        Dim form = StartOnLine("C2.1")
        ReadAndWait(form)
        Dim written = Rows(form)
        ' The read leaves the device on the version item, item 6, so one Down wraps to Gain: (6 +
        ' 1 + 7) Mod 7 = 0.
        Press(form.DownButton)
        Harness.WaitFor(Function() Harness.Display(form) = "Gain|50", "Down from the version item")
        form.UnlockButton.PerformClick()
        Harness.WaitFor(Function() Harness.Display(form) = "Gain|[50]", "Unlock")
        Press(form.UpButton)
        Harness.WaitFor(Function() Harness.Display(form) = "Gain|[51]", "Up")
        form.LockButton.PerformClick()
        Harness.WaitFor(Function() Harness.Display(form) = "Gain|51", "Lock")
        ' The device now holds 51, but the list still says 50. Write must send the list, so the
        ' next read shows the rows from before.
        form.PLWriteButton.PerformClick()
        Harness.WaitFor(Function() Harness.Display(form) = "     WRITE|    COMPLETE", "the device's WRITE screen")
        ' Gives the write's exchange time to settle before the next read starts.
        Harness.Pump(500)
        ReadAndWait(form)
        Assert.That(Rows(form), [Is].EqualTo(written))
        Assert.That(Harness.Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub ReadWriteAndNoPortsRefuseWithoutADevice()
        ' No saved port and no /dev/COM* entry exist, so the scan can only offer No Ports.
        Dim form = Harness.StartProgram()
        Choose(form, 0)
        Assert.That(form.PortComboBox.Items.Cast(Of Object).Select(Function(i) i.ToString()), [Is].EqualTo({"No Ports"}))
        Assert.That(form.SerialPort1.IsOpen, [Is].False)
        form.PLReadButton.PerformClick()
        Harness.WaitForMessage("Device is not connected.")
        ' Write is disabled with an empty list, so its Click handler is run directly.
        Harness.RunHandler(form, "PLWriteButton_Click")
        Harness.WaitForMessage("No port is currently selected.")
        Assert.That(form.ParameterListView.Items.Count, [Is].EqualTo(0))
    End Sub

    <Test>
    Public Sub SilentDeviceFailsTheReadAndTheWriteTimesOut()
        ' The sleep command holds the line open but never answers, so the port is listed with an
        ' Unknown identity.
        Dim form = StartOnLine(Nothing)
        Assert.That(form.PortComboBox.Text, [Is].EqualTo("Unknown on " & Harness.LinePort))
        Harness.RunHandler(form, "PLWriteButton_Click")
        Harness.WaitForMessage("Nothing to write.  Please read from a controller or open a file first.")
        form.PLReadButton.PerformClick()
        Harness.WaitForMessage("Controller not responding.")
        Harness.WaitFor(Function() Harness.Display(form) = "      READ|     FAILED", "READ FAILED")
        ' A row and a ReadDataHexCount of 1 are set by hand so the write gets past its
        ' nothing-to-write check and reaches the silent line.
        form.ParameterListView.Items.Add(New ListViewItem({"Gain", "50"}))
        Harness.SetField(form, "ReadDataHexCount", 1)
        Harness.RunHandler(form, "PLWriteButton_Click")
        Harness.WaitForMessage("Write operation timed out.")
        Harness.WaitFor(Function() Harness.Display(form) = "     WRITE|     FAILED", "WRITE FAILED")
    End Sub

    <Test>
    Public Sub DeviceThatNeverStopsSendingIsListedAsUnknownAndAProvalveWriteToItTimesOut()
        Dim chatter = Path.Combine(Path.GetTempPath(), "fenrinix-chatter.sh")
        ' The script sends a form feed and Searching every 0.1 s forever, so the line never falls
        ' quiet.
        File.WriteAllText(chatter, "while printf '\fSearching\r'; do sleep 0.1; done" & vbLf)
        Harness.PlugDevice("sh " & chatter)
        Dim form = Harness.StartProgram()
        Dim rescued = False
        ' Ends a wait that would never end, as the device falling quiet would, so the test can fail.
        Using rescue As New System.Threading.Timer(Sub()
                                                       rescued = True
                                                       Harness.Unplug()
                                                       form.ReadyForRead = True
                                                       Harness.SetField(form, "TimeSinceLastRX", 10)
                                                   End Sub, Nothing, 25000, Threading.Timeout.Infinite)
            Choose(form, 0)
            Assert.That(form.PortComboBox.Items.Cast(Of Object).Select(Function(i) i.ToString()), [Is].EqualTo({"Unknown on " & Harness.LinePort}))
            Assert.That(form.SerialPort1.IsOpen)
            ' ProvalveMode is set by hand because no identity was read, so the write takes the
            ' Provalve path.
            Harness.SetField(form, "ProvalveMode", True)
            form.ParameterListView.Items.Add(New ListViewItem({"Gain", "50"}))
            Harness.SetField(form, "ReadDataHexCount", 1)
            Harness.RunHandler(form, "PLWriteButton_Click")
            Harness.WaitForMessage("Write operation timed out.")
        End Using
        ' The write must time out by itself while the chatter goes on. If the rescue ran, the
        ' write had waited for a quiet line.
        Assert.That(rescued, [Is].False)
    End Sub
End Class
