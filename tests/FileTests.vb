Imports System.IO

''' <summary>Jobs 6, 7, 8 and 10: open, save and print settings, and the registration's refusals.</summary>
<TestFixture>
Public Class FileTests
    ''' <summary>
    ''' Set anew before each test.
    ''' </summary>
    Private Folder As String

    ''' <summary>A new folder for each test; the folders stay, since the program saves the last one it used.</summary>
    <SetUp>
    Public Sub MakeFolder()
        ' The GUID in format N has no dashes, so every test gets a distinct folder under the temp
        ' path.
        Folder = Path.Combine(Path.GetTempPath(), "fenrinix-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Folder)
    End Sub

    <TearDown>
    Public Sub CloseProgram()
        FenriNix.My.MyProject.Forms.Main.Close()
    End Sub

    ''' <summary>A settings file as the program writes it, with the given number of rows.</summary>
    Private Function SettingsFile(rows As Integer) As String
        Dim file = Path.Combine(Folder, "device.wtf")
        Dim text As New Text.StringBuilder("""BelvaRen Settings"",""4.0""" & vbCrLf)
        For i As Integer = 1 To rows
            text.Append("""Setting " & i & """,""" & (i * 3) & """" & vbCrLf)
        Next
        text.Append(vbCrLf & """EC-210""" & vbCrLf & """1.07""" & vbCrLf & """C2.1""" & vbCrLf)
        For i As Integer = 1 To rows
            text.Append("""" & (i * 3).ToString("X2") & """" & vbCrLf)
        Next
        IO.File.WriteAllText(file, text.ToString())
        Return file
    End Function

    Private Shared Sub Open(form As FenriNix.Main, file As String)
        ' Must be set before the click, because the Answerer timer types it into the dialog the
        ' click opens.
        Harness.FileAnswer = file
        form.PLOpenButton.PerformClick()
    End Sub

    Private Shared Function Contents(form As FenriNix.Main) As String
        Dim rows = form.ParameterListView.Items.Cast(Of ListViewItem).Select(Function(i) i.SubItems(0).Text & "=" & i.SubItems(1).Text)
        ' The hex array can be longer than the data held, so only its first ReadDataHexCount
        ' entries are compared.
        Dim hex = CType(Harness.PrivateField(form, "ReadDataHex"), String()).Take(CInt(Harness.PrivateField(form, "ReadDataHexCount")))
        ' Rows, identity and hex data go into one string, so a single equality shows that a reopen
        ' restored all three.
        Return String.Join(";", rows) & "|" & form.DeviceCode & "|" & form.DeviceVersion & "|" & form.DeviceCommVersion & "|" & String.Join(";", hex)
    End Function

    <Test>
    Public Sub SavedListOpensAgainWithTheSameRowsIdentityAndData()
        Dim form = Harness.StartProgram()
        Open(form, SettingsFile(3))
        Dim opened = Contents(form)
        Assert.That(opened, [Is].EqualTo("Setting 1=3;Setting 2=6;Setting 3=9|EC-210|1.07|C2.1|03;06;09"))
        ' The label shows a relative path with a backslash, ..\device.wtf, even on Linux.
        Harness.WaitFor(Function() form.LabelPLsource.Text = "Source: File ..\device.wtf", "the Source label")
        Assert.That(form.LabelPLDevice.Text, [Is].EqualTo("Device: EC-210"))
        Assert.That(form.PLWriteButton.Enabled And form.PLSaveButton.Enabled And form.PLPrintButton.Enabled)
        Dim saved = Path.Combine(Folder, "copy.wtf")
        Harness.FileAnswer = saved
        form.PLSaveButton.PerformClick()
        Harness.WaitFor(Function() Harness.Display(form) = "      SAVE|    COMPLETE", "SAVE COMPLETE")
        ' Clearing the list first makes the second Contents come from the saved copy alone.
        form.ParameterListView.Items.Clear()
        Open(form, saved)
        Assert.That(Contents(form), [Is].EqualTo(opened))
        ' IniFolder keeps the folder last used, which is why SetUp makes a new folder for every
        ' test.
        Assert.That(Harness.PrivateField(form, "IniFolder"), [Is].EqualTo(Folder))
        Assert.That(Harness.Messages, [Is].Empty)
    End Sub

    <Test>
    Public Sub OpenRefusesAnotherFormatOrATruncatedFileAndOpensTheNextOne()
        Dim form = Harness.StartProgram()
        Open(form, SettingsFile(2))
        Dim opened = Contents(form)
        Dim other = Path.Combine(Folder, "other.wtf")
        ' The file has only another program's header line. It must be refused and leave the loaded
        ' list as it was.
        IO.File.WriteAllText(other, """Some Other Program"",""1.0""" & vbCrLf)
        Open(form, other)
        Harness.WaitForMessage("The selected file is not the correct format.")
        Assert.That(Contents(form), [Is].EqualTo(opened))
        Harness.WaitFor(Function() Harness.Display(form) = "   FILE OPEN|    FAILED", "FILE OPEN FAILED")
        Dim truncated = Path.Combine(Folder, "truncated.wtf")
        ' Keeps only the header and the first row, cutting the file before the identity and hex
        ' data.
        File.WriteAllLines(truncated, File.ReadAllLines(SettingsFile(2)).Take(2))
        ' Clearing Messages makes the wait below see the second refusal, not the first one still
        ' recorded.
        Harness.Messages.Clear()
        Open(form, truncated)
        Harness.WaitForMessage("The selected file is not the correct format.")
        ' After two refusals a valid file still opens with the same contents.
        Open(form, SettingsFile(2))
        Assert.That(Contents(form), [Is].EqualTo(opened))
    End Sub

    <Test>
    Public Sub CancelledDialogsLeaveTheListAndSayCancelled()
        Dim form = Harness.StartProgram()
        Open(form, SettingsFile(2))
        ' A FileAnswer of Nothing makes the Answerer press Cancel.
        Open(form, Nothing)
        Harness.WaitFor(Function() Harness.Display(form) = "   OPEN FILE|   CANCELLED", "OPEN FILE CANCELLED")
        ' FileAnswer is still Nothing, so the save dialog is cancelled too.
        form.PLSaveButton.PerformClick()
        Harness.WaitFor(Function() Harness.Display(form) = "   SAVE FILE|   CANCELLED", "SAVE FILE CANCELLED")
        Assert.That(form.ParameterListView.Items.Count, [Is].EqualTo(2))
        ' Only device.wtf is in the folder, so the cancelled save wrote nothing.
        Assert.That(Directory.GetFiles(Folder), [Has].Length.EqualTo(1))
    End Sub

    <Test>
    Public Sub SaveAndPrintRefuseAnEmptyList()
        Dim form = Harness.StartProgram()
        ' Save and Print stay disabled with an empty list, so their handlers are called directly.
        Harness.RunHandler(form, "PLSaveButton_Click")
        Harness.WaitForMessage("Nothing to save.  Please read from a controller or open a file first.")
        Harness.RunHandler(form, "PLPrintButton_Click")
        Harness.WaitForMessage("Nothing to print.  Please read from a controller or open a file first.")
    End Sub

    <Test>
    Public Sub PrintFillsTheHeaderAndPrints26RowsAPage()
        Dim form = Harness.StartProgram()
        ' With 30 rows and 26 rows to a page, the preview has two pages.
        Open(form, SettingsFile(30))
        form.RegName = "Ada Lovelace"
        form.RegCompany = "Analytical Engines"
        form.PLPrintButton.PerformClick()
        Dim print = FenriNix.My.MyProject.Forms.Print
        Assert.That(print.Visible)
        ' The title box takes the first row's name.
        Assert.That(print.PrintTitleTextBox.Text, [Is].EqualTo("Setting 1"))
        Assert.That(print.PrintUserTextBox.Text, [Is].EqualTo("Ada Lovelace"))
        Assert.That(print.PrintCompanyTextBox.Text, [Is].EqualTo("Analytical Engines"))
        Assert.That(print.PrintDateTextBox.Text, [Is].EqualTo(Date.Today.ToShortDateString))
        Dim rowsPrinted As New List(Of Integer)
        ' The test expects dataIndex to be read after each page is drawn: 26 after the first page,
        ' 30 after the second.
        AddHandler print.PrintDocument1.PrintPage, Sub(s, e) rowsPrinted.Add(CInt(Harness.PrivateField(print, "dataIndex")))
        ' The Answerer closes the preview window only once PreviewDone is set. Without this
        ' handler the modal preview would never return.
        AddHandler print.PrintDocument1.EndPrint, Sub(s, e) Harness.PreviewDone = True
        Harness.PreviewDone = False
        print.btnPreview.PerformClick()
        Assert.That(rowsPrinted, [Is].EqualTo({26, 30}))
    End Sub

    <Test>
    Public Sub PreviewShowsThePagesEachTimeAndAPrintAfterItSendsOneJobToThePrinter()
        Dim form = Harness.StartProgram()
        Open(form, SettingsFile(3))
        Dim print = FenriNix.My.MyProject.Forms.Print
        AddHandler print.PrintDocument1.EndPrint, Sub(s, e) Harness.PreviewDone = True
        ' A second preview must also show one page. MonoPrintDocument gives the document a
        ' standard controller back after each job, and without that a repeat preview would draw
        ' into the earlier preview's controller.
        For Each time In {1, 2}
            form.PLPrintButton.PerformClick()
            Harness.PreviewDone = False
            Harness.PreviewPages = 0
            print.btnPreview.PerformClick()
            Assert.That(Harness.PreviewPages, [Is].EqualTo(1), "preview " & time)
        Next
        Dim before = CompletedJobs()
        form.PLPrintButton.PerformClick()
        print.btnPrint.PerformClick()
        ' The job must complete on the PDF queue, and two more seconds of pumping would reveal a
        ' second job.
        Harness.WaitFor(Function() CompletedJobs() > before, "a completed job on the PDF queue")
        Harness.Pump(2000)
        Assert.That(CompletedJobs(), [Is].EqualTo(before + 1))
    End Sub

    Private Shared Function CompletedJobs() As Integer
        ' lpstat prints one line per completed job on the PDF queue, so the number of lines is the
        ' job count.
        Dim info As New ProcessStartInfo("lpstat", "-W completed -o PDF") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using lpstat = System.Diagnostics.Process.Start(info)
            Return lpstat.StandardOutput.ReadToEnd().Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
        End Using
    End Function

    <Test>
    Public Sub WrongRegistrationCodeGivesLiteWhichRefusesSaveAndPrint()
        Dim form = Harness.StartProgram()
        ' The brand is set and the About form dropped first, so the new About form is built with
        ' the Register button shown.
        form.Brand = FenriNix.Main.BrandType.BelvaRen
        FenriNix.My.MyProject.Forms.About = Nothing
        form.AboutButton.PerformClick()
        Dim about = FenriNix.My.MyProject.Forms.About
        Assert.That(about.RegisterButton.Visible)
        about.RegisterButton.PerformClick()
        Dim registration = FenriNix.My.MyProject.Forms.Registration
        ' Lets the registration form open before its boxes are filled.
        Harness.Pump(300)
        registration.RegNameTextBox.Text = "Ada Lovelace"
        registration.RegCompanyTextBox.Text = "Analytical Engines"
        registration.RegCodeTextBox.Text = "ABCDEFGH12"
        registration.OKButton.PerformClick()
        Harness.WaitForMessage("Registration code not valid. Registered as lite version. Some functions will not be available.")
        Assert.That(form.RegistrationLevel, [Is].EqualTo(FenriNix.Main.RegistrationType.Lite))
        Assert.That(form.Text, [Is].EqualTo("BelvaRen SAMlite"))
        Assert.That(about.LabelTitle.Text, [Is].EqualTo("BelvaRen Controls SAMlite"))
        Assert.That(about.RegInfo.Text, [Is].EqualTo("Not Registered"))
        Assert.That(form.CalibrateButton.Visible, [Is].False)
        Open(form, SettingsFile(2))
        Assert.That(form.PLWriteButton.Enabled)
        ' The lite version keeps Write enabled but disables Save and Print. Their handlers are run
        ' directly to check the refusal messages.
        Assert.That(form.PLSaveButton.Enabled Or form.PLPrintButton.Enabled, [Is].False)
        Harness.RunHandler(form, "PLSaveButton_Click")
        Harness.WaitForMessage("Saving is not available in the lite version.")
        Harness.RunHandler(form, "PLPrintButton_Click")
        Harness.WaitForMessage("Printing is not available in the lite version.")
        about.OKButton.PerformClick()
    End Sub
End Class
