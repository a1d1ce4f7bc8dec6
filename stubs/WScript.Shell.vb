' Stands in for the Windows Script Host's WScript.Shell object, which has no COM server here: Run alone.
Namespace Global.WScript
    Public Class Shell
        ''' <summary>
        ''' A "cmd /c" line runs in /bin/sh in the current folder; any other command is a document or
        ''' folder, handed to the desktop's opener, xdg-open. Returns the exit code where it waits,
        ''' else 0.
        ''' </summary>
        Public Function Run(ByVal command As String, Optional ByVal windowStyle As Integer = 1, Optional ByVal wait As Boolean = False) As Integer
            Dim oStart As ProcessStartInfo
            If command.StartsWith("cmd /c ") Then
                command = command.Substring(7)
                ' As cmd does, the outer pair of quotes is dropped.
                If command.StartsWith("""") AndAlso command.EndsWith("""") Then
                    command = command.Substring(1, command.Length - 2)
                End If
                ' Backslashes are Windows path separators; the line goes to sh in single quotes.
                oStart = New ProcessStartInfo("/bin/sh", "-c '" & command.Replace("\", "/").Replace("'", "'\''") & "'")
            Else
                oStart = New ProcessStartInfo("xdg-open", """" & command.Replace("""", "").Replace("\", "/") & """")
            End If
            oStart.UseShellExecute = False
            Dim oProcess As Process = Process.Start(oStart)
            If Not wait Then Return 0
            oProcess.WaitForExit()
            Return oProcess.ExitCode
        End Function
    End Class
End Namespace
