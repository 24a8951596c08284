' Stand-in for one member of System.Diagnostics.Process that fails here: Mono 6.8's Process.Start of a
' document (shell execute) throws Win32Exception "Access denied" for any file that is not executable, and
' the help paths that Main builds have "\" where Linux has "/". In the program's root namespace, this
' Start takes Main's Process.Start calls and hands the file, with the platform's separator, to the
' desktop's opener, xdg-open (Debian's xdg-utils), started without the shell.
Public Class Process
    Public Shared Sub Start(ByVal fileName As String)
        Dim opener As New ProcessStartInfo("xdg-open", """" & fileName.Replace("\"c, IO.Path.DirectorySeparatorChar) & """")
        opener.UseShellExecute = False
        System.Diagnostics.Process.Start(opener)
    End Sub
End Class
