Imports System.Net
Imports System.Net.Sockets

''' <summary>The update check at start (frmevnoRel.GetUpdates, run by the Load when app.config's canUpdate is 1),
''' against an FTP server of this machine (Debian's python3-pyftpdlib) and a stand-in updater that records its command
''' line in the working folder. The start runs in a process of its own and stops at the licence check.</summary>
<Collection("odbc")>
Public Class UpdateTests

    <Theory>
    <InlineData("Setup-1;Setup" & vbLf & "1.4;Menu", "")>
    <InlineData("Setup-1;Setup" & vbLf & "1.5;Menu", "/pr:client /ty:backup /id:1.5.zip")>
    <InlineData("Setup-2;Setup" & vbLf & "1.5;Menu", "/pr:client")>
    Public Sub TheStartRunsTheUpdaterWhenTheRemoteHistoryDiffers(ByVal remota As String, ByVal comando As String)
        Dim cartella = WorkingFolder(), radice = Path.Combine(cartella, "ftp")
        Dim l As New TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim porta = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Directory.CreateDirectory(Path.Combine(radice, "aggiornamenti"))
        File.WriteAllText(Path.Combine(radice, "aggiornamenti", "history.txt"), remota)
        Directory.CreateDirectory(Path.Combine(cartella, "Updates"))
        File.WriteAllText(Path.Combine(cartella, "Updates", "history.txt"), "Setup-1;Setup" & vbLf & "1.4;Menu")
        ' The stand-in updater: in the working folder's Updater, whose config the check reads, and beside the program
        ' (Evnorel.Tests.exe in its process), from where the check starts it; it records in the working folder.
        For Each d In {Path.Combine(cartella, "Updater"), Path.Combine(Path.GetDirectoryName(New Uri(GetType(UpdateTests).Assembly.CodeBase).LocalPath), "Updater")}
            Directory.CreateDirectory(d)
            File.WriteAllText(Path.Combine(d, "Elvelix.Updater.exe"), "#!/bin/sh" & vbLf & "echo ""$@"" > updater.txt" & vbLf)
            Process.Start("chmod", "+x " & Path.Combine(d, "Elvelix.Updater.exe")).WaitForExit()
        Next
        File.WriteAllText(Path.Combine(cartella, "Updater", "Elvelix.Updater.exe.config"),
            "<configuration><appSettings><add key=""Protocollo"" value=""FTP""/><add key=""RemoteUpdatePath"" value=""aggiornamenti""/>" &
            "<add key=""Server"" value=""127.0.0.1""/><add key=""ServerPort"" value=""" & porta & """/><add key=""Username"" value=""evnorel""/>" &
            "<add key=""Password"" value=""segreta""/><add key=""ModalitaFtp"" value=""Passiva""/></appSettings></configuration>")

        Using ftp = Process.Start(New ProcessStartInfo("/usr/bin/python3", $"-m pyftpdlib -i 127.0.0.1 -p {porta} -d {radice} -u evnorel -P segreta") With {.UseShellExecute = False, .RedirectStandardError = True})
            Try
                ftp.StandardError.ReadLine()
                Assert.StartsWith("MSG:Attenzione il prodotto non è fornito di regolare licenza d'uso.", RunPath(cartella, "start"))
            Finally
                ftp.Kill()
            End Try
        End Using
        Assert.Equal(remota, File.ReadAllText(Path.Combine(cartella, "tmp", "history.txt")))
        Dim registro = Path.Combine(cartella, "updater.txt")
        For i = 1 To If(comando = "", 4, 20)
            If File.Exists(registro) Then Exit For
            Threading.Thread.Sleep(250)
        Next
        Assert.Equal(comando, If(File.Exists(registro), File.ReadAllText(registro).Trim(), ""))
    End Sub
End Class
