Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Microsoft.Win32

<Assembly: Apartment(ApartmentState.STA)>

''' <summary>
''' What the tests share: the program's own start, waiting while the UI thread pumps, a timer that
''' answers each modal window the program opens (message boxes are recorded), and the serial line
''' with the controller stand-in of stubs/ on it.
''' </summary>
<SetUpFixture>
Public Class Harness
    ''' <summary>The line's port as the program names it; the pseudo-terminal is linked at /dev/COM9.</summary>
    Public Const LinePort As String = "COM9"
    Public Shared ReadOnly Messages As New List(Of String)
    ''' <summary>The path typed into the next file dialog; Nothing cancels it. Print dialogs are answered OK.</summary>
    Public Shared FileAnswer As String
    Public Shared PreviewDone As Boolean
    ''' <summary>How many pages the last print preview closed here showed.</summary>
    Public Shared PreviewPages As Integer
    Private Shared WithEvents Answerer As System.Windows.Forms.Timer
    Private Shared LineProcess As System.Diagnostics.Process

    <OneTimeSetUp>
    Public Sub StartAnswerer()
        Answerer = New System.Windows.Forms.Timer With {.Interval = 100, .Enabled = True}
    End Sub

    <OneTimeTearDown>
    Public Sub StopLine()
        Harness.Unplug()
        DropForms()
    End Sub

    Private Shared Sub Answer(sender As Object, e As EventArgs) Handles Answerer.Tick
        Dim hidden = BindingFlags.Instance Or BindingFlags.NonPublic
        For Each form As Form In Application.OpenForms.Cast(Of Form).ToArray()
            If Not form.Visible Then Continue For
            If form.GetType().Name = "MessageBoxForm" Then
                SyncLock Messages
                    Messages.Add(CStr(form.GetType().GetField("msgbox_text", hidden).GetValue(form)))
                End SyncLock
                form.BeginInvoke(New MethodInvoker(AddressOf form.Close))
            ElseIf form.GetType().Name = "DialogForm" Then
                Dim dialog = form.GetType().GetField("owner", hidden).GetValue(form)
                If TypeOf dialog Is PrintDialog Then
                    CType(GetType(PrintDialog).GetField("accept_button", hidden).GetValue(dialog), Button).PerformClick()
                    Continue For
                End If
                Dim field = Function(name As String) GetType(FileDialog).GetField(name, hidden).GetValue(dialog)
                If FileAnswer Is Nothing Then
                    CType(field("cancelButton"), Button).PerformClick()
                Else
                    CType(field("fileNameComboBox"), ComboBox).Text = FileAnswer
                    CType(field("openSaveButton"), Button).PerformClick()
                End If
            ElseIf TypeOf form Is PrintPreviewDialog AndAlso PreviewDone Then
                Dim preview = form.Controls.OfType(Of PrintPreviewControl)().First()
                PreviewPages = CType(GetType(PrintPreviewControl).GetField("page_infos", hidden).GetValue(preview), Array).Length
                form.Close()
            End If
        Next
    End Sub

    ''' <summary>Sets the saved Port (Nothing removes it), then starts the program as its start does.</summary>
    Public Shared Function StartProgram(Optional port As String = Nothing) As FenriNix.Main
        Using key = Registry.CurrentUser.CreateSubKey("Software\DrareFen")
            If port Is Nothing Then key.DeleteValue("Port", False) Else key.SetValue("Port", port)
        End Using
        Return StartAsSaved()
    End Function

    ''' <summary>Starts the program as its start does, with the settings as they were saved.</summary>
    Public Shared Function StartAsSaved() As FenriNix.Main
        Messages.Clear()
        DropForms()
        Dim app As New FenriNix.My.MyApplication()
        Dim appType = GetType(Microsoft.VisualBasic.ApplicationServices.WindowsFormsApplicationBase)
        Dim hidden = BindingFlags.Instance Or BindingFlags.NonPublic
        appType.GetMethod("OnCreateMainForm", hidden).Invoke(app, Nothing)
        Dim form = CType(appType.GetProperty("MainForm", hidden).GetValue(app), FenriNix.Main)
        form.Show()
        Pump(300)
        Return form
    End Function

    Public Shared Sub Pump(milliseconds As Integer)
        Dim until = DateTime.Now.AddMilliseconds(milliseconds)
        WaitFor(Function() DateTime.Now >= until, "the end of a pause")
    End Sub

    ''' <summary>Disposes the other forms, as the end of a run of the program would.</summary>
    Private Shared Sub DropForms()
        FenriNix.My.MyProject.Forms.About = Nothing
        FenriNix.My.MyProject.Forms.Print = Nothing
        FenriNix.My.MyProject.Forms.Registration = Nothing
    End Sub

    ''' <summary>Pumps until the condition holds; fails the test after the given seconds.</summary>
    Public Shared Sub WaitFor(condition As Func(Of Boolean), what As String, Optional seconds As Integer = 15)
        Dim until = DateTime.Now.AddSeconds(seconds)
        While Not condition()
            If DateTime.Now > until Then Assert.Fail("Timed out waiting for " & what & "; messages: " & String.Join(" / ", Messages))
            Application.DoEvents()
            Thread.Sleep(10)
        End While
    End Sub

    Public Shared Sub WaitForMessage(text As String)
        WaitFor(Function()
                    SyncLock Messages
                        Return Messages.Contains(text)
                    End SyncLock
                End Function, "message """ & text & """")
    End Sub

    Public Shared Function Display(form As FenriNix.Main) As String
        Return form.UIDisplayListBox.Items(0).ToString() & "|" & form.UIDisplayListBox.Items(1).ToString()
    End Function

    ''' <summary>
    ''' Links a pseudo-terminal at /dev/LinePort to the controller stand-in started with the comm version
    ''' given, or to a program that never answers when commVersion is Nothing.
    ''' </summary>
    Public Shared Sub Plug(commVersion As String)
        Dim stubs = Path.GetFullPath(Path.Combine(TestContext.CurrentContext.TestDirectory, "..", "..", "..", "..", "stubs"))
        PlugDevice(If(commVersion Is Nothing, "sleep 600",
                      "mono " & Path.Combine(stubs, "Controller", "bin", "Release", "net48", "Controller.exe") & " " & commVersion))
    End Sub

    ''' <summary>Links a pseudo-terminal at /dev/LinePort to the device command given.</summary>
    Public Shared Sub PlugDevice(device As String)
        Unplug()
        LineProcess = System.Diagnostics.Process.Start(New ProcessStartInfo("socat", "pty,raw,echo=0,link=/dev/" & LinePort & " EXEC:""" & device & """") With {.UseShellExecute = False})
        WaitFor(Function() File.Exists("/dev/" & LinePort), "the line at /dev/" & LinePort)
        Thread.Sleep(500)
    End Sub

    Public Shared Sub Unplug()
        If LineProcess IsNot Nothing AndAlso Not LineProcess.HasExited Then
            LineProcess.Kill()
            LineProcess.WaitForExit()
        End If
        File.Delete("/dev/" & LinePort)
        LineProcess = Nothing
    End Sub

    ''' <summary>Runs a button's Click handler, for a button that the program keeps disabled at that point.</summary>
    Public Shared Sub RunHandler(form As Form, handler As String)
        form.GetType().GetMethod(handler, BindingFlags.Instance Or BindingFlags.NonPublic).Invoke(form, {form, EventArgs.Empty})
    End Sub

    Public Shared Sub SetField(target As Object, name As String, value As Object)
        target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).SetValue(target, value)
    End Sub

    Public Shared Function PrivateField(target As Object, name As String) As Object
        Return target.GetType().GetField(name, BindingFlags.Instance Or BindingFlags.NonPublic).GetValue(target)
    End Function
End Class
