' Stand-in for WScript.Shell of the Windows Script Host, outside code that can't be had here.
' CreateObject("WScript.Shell") finds this class by its ProgId. Only Run is called (BelmeTec's
' ApplicationRun rules): it starts the command line and, when asked, waits for it to end.

<System.Runtime.InteropServices.ProgId("WScript.Shell")> _
Public Class Shell

    ''' <summary>
    ''' Starts a command line: a program, quoted when its path holds spaces, then its arguments.
    ''' WindowStyle 0 hides the window. With WaitOnReturn the exit code is returned, else 0.
    ''' </summary>
    Public Function Run(ByVal Command As String, Optional ByVal WindowStyle As Integer = 1, Optional ByVal WaitOnReturn As Boolean = False) As Integer
        Dim Program As String, Arguments As String
        Command = Command.Trim
        ' The program's own paths pass through MONO_IOMAP; the started program gets this system's.
        If IO.Path.DirectorySeparatorChar = "/"c Then Command = Command.Replace("\"c, "/"c)
        If Command.StartsWith("""") Then
            Dim Closing As Integer = Command.IndexOf(""""c, 1)
            If Closing < 0 Then Closing = Command.Length
            Program = Command.Substring(1, Closing - 1)
            Arguments = Command.Substring(Math.Min(Closing + 1, Command.Length))
        Else
            Dim Space As Integer = Command.IndexOf(" "c)
            If Space < 0 Then Space = Command.Length
            Program = Command.Substring(0, Space)
            Arguments = Command.Substring(Space)
        End If

        Dim StartInfo As New Diagnostics.ProcessStartInfo(Program, Arguments.Trim)
        StartInfo.UseShellExecute = False
        StartInfo.CreateNoWindow = (WindowStyle = 0)
        Using Started As Diagnostics.Process = Diagnostics.Process.Start(StartInfo)
            If Not WaitOnReturn Then Return 0
            Started.WaitForExit()
            Return Started.ExitCode
        End Using
    End Function
End Class
