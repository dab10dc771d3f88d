' Shows the parameters of a key file for editing, writes them out as a new key file, and
' re-encrypts the external-program entries of database menus. Edits to host, user, password and
' database name go into the shared mKeyParameters object, and the connection-string box is
' refreshed after each one. Button1 uses that box's text to reach the database, then re-keys each
' menu entry from the parameters in Spactkey.old to those in Spactkey.
Imports Elvelix.DataModel.CodeModel
Imports Elvelix.EnDe
Imports Elvelix.DataServices

Public Class frmSpactkey
    ''' <summary>
    ''' Shared by every handler: the constructor fills it, the TextChanged handlers change it, and
    ''' save and Button1 read from it.
    ''' </summary>
    Dim mKeyParameters As KeyParameters
    Dim mAzienda As String
    ''' <summary>
    ''' One busy window for the form's whole life; the constructor sets its message and Button1
    ''' shows and hides it.
    ''' </summary>
    Dim frmChiusuraInCorso As New frmChiusuraInCorso
    Private Sub btnSalva_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                                Handles btnSalva.Click
        Dim dialog As New SaveFileDialog
        With dialog
            ' Suggests the same file name that Button1 looks for next to the executable.
            .FileName = "Spactkey"
        End With
        Dim drOK As DialogResult = dialog.ShowDialog()
        ' On cancel nothing is written.
        If drOK = Windows.Forms.DialogResult.OK Then
            Dim fileName = dialog.FileName
            EncryptDecrypt.CreateSpactKey(fileName, mKeyParameters)
        End If
    End Sub

    Sub New(ByVal keyParameters As KeyParameters, ByVal azienda As String)
        InitializeComponent()
        mKeyParameters = keyParameters
        mAzienda = azienda
        frmChiusuraInCorso.LblMessage.Text = "Attendere prego ........"
        ' Setting these boxes after InitializeComponent raises their TextChanged handlers, so
        ' host, password, user and database name are written back to mKeyParameters with their own
        ' values.
        txtRagioneSociale.Text = mKeyParameters.RagioneSociale
        txtPartitaIva.Text = mKeyParameters.PartitaIva
        txtDataScadenza.Text = mKeyParameters.Data
        txtClasse.Text = mKeyParameters.Classe
        txtPort.Text = mKeyParameters.Port
        txtRil.Text = mKeyParameters.Ril
        txtCodiceProdotto.Text = mKeyParameters.CodiceProdotto
        txtOdbc.Text = mKeyParameters.Odbc
        txtDatabaseName.Text = mKeyParameters.DatabaseName
        txtUserName.Text = mKeyParameters.UserName
        txtPassword.Text = mKeyParameters.Password
        txtHost.Text = mKeyParameters.Host
        txtConnectionString.Text = mKeyParameters.ConnectionString
    End Sub


    ''' <summary>
    ''' Reads ConnectionString back from the parameters object, so the box shows whatever it reports
    ''' after the latest edit.
    ''' </summary>
    Private Sub UpdateConnectionString()
        txtConnectionString.Text = mKeyParameters.ConnectionString
    End Sub

    Private Sub txtHost_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                                Handles txtHost.TextChanged
        mKeyParameters.Host = txtHost.Text
        UpdateConnectionString()
    End Sub

    Private Sub txtPassword_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                                Handles txtPassword.TextChanged
        mKeyParameters.Password = txtPassword.Text
        UpdateConnectionString()
    End Sub

    Private Sub txtUserName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                                Handles txtUserName.TextChanged
        mKeyParameters.UserName = txtUserName.Text
        UpdateConnectionString()
    End Sub

    Private Sub txtDatabaseName_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
                                                                                Handles txtDatabaseName.TextChanged
        mKeyParameters.DatabaseName = txtDatabaseName.Text
        UpdateConnectionString()
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        ' Connects with the text in the box, including any manual edits, not with mKeyParameters.
        Dim service As New SqlServerService(mAzienda, txtConnectionString.Text)
        Dim MenuProgrammiDaModificare As List(Of Elvelix.DataModel.DataBaseModel.MenuProgramma) = service.GetMenuByControllo("ok")


        Dim PartenzaDir As String = IO.Path.GetDirectoryName(System.Reflection.Assembly.GetExecutingAssembly.Location)
        Dim OlfFile As String = PartenzaDir & "\Spactkey.old"
        Dim OldKeyFile As String = PartenzaDir & "\Spactkey"

        ' Both files must exist; otherwise the menus are read but none are changed.
        If IO.File.Exists(OlfFile) And IO.File.Exists(OldKeyFile) Then
            Dim KeyParametersOLd As Elvelix.DataModel.CodeModel.KeyParameters = EncryptDecrypt.GetParameter(OlfFile)
            Dim KeyParametersCurrent As Elvelix.DataModel.CodeModel.KeyParameters = EncryptDecrypt.GetParameter(OldKeyFile)
            ' The window is shown on this thread, which made it: Mono handles a window on that thread only.
            ShowBusyMessage(Nothing)
            For Each Menu As Elvelix.DataModel.DataBaseModel.MenuProgramma In MenuProgrammiDaModificare
                ' Each menu's key joins Ril, Livello and IDMenu; for example, Ril "A", Livello 2
                ' and IDMenu 15 give "A215". The old and current keys differ only in Ril.
                Dim pcstmp As String = KeyParametersOLd.Ril & Menu.Livello & Menu.IDMenu
                Dim pcstcurrent As String = KeyParametersCurrent.Ril & Menu.Livello & Menu.IDMenu
                ' Decrypts with the old key and encrypts the plain value with the current key,
                ' then saves each menu one by one.
                Dim decifrakey As String = EncryptDecrypt.DecifraKey(Menu.ProgrammaEsterno, pcstmp)
                Dim cifrakey As String = EncryptDecrypt.CifraKey(decifrakey, pcstcurrent)
                Menu.ProgrammaEsterno = cifrakey
                service.UpdateMenuProgramma(Menu)
            Next
            ' Any error while hiding the busy window is ignored.
            Try
                frmChiusuraInCorso.Hide()
            Catch ex As Exception

            End Try
        End If

    End Sub

    Private Sub ShowBusyMessage(ByVal obj As Object)
        frmChiusuraInCorso.Show()
        ' Forces a repaint now, because the loop that follows keeps this thread busy.
        frmChiusuraInCorso.Refresh()
    End Sub

End Class
