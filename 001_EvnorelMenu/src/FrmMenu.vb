' Builds and runs a maximised launcher form. On first activation it lays out a menu tree and fills
' the free area with a grid of quick-launch buttons taken from the FunzioneVeloce and Menu tables.
' Both the buttons and the tree nodes start external programs whose command lines are stored
' encrypted per menu row. Each launched process id is recorded in ProgrammiAttivi, so a company
' change can be refused while those processes are still running. A notices button reflects three
' database checks, and closing the form asks for confirmation before shutting down the child
' processes.
Imports ControlloAttivazione
Imports Microsoft.Win32
Imports System.Drawing.Text
Imports EvnorelMenu.ModGlobal
Imports System.Threading
Imports Elvelix.Process
Imports Elvelix.DataModel.CodeModel

Public Class FrmMenu
    ''' <summary>
    ''' Set to 1 at the end of the first Activated run, so that layout, button creation and menu
    ''' loading happen once even though Activated fires every time the form regains focus.
    ''' </summary>
    Private primavolta As Integer = 0
    ''' <summary>
    ''' Holds 101 slots, 0 to 100; the value of the Indice column in FunzioneVeloce addresses the
    ''' button directly.
    ''' </summary>
    Private CmdFastFunction(100) As Button
    ''' <summary>
    ''' A concatenation of six-digit, zero-padded process ids, one per launched program;
    ''' ControllaProgrammiAttivi reads and trims it in those fixed widths.
    ''' </summary>
    Private ProgrammiAttivi As String

    Private Sub FrmMenu_Activated(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Activated
        If primavolta = 0 Then
            Me.WindowState = FormWindowState.Maximized

            ' The tree takes half the maximised width, and the titles sit two pixels below the
            ' toolbar.
            tvTreeView.Width = Int((Me.Width * 50) / 100)
            _lblTitle_0.Width = tvTreeView.Width
            _lblTitle_0.Top = Tbar.Top + Tbar.Height + 2
            _lblTitle_1.Top = _lblTitle_0.Top
            tvTreeView.Top = _lblTitle_0.Top + _lblTitle_0.Height + 2

            Panel1.Width = tvTreeView.Width
            ' The bottom panel is anchored 80 pixels above the form's bottom edge, and the tree
            ' then stretches down to just above it.
            Panel1.Top = Me.Height - Panel1.Height - 80
            tvTreeView.Height = Panel1.Top - _lblTitle_1.Top - _lblTitle_1.Height - 5
            Panel1.Left = tvTreeView.Left


            ' The logo starts at the panel's top, right of the tree; its Top and Left bound the
            ' button grid built next, so it must be placed before Creapulsanti runs.
            pctLogo2.Top = Panel1.Top
            pctLogo2.Left = tvTreeView.Left + tvTreeView.Width + 2
            pctLogo2.Width = Me.Width - Panel1.Width - 30

            Creapulsanti()
            sbLoadMenu(tvTreeView, oPermission.GroupID, IDUser, False, False, False, False)
            ' The administrative toolbar entries are shown only for a user named administrator, in
            ' any letter case, or for group 0.
            If LCase(UserName) = "administrator" Or IDGroup = 0 Then
                Aggiornamenti.Visible = True
                Gestionemenu.Visible = True
                Spactkey.Visible = True
                btnAzienda.Visible = True
                ToolStripButton5.Visible = True
            End If

            GestioneAvvisi()
            lblSocieta.Text = Azienda.Fields(1).Value
            lblUtente.Text = UserName
            lblLicenza.Text = KeyAttivazione.Ril & " " & KeyAttivazione.rs
            primavolta = 1
        End If
    End Sub
    Private Sub Creapulsanti()
        Dim lef As Integer
        Dim Top As Integer
        Dim i As Integer
        Dim RsMenu As ADODB.Recordset
        Dim Pr As String
        Dim ch As String
        Dim Idmenu As Double
        Dim Livello As Double

        ' Lays out 100x52 buttons in columns with 2 px gaps, moving to a new column when the next
        ' button would pass the logo's top. For example, with the tree top at 40 and the logo top
        ' at 500, each column holds eight buttons, at 40, 94, …, 418. Layout stops once a column
        ' would cross the logo's right edge.
        Top = tvTreeView.Top
        lef = tvTreeView.Left + tvTreeView.Width + 10

        For i = 0 To 100
            CmdFastFunction(i) = New Button
            CmdFastFunction(i).Left = lef
            CmdFastFunction(i).Top = Top
            CmdFastFunction(i).Height = 52
            CmdFastFunction(i).Width = 100
            CmdFastFunction(i).Font = Me.cmdcampione.Font
            CmdFastFunction(i).Name = i
            CmdFastFunction(i).Visible = True
            CmdFastFunction(i).Tag = ""
            CmdFastFunction(i).Image = Nothing

            Top = Top + (CmdFastFunction(i).Height) + 2

            Me.Controls.Add(CmdFastFunction(i))
            AddHandler CmdFastFunction(i).Click, AddressOf cmdFastFunction_Click
            ' Top has already been advanced here, so the test is whether the next button would
            ' overlap the logo.
            If Top + CmdFastFunction(i).Height > pctLogo2.Top Then
                lef = lef + CmdFastFunction(i).Width + 2
                If lef + CmdFastFunction(i).Width > pctLogo2.Left + pctLogo2.Width Then Exit For
                Top = tvTreeView.Top
            End If

        Next i

        Dim Sql As String
        Sql = "SELECT Indice, Menu.IDMenu, Chiave, ChiaveIcona, DescrizioneRidotta,programmaesterno,livello"
        Sql = Sql & " FROM FunzioneVeloce INNER JOIN Menu"
        ' Limits rows to menu entries at or above the user's level. The rows are then narrowed to
        ' the user's own menu if one exists, otherwise to the group's menu when the group has one
        ' and is greater than 0.
        Sql = Sql & " ON FunzioneVeloce.IDMenu = Menu.IDMenu and menu.livello>=" & Format(IDLivello)
        If fnExistMenu(0, IDUser) Then
            Sql = Sql & " and menu.idutente=" & Format(IDUser)

        Else
            If fnExistMenu(IDGroup, 0) And IDGroup > 0 Then
                Sql = Sql & " and menu.idgruppo=" & Format(IDGroup)
            End If
        End If
        Sql = Sql & " order by Indice"

        RsMenu = New ADODB.Recordset
        RsMenu.Open(Sql, oDb, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        Do While Not RsMenu.EOF
            ' When the layout stopped early, i is the index of the last button created. Rows whose
            ' Indice lies beyond it get a warning instead of a button.
            If RsMenu.Fields("Indice").Value <= i Then
                Dim cmd As Button
                cmd = CmdFastFunction(RsMenu.Fields("Indice").Value)
                cmd.ImageList = ImageList2
                cmd.Text = GetNotNullValue(RsMenu.Fields("DescrizioneRidotta").Value)
                cmd.BackColor = cmdcampione.BackColor
                cmd.TextImageRelation = cmdcampione.TextImageRelation
                Dim campo As Object
                campo = RsMenu.Fields("programmaesterno").Value
                Pr = GetNotNullValue(campo)
                Livello = RsMenu.Fields("livello").Value
                Idmenu = RsMenu.Fields("idmenu").Value
                ' The decryption key combines the activation code with the row's level and menu
                ' id, so each stored command line can only be read with its own row's values;
                ' AvviaProgramma builds the same key.
                ch = KeyAttivazione.Ril & Format(Livello) & Format(Idmenu)
                cmd.Tag = Decifrare(Pr, ch)

                campo = RsMenu.Fields("ChiaveIcona").Value
                If Len(GetNotNullValue(campo)) > 0 Then
                    ' A failure while resolving or assigning the icon index is ignored, so the
                    ' button keeps its text without an image.
                    On Error Resume Next

                    cmd.ImageIndex = DammiIndice(RsMenu.Fields("ChiaveIcona").Value)
                    On Error GoTo 0

                End If
                cmd = Nothing


            Else
                MsgBox("Attenzione !!" & vbCrLf & "Il numero di punsanti non sufficenti per le funzioni assegnate..." & vbCrLf & "[" & GetNotNullValue(RsMenu.Fields("DescrizioneRidotta").Value) & "]", MsgBoxStyle.Information)

            End If
            RsMenu.MoveNext()
        Loop

        RsMenu.Close()
        RsMenu = Nothing


    End Sub
    ''' <summary>
    ''' Maps the icon key, case-insensitively, to an ImageList2 index: FOLDEROPEN gives 1, LEAF
    ''' gives 2, LEAF2 gives 3, and any other key gives 0.
    ''' </summary>
    Function DammiIndice(ByVal a As String) As Integer
        Dim x As Integer
        x = 0
        Select Case UCase(a)
            Case "FOLDEROPEN"
                x = 1
            Case "LEAF"
                x = 2
            Case "LEAF2"
                x = 3
        End Select

        DammiIndice = x
    End Function

    Private Sub cmdFastFunction_Click(ByVal Sender As System.Object, ByVal eventArgs As System.EventArgs)
        ' The Tag holds the decrypted command line; buttons with no assigned function keep an
        ' empty Tag.
        Lanciaprogramma(Sender.Tag)

    End Sub
    Sub Lanciaprogramma(ByRef pr As String)
        Dim NoPath As String
        Dim i As Short
        Dim a As String

        ' Command lines without the directorylavoro marker are simply prefixed with
        ' DirectoryLavoro. Otherwise the text from the first backslash on is kept and cut before
        ' any comma. The /AZ: and /PS: switches are then removed as fixed-width spans, so that
        ' fresh values can be appended below.
        i = InStr(LCase(pr), "directorylavoro")
        If i = 0 Then
            a = DirectoryLavoro & pr
        Else
            i = InStr(LCase(pr), "\")
            a = Mid(pr, i)
            NoPath = a
            i = InStr(LCase(a), ",")

            If i > 0 Then
                a = Strings.Left(a, i - 2)
            End If
            i = InStr(UCase(a), "/AZ:")
            a = Strings.Left(a, i - 1) & Mid(a, i + 22)

            i = InStr(UCase(a), "/PS:")
            a = Strings.Left(a, i - 1) & Mid(a, i + 24)

            a = DirectoryLavoro & a

        End If
        Dim hprocess As Integer
        hprocess = 0
        On Error Resume Next
        ' Appends the current company code, the Personalizza prefix and /UT: with group and user
        ' padded to four digits each; group 3 and user 12 give /UT:00030012. A failing Shell
        ' leaves hprocess at 0, so nothing is recorded.
        hprocess = Shell(a & " /AZ:" + Azienda.Fields(0).Value + " /PS:" + Personalizza + " /UT:" + Format(IDGroup, "0000") + Format(IDUser, "0000"), AppWinStyle.NormalFocus)

        On Error GoTo 0
        If hprocess > 0 Then
            ' A process id of 4321 is stored as 004321.
            ProgrammiAttivi = ProgrammiAttivi & Format(hprocess, "000000")
        End If

    End Sub
    Sub AvviaProgramma(ByVal Idmenupadre As Double)
        Dim Mirs As ADODB.Recordset
        Dim sql As String
        Dim pr As String
        Dim ch As String
        sql = "SELECT * FROM Menu"
        sql = sql & " WHERE  IDMenu = " & Idmenupadre
        Mirs = New ADODB.Recordset

        ' The node's Name holds the menu id. The command line is read from the row's column at
        ' ordinal 10 and is launched only when it is non-empty.
        Mirs.Open(sql, oDb, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        pr = GetNotNullValue(Mirs.Fields(10).Value)
        If pr <> "" Then
            ch = KeyAttivazione.Ril & Format(Mirs.Fields("livello").Value) & Format(Mirs.Fields("idmenu").Value)
            Lanciaprogramma(Decifrare(pr, ch))
        End If

        Mirs.Close()
        Mirs = Nothing

    End Sub


    Private Sub tvTreeView_KeyUp(ByVal sender As Object, ByVal e As KeyEventArgs) Handles tvTreeView.KeyUp
        Select Case e.KeyCode
            Case Keys.Return
                ' Errors are suppressed here, for example when no node is selected.
                On Error Resume Next
                AvviaProgramma(Val(tvTreeView.SelectedNode.Name))
                On Error GoTo 0
        End Select

    End Sub

    Private Sub tvTreeView_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles tvTreeView.NodeMouseDoubleClick
        If e.Node Is Nothing Then
            Exit Sub
        End If
        AvviaProgramma(Val(tvTreeView.SelectedNode.Name))
    End Sub

    Private Sub CambiaAzienda_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CambiaAzienda.Click
        ' When parameter 55 is S, the company cannot be changed while any recorded program is
        ' still running.
        If DammiParametro(55) = "S" Then
            If ControllaProgrammiAttivi() = True Then
                Exit Sub
            End If
        End If
        FRMSELAZIENDA.ShowDialog()
        ' The label is refreshed from Azienda after the dialog closes, because the dialog may have
        ' switched the current company.
        lblSocieta.Text = Azienda.Fields(1).Value
    End Sub

    Private Sub Gestionemenu_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Gestionemenu.Click
        ' Both this handler and ToolStripButton5 start the same user-management tool for the
        ' current company: /pr:menu here, with a hidden window, and /pr:utenti there, maximised.
        Shell(DirectoryLavoro + "\evnorelutenti /az:" + Azienda.Fields(0).Value + " /pr:menu /ch:elvelix2004", AppWinStyle.Hide, False)


    End Sub
    Private Sub ToolStripButton5_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ToolStripButton5.Click
        Shell(DirectoryLavoro + "\evnorelutenti /az:" + Azienda.Fields(0).Value + " /pr:utenti /ch:elvelix2004", AppWinStyle.MaximizedFocus, False)


    End Sub
    Private Sub Aggiornamenti_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Aggiornamenti.Click
        Shell(DirectoryLavoro & "\Updater\Elvelix.Updater.exe /pr:server", AppWinStyle.MaximizedFocus, False)

    End Sub
    Private Sub Manuale_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Manuale.Click
        On Error Resume Next
        Shell(DirectoryLavoro & "\manuale\AVVIO.BAT", AppWinStyle.Hide)
        On Error GoTo 0
    End Sub

    Private Sub FrmMenu_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = Me.Text & " Ver. " & Application.ProductVersion
        ' When no customisation code is set, it defaults to the first four characters of the
        ' upper-cased, right-trimmed licence text; Lanciaprogramma passes it on as /PS:.
        If Personalizza = "" Then Personalizza = Strings.Left(UCase(RTrim(KeyAttivazione.rs)), 4)
    End Sub

    Private Sub ToolStripButton3_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles ToolStripButton3.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub

    Private Function ControllaProgrammiAttivi() As Boolean
        Dim k As Integer
        Dim i As Integer
        Dim tt As Integer
        Dim hproc As Integer


' Walks ProgrammiAttivi six characters at a time and tries AppActivate on each id. When activation
' fails, the handler removes that six-digit entry at position i and restarts the scan from the
' beginning. The function returns True, after a warning, only if some entry survives.
inizio:
        tt = Len(ProgrammiAttivi)
        For i = 1 To tt
            hproc = Val(Mid(ProgrammiAttivi, i, 6))
            On Error GoTo direset
            AppActivate(hproc)
            On Error GoTo 0
            ' Together with the Next step this advances i by six, to the start of the following
            ' entry.
            i = i + 5
        Next i
        ControllaProgrammiAttivi = False
        If Len(ProgrammiAttivi) > 0 Then
            MsgBox("Attenzione ci sono programmi ancora attivi")
            ControllaProgrammiAttivi = True
        End If
        Exit Function


direset:

        Err.Clear()
        k = i
        If k > 1 Then
            ' k is the start of the failed entry. Everything before it is kept and the six
            ' characters from k onward are dropped.
            ProgrammiAttivi = Mid(ProgrammiAttivi, 1, k - 1) & Mid(ProgrammiAttivi, k + 6)
        Else
            ProgrammiAttivi = Mid(ProgrammiAttivi, k + 6)
        End If
        Resume inizio


    End Function

    Private Sub avvisi_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles avvisi.Click
        frmAvvisi.ShowDialog()
    End Sub

    Private Sub pctLogo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles pctLogo.Click
        Dim p As System.Diagnostics.Process = New System.Diagnostics.Process()
        p.StartInfo.FileName = GetDefaultBrowser()
        p.StartInfo.Arguments = "www.softwarehouse.example"
        p.Start()
    End Sub
    Friend Function GetDefaultBrowser() As String
        Dim browser As String = String.Empty
        Dim key As RegistryKey = Nothing
        Dim q As String = Chr(34)

        Try
            key = My.Computer.Registry.ClassesRoot.OpenSubKey("HTTP\shell\open\command", False)
            ' Reads the default command of the HTTP protocol handler, lowercased and with its
            ' quotes removed. When arguments follow the executable, everything after the last .exe
            ' is cut off. Any failure leaves an empty string.
            browser = key.GetValue(Nothing).ToString.ToLower.Replace(q, "")

            If Not browser.EndsWith("exe") Then
                browser = browser.Substring(0, browser.LastIndexOf(".exe") + 4)
            End If
        Catch ex As Exception
        Finally
            If Not key Is Nothing Then
                key.Close()
            End If
        End Try

        Return browser
    End Function

    Sub GestioneAvvisi()
        Dim Sql As String

        Dim rs As ADODB.Recordset = Nothing

        ' The notices list and button are reset first; each of the three checks that finds at
        ' least one row makes the button visible and adds its entry under keys 1, 2 and 3.
        hAvvisi.Clear()
        avvisi.Visible = False
        Try

            ' Matches price associations that start within the next ten days, after today and up
            ' to today plus ten, and end after today.
            Sql = "SELECT top 1 * from artassociazioneprezzi where dal>" _
           & DataAmericaSql(Date.Today) _
            & " and dal<=" _
            & DataAmericaSql(DateAdd(DateInterval.Day, 10, Date.Today)) & " and al>" _
            & DataAmericaSql(Date.Today)

            rs = New ADODB.Recordset
            rs.Open(Sql, oDb, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                avvisi.Visible = True
                hAvvisi.Add("1", "Nuove Associazioneprezzi")
            End If
            rs.Close()
            'MANUALI CHE DEVONO ESSERE INVIATE IN CASSA...
            If UCase(TipoCassa) <> "EPSON" Then
                Sql = "SELECT top 1 * from manucasse where (flagdhs <> 'S' or flagdhs is null) and data <=getdate()"



                rs = New ADODB.Recordset
                rs.Open(Sql, oDb, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
                If Not rs.EOF Then
                    avvisi.Visible = True
                    hAvvisi.Add("2", "Variazioni non inviate in cassa")


                End If
                rs.Close()
            End If
            Sql = " select top 1 * from MANUCASSE INNER JOIN ARTANAG ON ARTANAG.codiceint  = MANUCASSE.codiceintart "
            Sql = Sql & " INNER JOIN TABREPA ON ARTANAG.codreparto = TABREPA.codice  "

            ' This check is limited to the current company, with single quotes doubled for the SQL
            ' literal.
            Sql = Sql & " where azienda = '" & Replace("" & Azienda.Fields(0).Value, "'", "''") & "' and (FlagFrontalini <> 'S' or FlagFrontalini is null) "
            Sql = Sql & " and  operazione <> 'C' and data  < =getdate() and (staeti = 'S' or staeti is null)  "
            rs = New ADODB.Recordset
            rs.Open(Sql, oDb, ADODB.CursorTypeEnum.adOpenForwardOnly, ADODB.LockTypeEnum.adLockReadOnly)
            If Not rs.EOF Then
                avvisi.Visible = True
                hAvvisi.Add("3", "Nuovi frontalini da stampare")
            End If

            rs.Close()
            rs = Nothing


        Catch ex As Exception
        Finally
            ' Query errors are swallowed, and any recordset still open is closed here.
            If Not rs Is Nothing Then
                If rs.State = ADODB.ObjectStateEnum.adStateOpen Then rs.Close()
            End If
        End Try
    End Sub

    Private Sub FrmMenu_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles Me.KeyDown
        Beep()

        ' F5 reruns the notice checks without reopening the form.
        If e.KeyData = Keys.F5 Then
            GestioneAvvisi()
        End If

    End Sub

    Private Sub Assistenza_Click(ByVal sender As System.Object, ByVal e As EventArgs) Handles Assistenza.Click
        Shell(DirectoryLavoro + "\Ammyy.exe", AppWinStyle.NormalFocus, False)
    End Sub

    Private Sub FrmMenu_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        Dim a As Integer
        a = MessageBox.Show("Attenzione, il programma sta per essere chiuso. Sicuro di voler continuare?", "Chiusura programma", MessageBoxButtons.YesNo, MessageBoxIcon.Exclamation)
        ' 7 and 6 are the DialogResult values for No and Yes. No cancels the close, while Yes
        ' shows a progress dialog on a separate thread so it can display while this thread shuts
        ' down the child processes.
        If a = 7 Then
            e.Cancel = True
        ElseIf a = 6 Then
            Dim t As New Thread(New ThreadStart(AddressOf ShowClosingMessage))
            t.Start()
            RunCloseProcess()
        End If
    End Sub

    Private Sub ShowClosingMessage()
        Dim f As New frmChiusuraInCorso
        f.ShowDialog()
    End Sub

    Private Sub RunCloseProcess()
        Try
            Dim currId As Integer = System.Diagnostics.Process.GetCurrentProcess.Id
            ' If closing the child processes throws, the current process is killed instead.
            ProcessTools.CloseChieldProcess(currId)
        Catch ex As Exception
            Dim p As System.Diagnostics.Process = System.Diagnostics.Process.GetCurrentProcess
            p.Kill()
        End Try
    End Sub

    Private Sub ToolStripButton1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripButton1.Click
        Me.Close()
    End Sub

    Private Sub Spactkey_Click(ByVal sender As Object, ByVal e As EventArgs) Handles Spactkey.Click
        Dim frmKey As frmSpactkey
        Dim KP As Object = New KeyParameters
        ' The key parameters are read from the SPACTKEY file in the working directory and handed
        ' to the dialog together with the current company code.
        KP = Elvelix.EnDe.EncryptDecrypt.GetParameter(DirectoryLavoro + "\SPACTKEY")
        frmKey = New frmSpactkey(KP, Azienda.Fields(0).Value)
        frmKey.ShowDialog()

    End Sub

    Private Sub Azienda_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAzienda.Click
        Shell(DirectoryLavoro + "\evnorelaziende.exe", AppWinStyle.NormalFocus, False)
    End Sub

End Class
