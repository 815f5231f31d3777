''' <summary>
''' A command interpreter (the one named by the environment variable ComSpec: cmd.exe on Windows,
''' /bin/sh on Linux) with redirected standard input, that runs the command lines written to it.
''' </summary>
Public Class CmdShell
    Private theProcess As Process

    Public Sub New()
        Dim sShell As String = Environment.GetEnvironmentVariable("ComSpec")
        If String.IsNullOrEmpty(sShell) Then sShell = "cmd.exe"
        Dim psi As New ProcessStartInfo(sShell)
        psi.UseShellExecute = False
        psi.RedirectStandardInput = True
        psi.CreateNoWindow = True
        theProcess = Process.Start(psi)
        theProcess.StandardInput.AutoFlush = True
    End Sub

    Public Sub Write(ByVal sLine As String)
        theProcess.StandardInput.WriteLine(sLine)
    End Sub

    Public Function getId() As Integer
        Return theProcess.Id
    End Function

    ''' <summary>
    ''' Ends the interpreter and the programs it started.
    ''' </summary>
    Public Sub kill()
        Try
            If Environment.OSVersion.Platform = PlatformID.Unix Then
                Process.Start("pkill", "-KILL -P " & theProcess.Id).WaitForExit()
            Else
                Process.Start("taskkill", "/F /T /PID " & theProcess.Id).WaitForExit()
            End If
            If Not theProcess.HasExited Then theProcess.Kill()
        Catch ex As Exception
            log("CmdShell.kill: " & ex.Message)
        End Try
    End Sub
End Class
