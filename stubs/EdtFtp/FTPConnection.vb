' Stand-in for EnterpriseDT.Net.Ftp (edtFTPnet, not served): FTPConnection and FTPConnectMode with the
' members frmevnoRel.GetUpdates calls, handing on to FluentFTP's FtpClient.
Imports System.IO
Imports FluentFTP

Namespace EnterpriseDT.Net.Ftp

    Public Enum FTPConnectMode
        ACTIVE
        PASV
    End Enum

    Public Class FTPConnection
        Private ReadOnly client As New FtpClient()

        Public Property ServerAddress As String
        Public Property ServerPort As Integer = 21
        Public Property UserName As String
        Public Property Password As String
        Public Property ConnectMode As FTPConnectMode = FTPConnectMode.PASV

        Public Sub Connect()
            client.Host = ServerAddress
            client.Port = ServerPort
            client.Credentials = New System.Net.NetworkCredential(UserName, Password)
            client.Config.DataConnectionType = If(ConnectMode = FTPConnectMode.ACTIVE, FtpDataConnectionType.PORT, FtpDataConnectionType.PASV)
            client.Connect()
        End Sub

        Public ReadOnly Property IsConnected As Boolean
            Get
                Return client.IsConnected
            End Get
        End Property

        Public Sub Close()
            client.Disconnect()
        End Sub

        Public Sub ChangeWorkingDirectory(ByVal directory As String)
            client.SetWorkingDirectory(directory)
        End Sub

        Public Sub CreateDirectory(ByVal directory As String)
            client.CreateDirectory(directory)
        End Sub

        ' localPath may be a folder: the file then keeps its remote name there.
        Public Sub DownloadFile(ByVal localPath As String, ByVal remoteFile As String)
            If System.IO.Directory.Exists(localPath) Then localPath = Path.Combine(localPath, Path.GetFileName(remoteFile))
            If client.DownloadFile(localPath, remoteFile) <> FtpStatus.Success Then
                Throw New IOException("Download failed: " & remoteFile)
            End If
        End Sub
    End Class

End Namespace
