Imports System.IO
Imports Microsoft.Win32

''' <summary>Jobs 1 (without a device), 9, 12 and 14: the start, About, Help and Close.</summary>
<TestFixture>
Public Class StartTests
    <TearDown>
    Public Sub CloseProgram()
        FenriNix.My.MyProject.Forms.Main.Close()
    End Sub

    <Test>
    Public Sub StartShowsTheDefaultMainFormTitledWithTheBrandAndAskingForAPort()
        Dim form = Harness.StartProgram()
        Assert.That(form, [Is].SameAs(FenriNix.My.MyProject.Forms.Main))
        Assert.That(form.Visible)
        Assert.That(form.Text, [Is].EqualTo("ELRANO SAM"))
        Assert.That(Harness.Display(form), [Is].EqualTo(" Select a port|   to begin"))
        ' Or joins the three Enabled flags, so this fails if any one of writing, saving or
        ' printing is enabled before a port is chosen.
        Assert.That(form.PLWriteButton.Enabled Or form.PLSaveButton.Enabled Or form.PLPrintButton.Enabled, [Is].False)
    End Sub

    <Test>
    Public Sub AboutShowsTheBrandTextsAndOkHidesItUntilShownAgain()
        Dim form = Harness.StartProgram()
        form.AboutButton.PerformClick()
        Dim about = FenriNix.My.MyProject.Forms.About
        Assert.That(about.Visible)
        Assert.That(about.LabelTitle.Text, [Is].EqualTo("Granite Peak Systems SAM"))
        Assert.That(about.LabelSubtitle.Text, [Is].EqualTo("Setup and Monitoring Software"))
        Assert.That(about.LabelCopyright.Text, [Is].EqualTo("Copyright 2014 Granite Peak Systems"))
        Assert.That(about.LabelVersion.Text, [Is].EqualTo("Version 1.0"))
        Assert.That(about.RegisterButton.Visible, [Is].False)
        about.OKButton.PerformClick()
        Assert.That(about.Visible, [Is].False)
        ' Holding the same about instance shows that OK only hid the form, and the next About
        ' click shows that instance again.
        form.AboutButton.PerformClick()
        Assert.That(about.Visible)
        ' About is left hidden when the test ends.
        about.OKButton.PerformClick()
    End Sub

    <Test>
    Public Sub HelpHandsTheBrandsHelpFileToTheDesktopsOpener()
        ' A unique temp folder holds a fake xdg-open script, and putting it first on PATH makes
        ' the program's help launch run that script instead of the desktop's real opener.
        Dim opener = Path.Combine(Path.GetTempPath(), "fenrinix-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(opener)
        ' The script writes its first argument to out and then renames out to opened, so opened
        ' only appears once the path is fully written and the wait below cannot read it
        ' half-finished.
        File.WriteAllText(Path.Combine(opener, "xdg-open"), "#!/bin/sh" & vbLf & "printf '%s' ""$1"" > """ & opener & "/out"" && mv """ & opener & "/out"" """ & opener & "/opened""" & vbLf)
        ' The script must be executable, or the shell cannot run it from PATH.
        System.Diagnostics.Process.Start("chmod", "+x " & Path.Combine(opener, "xdg-open")).WaitForExit()
        Dim searchPath = Environment.GetEnvironmentVariable("PATH")
        Environment.SetEnvironmentVariable("PATH", opener & Path.PathSeparator & searchPath)
        Try
            Dim form = Harness.StartProgram()
            form.HelpButton.PerformClick()
            ' The opener may run after the click returns, so WaitFor polls until the script has
            ' produced opened.
            Harness.WaitFor(Function() File.Exists(Path.Combine(opener, "opened")), "xdg-open")
            Dim opened = File.ReadAllText(Path.Combine(opener, "opened"))
            Assert.That(opened, [Is].EqualTo(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "help", "ELRANO SAM Quick Start Guide.pdf")))
            Assert.That(File.Exists(opened))
            ' Pumping messages for a while before the last check shows that opening help left the
            ' main form shown and not disposed.
            Harness.Pump(300)
            Assert.That(form.Visible And Not form.IsDisposed)
        Finally
            ' PATH is restored even when an assertion fails, so later tests use the real opener.
            Environment.SetEnvironmentVariable("PATH", searchPath)
        End Try
    End Sub

    <Test>
    Public Sub CloseSavesPortAndFolderThatTheNextStartReads()
        Dim form = Harness.StartProgram()
        ' Port and IniFolder are set directly, so the test checks what Close writes rather than
        ' how a user chooses them.
        form.SerialPort1.PortName = "COM7"
        Harness.SetField(form, "IniFolder", "/tmp/settings")
        form.Close()
        Assert.That(Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "Port", Nothing), [Is].EqualTo("COM7"))
        Assert.That(Registry.GetValue("HKEY_CURRENT_USER\Software\DrareFen", "IniFolder", Nothing), [Is].EqualTo("/tmp/settings"))
        ' StartAsSaved starts a different main form that reads the saved values back into its
        ' private IniPort and IniFolder.
        Dim nextStart = Harness.StartAsSaved()
        Assert.That(nextStart, [Is].Not.SameAs(form))
        Assert.That(Harness.PrivateField(nextStart, "IniPort"), [Is].EqualTo("COM7"))
        Assert.That(Harness.PrivateField(nextStart, "IniFolder"), [Is].EqualTo("/tmp/settings"))
    End Sub
End Class
