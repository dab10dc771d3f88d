Imports System.Configuration
Imports System.IO
Imports System.Reflection
Imports EnterpriseDT.Net.Ftp


Public Class frmevnoRel
    Dim ik As Short
    Dim mViewType As Byte

    ''' <summary>
    ''' Only one copy may run per machine: the check counts processes with this executable's name,
    ''' and any count above one shows a warning and shuts down before the database or locks are
    ''' touched.
    ''' </summary>
    Private Sub Form1_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Dim myApp() As Process = System.Diagnostics.Process.GetProcessesByName(System.Diagnostics.Process.GetCurrentProcess.ProcessName)

        If myApp.Length > 1 Then
            MsgBox("Attenzione! il programma risulta già aperto da questa postazione.")
            Application.Exit()
            Exit Sub
        End If

        ' configuro l'interfaccia
        _txtField_1.Select()

        ' leggo la directory di lavoro dal Registry
        LeggiDirectoryLavoro()
        Dim canUpdate As String
        ' Updates are checked only when the application setting is exactly "1"; a missing key or
        ' any other value skips the check.
        canUpdate = ConfigurationManager.AppSettings.Item("canUpdate")

        If canUpdate = "1" Then
            GetUpdates()
        End If


        ' leggo e controllo la chiave
        LeggieControllaKey()

        ' apro il database
        sbOpenDatabase()

        ' per stampare i titoli delle tabelle nelle form generiche
        TimeLive()

        ' creo un oggetto lock per sbloccare gli eventuali record che il 
        ' corrente user aveva bloccato
        'gestisce la condizione di blocchi attivi sull'uscita dall'applicazione
        'doveva essere avvinata nella ModePrincipale me lo son dimenticato
        'spostata qui.
        oLock = New LanteVan.CLock
        ' The lock object is created after sbOpenDatabase because it needs the open connection.
        ' FreeLock then clears locks left under the current IDUser by earlier sessions.
        oLock.Connection = oDb
        'gestisco il blocco con spianmento dei lock di vecchie sessioni
        oLock.FreeLock(IDUser)

        ' With mViewType at 0, ik stays 0. Any other value sets ik to 20 and relabels the two
        ' buttons as confirm and cancel.
        If mViewType = 0 Then
            ik = 0
        Else
            ik = 20
            _cmdField_0.Text = "&Conferma"
            _cmdField_1.Text = "Annulla"
        End If

        ' Pre-fills the user name saved in the registry by the last successful login, or leaves it
        ' blank the first time.
        _txtField_0.Text = GetSetting("Evnorel", "Settings", "UserName", "")
    End Sub

    Private Sub GetUpdates()
        Dim configUp As System.Configuration.Configuration

        ' Connection settings come from the updater's own .config under the working directory. The
        ' updater is later started from the application's startup folder.
        configUp = ConfigurationManager.OpenExeConfiguration(DirectoryLavoro & "\Updater\Elvelix.Updater.exe")
        Dim protocollo As String = configUp.AppSettings.Settings("Protocollo").Value
        Dim remoteupdatepath As String = configUp.AppSettings.Settings("RemoteUpdatePath").Value
        Dim server As String = configUp.AppSettings.Settings("Server").Value
        Dim serverPort As String = configUp.AppSettings.Settings("ServerPort").Value
        Dim username As String = configUp.AppSettings.Settings("Username").Value
        Dim password As String = configUp.AppSettings.Settings("Password").Value
        Dim mod_ftp As String = configUp.AppSettings.Settings("ModalitaFtp").Value

        Dim v As String = ""
        Dim vRem As String = ""
        Dim vSetup As String = ""
        Dim vRemSetup As String = ""
        Dim history As String = "history.txt"

        If File.Exists(DirectoryLavoro & "\Updates\" & history) Then
            Dim sr As StreamReader = New StreamReader(DirectoryLavoro & "\Updates\" & history)


            ' After the loop, v holds the last line of the local history and vSetup holds the last
            ' line containing "Setup". Both stay empty if the file is missing.
            While sr.Peek <> -1
                v = sr.ReadLine

                If v.Contains("Setup") Then
                    vSetup = v
                End If
            End While
            sr.Close()


        End If


        ' Only the "FTP" protocol value is handled; any other value ends the method without
        ' checking.
        If protocollo = "FTP" Then
            Dim con As New FTPConnection
            con.ServerAddress = server
            con.ServerPort = CInt(serverPort)
            con.UserName = username
            con.Password = password

            ' "Attiva" selects active mode; every other value, including empty, falls back to
            ' passive.
            If mod_ftp = "Attiva" Then
                con.ConnectMode = FTPConnectMode.ACTIVE
            Else
                con.ConnectMode = FTPConnectMode.PASV
            End If


            Try
                con.Connect()

                Try
                    ' If the remote update path cannot be entered, it is created instead of
                    ' aborting the check.
                    con.ChangeWorkingDirectory(remoteupdatepath)
                Catch ex As Exception
                    con.CreateDirectory(remoteupdatepath)
                End Try

                If Not Directory.Exists(DirectoryLavoro & "\tmp\") Then
                    Directory.CreateDirectory(DirectoryLavoro & "\tmp\")
                End If

                Try
                    ' A failed download is swallowed, leaving vRem and vRemSetup empty, so no
                    ' update is launched below.
                    con.DownloadFile(DirectoryLavoro & "\tmp\", history)

                    If File.Exists(DirectoryLavoro & "\tmp\" & history) Then
                        Dim sr As StreamReader = New StreamReader(DirectoryLavoro & "\tmp\" & history)

                        While sr.Peek <> -1
                            vRem = sr.ReadLine
                            If vRem.Contains("Setup") Then
                                vRemSetup = vRem
                            End If
                        End While
                        sr.Close()

                    End If
                Catch ex As Exception

                End Try

                Dim versioneLocale As String()

                ' Only the text before the first ";" is compared. VB Split on an empty string
                ' returns one empty element, so index 0 is always present.
                versioneLocale = Split(v, ";")
                v = versioneLocale(0)

                Dim versioneRemota As String()

                versioneRemota = Split(vRem, ";")
                vRem = versioneRemota(0)

                Dim setupLocale As String()
                setupLocale = Split(vSetup, ";")
                vSetup = setupLocale(0)

                Dim setupRemoto As String()
                setupRemoto = Split(vRemSetup, ";")
                vRemSetup = setupRemoto(0)


                ' No remote history means no action. A missing local history with a remote one
                ' starts a full update. Different versions start the updater in one of two modes.
                If vRem <> "" Then
                    If v <> "" Then
                        If v <> vRem Then
                            'Lancio l'updater per l'update
                            Dim sInfo As New ProcessStartInfo
                            ' Matching setup lines mean only the version changed, so a backup
                            ' package is requested. For example, local "1.2.3;x" and remote
                            ' "1.2.4;x" with equal setup lines pass "/id:1.2.4.zip".
                            If vSetup <> vRemSetup Then
                                sInfo.FileName = Application.StartupPath() & "\\Updater\Elvelix.Updater.exe"
                                sInfo.Arguments = " /pr:client"
                                Process.Start(sInfo)
                            Else
                                sInfo.FileName = Application.StartupPath() & "\\Updater\Elvelix.Updater.exe"
                                sInfo.Arguments = " /pr:client /ty:backup /id:" & vRem & ".zip"
                                Process.Start(sInfo)
                            End If

                        Else
                            'Nessun update necessario

                        End If
                    Else
                        Dim sInfo As New ProcessStartInfo
                        sInfo.FileName = Application.StartupPath() & "\\Updater\Elvelix.Updater.exe"
                        sInfo.Arguments = " /pr:client"
                        Process.Start(sInfo)

                    End If

                End If

            Catch ex As Exception

            Finally
                ' The connection is closed in every outcome, but only if Connect actually
                ' succeeded.
                If con.IsConnected Then
                    con.Close()
                End If
            End Try

        End If

    End Sub

    Private Sub _cmdField_0_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdField_0.Click
        Dim sSQL As String
        Dim IdUtente As Integer
        'Provo ad accedere
        'Setto l'user booleana
        oLock.IDUtente = IDUser
        ' Releases the user-table lock held under the previous IDUser before a new identity is
        ' tried.
        oLock.RemoveLock(0, 0)
        oPermission = New LanteVan.CPermission
        oPermission.Connection = oDb

        ' A positive result is the user's ID. The branches below treat -1 as an unknown name and
        ' -2 as a wrong password.
        IdUtente = VerifyUser(_txtField_0.Text, _txtField_1.Text)

        If IdUtente > 0 Then
            ' The lock check runs under the candidate user, so an active session of the same user
            ' blocks a second login.
            oLock.IDUtente = IdUtente

            ' l'utente e' attivo ?
            If oLock.RecordLocked(0, 0, False) = False Then
                ' aggiungo un nuovo lock per la tabella utente
                oLock.AddLock(0, 0)

                ' l'utente esiste, posso accedere al database...
                IDUser = IdUtente

                UserName = _txtField_0.Text
                ' Saved only after a successful lock, so the next start pre-fills the last user
                ' that actually got in.
                SaveSetting("Evnorel", "Settings", "UserName", _txtField_0.Text)




                'carico i permessi dell'utente
                oPermission.sbLoadPermission(IDUser)

                ' The "?" placeholders are positional, so the parameters must be appended in this
                ' order: date first, ID second.
                sSQL = "UPDATE Utente SET"
                sSQL = sSQL & " DataUltimoAccesso = ?"
                sSQL = sSQL & ", NumeroAccessi = NumeroAccessi + 1"
                sSQL = sSQL & " WHERE IDUtente = ?"

                Dim cmd As New ADODB.Command
                cmd.ActiveConnection = oDb
                cmd.CommandText = sSQL
                ' Today carries only the date, so the last-access column records no time of day.
                cmd.Parameters.Append(cmd.CreateParameter("DataUltimoAccesso", ADODB.DataTypeEnum.adDate, ADODB.ParameterDirectionEnum.adParamInput, 0, Today))
                cmd.Parameters.Append(cmd.CreateParameter("IDUtente", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, IDUser))
                cmd.Execute()
            Else
                MsgBox("Impossibile accedere a Evnorel!" & vbCrLf & "L'utente selezionato è già attivo. Riprovare con un'altro utente.", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Assembly.GetExecutingAssembly().GetName().Name)
                Exit Sub
            End If

            ' The password change is skipped for "administrator", compared case-insensitively. The
            ' form hides first and the dialog blocks until closed before the main form opens.
            If chkCambiaPass.CheckState = CheckState.Checked Then

                If LCase(UserName) <> "administrator" Then

                    Me.Hide()
                    frmPassword.ShowDialog()
                End If


            End If


            Me.Hide()
            Dim form As New frminizionew
            form.Show()
        Else
            ' l'utente non esiste
            If IdUtente = -1 Then
                MsgBox("Nome utente inesistente!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Assembly.GetExecutingAssembly().GetName().Name)
            ElseIf IdUtente = -2 Then
                ' la password non è corretta
                MsgBox("Password non valida per l'utente selezionato!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, Assembly.GetExecutingAssembly().GetName().Name)
                _txtField_1.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' End stops the process at once, without running form closing events or the lock cleanup done
    ''' at login.
    ''' </summary>
    Private Sub _cmdField_1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles _cmdField_1.Click
        End
    End Sub
End Class
