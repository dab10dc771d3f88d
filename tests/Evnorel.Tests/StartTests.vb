Public Class StartTests

    ' The program run from a working folder whose path holds "evnorel": with no spactkey it shows
    ' "Non trovata directory di lavoro", with a damaged one the licence message, and either way it
    ' ends once the message is answered. It runs in a process of its own, on a display of its own
    ' so that no other test's window is taken for its message.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub TheStartStopsAtItsMessage(ByVal chiaveDanneggiata As Boolean)
        Dim cartella As String = If(chiaveDanneggiata, WorkingFolder(), Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "evnorel"))
        Dim finestra As String = ""
        Directory.CreateDirectory(cartella)

        Using x As Process = Process.Start(New ProcessStartInfo("Xvfb", "-displayfd 1 -screen 0 1024x768x24 -nolisten tcp") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            Dim schermo As String = ":" & x.StandardOutput.ReadLine()
            Dim psi As New ProcessStartInfo("mono", """" & New Uri(GetType(EvnorelMenu.frmevnoRel).Assembly.CodeBase).LocalPath & """")
            psi.WorkingDirectory = cartella
            psi.UseShellExecute = False
            psi.EnvironmentVariables("DISPLAY") = schermo
            psi.EnvironmentVariables("MONO_IOMAP") = "all"
            psi.EnvironmentVariables("LANG") = "it_IT.UTF-8"
            Using p As Process = Process.Start(psi)
                Try
                    For i = 1 To 60
                        finestra = Xdotool(schermo, "search --onlyvisible --name ^EvnorelMenu$")
                        If finestra <> "" OrElse p.HasExited Then Exit For
                        Threading.Thread.Sleep(500)
                    Next
                    Assert.False(p.HasExited)
                    Assert.NotEqual("", finestra)
                    Xdotool(schermo, "windowfocus --sync " & Split(finestra, vbLf)(0) & " key Return")
                    Assert.True(p.WaitForExit(20000))
                Finally
                    If Not p.HasExited Then p.Kill()
                    x.Kill()
                End Try
            End Using
        End Using
    End Sub

    Private Function Xdotool(ByVal schermo As String, ByVal argomenti As String) As String
        Dim psi As New ProcessStartInfo("xdotool", argomenti)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.EnvironmentVariables("DISPLAY") = schermo
        Using p As Process = Process.Start(psi)
            Xdotool = p.StandardOutput.ReadToEnd().Trim()
            p.WaitForExit()
        End Using
    End Function

End Class
