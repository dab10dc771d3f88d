Imports EvnorelMenu

''' <summary>FrmMenu's jobs, shown as frminizionew leaves it behind the licence check: licence fields,
''' working folder, connection, logged-in user and company set. The programs the menu starts are scripts in
''' the working folder that write their command line to "log". Toolbar buttons are checked by Available: on
''' a narrow screen the last ones sit in the toolbar's overflow.</summary>
<Collection("odbc")>
Public Class MenuTests
    Private ReadOnly db As OdbcStandIn
    ''' <summary>
    ''' Each test class instance gets its own random folder under the temp path, so started programs
    ''' and their log never mix between tests.
    ''' </summary>
    Private ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "i9" & Path.GetRandomFileName(), "evnorel")

    Public Sub New(ByVal db As OdbcStandIn)
        Me.db = db
        ' Each path is a program the menu is expected to start, relative to the working folder;
        ' when a name has a folder, that folder is created first.
        For Each p In {"i9prog", "directorylavoro/i9prog", "evnorelutenti", "evnorelaziende.exe", "Updater/Elvelix.Updater.exe", "manuale/AVVIO.BAT", "Ammyy.exe", "evnorelpiattaforma", "evnorelold", "browser.exe"}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Cartella, p)))
            ' The script appends its own path and arguments to "log", then execs sleep 60 so the
            ' started process stays alive. Tests that need a program still running depend on that.
            File.WriteAllText(Path.Combine(Cartella, p), $"#!/bin/sh{vbLf}echo ""$0 $@"" >> {Cartella}/log{vbLf}exec sleep 60 >/dev/null{vbLf}")
            ' The execute bit is needed for Process to start the script, and WaitForExit makes
            ' sure it is set before any test runs.
            Process.Start("chmod", "+x " & Path.Combine(Cartella, p)).WaitForExit()
        Next
        ' Commands such as "\i9prog" are resolved under DirectoryLavoro, which gives Cartella &
        ' "/i9prog" in the launch checks.
        DirectoryLavoro = Cartella
        Connessione = "Dsn=Evnorel;uid=sa;pwd=;database=evnorel"
        ' sbOpenDatabase opens oDb from Connessione; Menu and the reads of ANAZIENDA below use
        ' that connection.
        sbOpenDatabase()
    End Sub

    Private Sub AddUser(ByVal id As Integer, ByVal gruppo As Integer, ByVal nome As String)
        Dim cifra = GetType(LanteVan.CLock).Assembly.GetType("LanteVan.ModCrittografare").GetMethod("Crittografare")
        ' Every user gets the password "pwd", which Menu passes to VerifyUser, and Livello -9, the
        ' default level of AddMenu's entries. The password key is id & gruppo & the suffix.
        db.Sql("INSERT INTO Utente (IDUtente, IDGruppo, Utente, Password, Livello) VALUES (?, ?, ?, ?, -9)", id, gruppo,
               cifra.Invoke(Nothing, {nome, "USERNAME_KEY_PLACEHOLDER"}), cifra.Invoke(Nothing, {"pwd", id & gruppo & "PASSWORD_KEY_PLACEHOLDER"}))
    End Sub

    Private Sub AddAzienda(ByVal codice As String, ByVal nome As String, Optional ByVal parametri2 As String = "")
        ' Database 'SQL' marks the company as SQL; AggiungiApiceLike is checked against a company
        ' with another value.
        db.Sql("INSERT INTO ANAZIENDA (codice, ragsociale, Parametri2, [Database]) VALUES (?, ?, ?, 'SQL')", codice, nome, parametri2)
    End Sub

    ''' <summary>A Menu entry with its command encrypted as the menu program reads it (key Ril, livello, IDMenu).</summary>
    Private Sub AddMenu(ByVal id As Integer, ByVal padre As Integer, ByVal voce As String, ByVal utente As Integer, ByVal gruppo As Integer,
                        Optional ByVal comando As String = "\i9prog", Optional ByVal livello As Integer = -9, Optional ByVal ril As String = "I9RIL")
        ' The command key is ril & livello & id: with the defaults and id 901 it is "I9RIL-9901".
        ' After the licence change the command decrypts with "I9NEW-9980" instead.
        db.Sql("INSERT INTO Menu (IDMenu, IDMenuPadre, Menu, DescrizioneRidotta, ChiaveIcona, programmaesterno, IDGruppo, IDUtente, livello) VALUES (?, ?, ?, ?, 'leaf', ?, ?, ?, ?)",
               id, padre, voce, voce, ModCrittografare.Crittografare(comando, ril & livello & id), gruppo, utente, livello)
    End Sub

    ''' <summary>What frminizionew leaves behind the licence check (DirectoryLavoro, Connessione and oDb set), then a new
    ''' FrmMenu shown.</summary>
    Friend Shared Function Menu(ByVal nome As String, ByVal codice As String) As FrmMenu
        ' Ril is the key prefix AddMenu encrypts with by default. Ril and rs together are what
        ' lblLicenza shows as "I9RIL I9SOCIETA".
        KeyAttivazione.Ril = "I9RIL"
        KeyAttivazione.rs = "I9SOCIETA"
        Personalizza = Nothing
        TipoCassa = Nothing ' no cassefiscali file
        ' IDUser comes from VerifyUser on the shared connection, so the user must already be in
        ' Utente with password "pwd".
        oPermission = New LanteVan.CPermission With {.Connection = oDb}
        IDUser = VerifyUser(nome, "pwd")
        UserName = nome
        Azienda = New ADODB.Recordset
        ' Apici quotes the code; the opened record becomes Azienda, and LeggiAzienda reads the
        ' company settings from it before the form is created.
        Azienda.Open("select * from anazienda where codice=" & Apici(codice), oDb, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        LeggiAzienda()
        Dim f As New FrmMenu
        f.Show()
        ' Xvfb has no window manager to activate it.
        Evento(f, "FrmMenu_Activated", EventArgs.Empty)
        Return f
    End Function

    ''' <summary>Runs body, answering each message box it shows with risposta, each other window with rispondi;
    ''' gives the texts of the messages.</summary>
    Private Shared Function Messaggi(ByVal body As Action, Optional ByVal risposta As DialogResult = DialogResult.OK, Optional ByVal rispondi As Action(Of Form) = Nothing) As List(Of String)
        Dim testi As New List(Of String), n As Integer
        Answering(Sub(m)
                      ' Only the message box form has the private field msgbox_text, so it tells
                      ' message boxes apart from other windows.
                      Dim testo = m.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                      If testo IsNot Nothing Then
                          testi.Add(testo.GetValue(m))
                          ' The button is picked by its text without the "&" mnemonic against the
                          ' DialogResult name: "&No" matches DialogResult.No.
                          m.Controls.OfType(Of Button)().First(Function(b) b.Text.Replace("&", "") = risposta.ToString()).PerformClick()
                      ElseIf rispondi IsNot Nothing AndAlso Not TypeOf m Is FrmMenu Then
                          rispondi(m)
                      End If
                  End Sub, Function()
                               body()
                               Return n
                           End Function, n)
        Return testi
    End Function

    ''' <summary>The lines the started programs wrote, waiting up to 10 s for n of them.</summary>
    Private Function Avviati(ByVal n As Integer) As String()
        Dim log = Path.Combine(Cartella, "log")
        ' Polls up to 100 times at 100 ms, so up to 10 s, since the scripts start asynchronously
        ' and append to the log on their own.
        For i = 1 To 100
            If File.Exists(log) AndAlso File.ReadAllLines(log).Length >= n Then Exit For
            Threading.Thread.Sleep(100)
        Next
        ' Trailing spaces are trimmed from each line, a missing log gives an empty array, and the
        ' log is deleted so the next call starts empty.
        Avviati = If(File.Exists(log), File.ReadAllLines(log), {}).Select(Function(l) l.TrimEnd()).ToArray()
        File.Delete(log)
    End Function

    Private Shared Sub Evento(ByVal f As Object, ByVal gestore As String, ByVal e As EventArgs)
        ' Invokes a private instance handler by name with the form as sender, firing the event
        ' without user input.
        f.GetType().GetMethod(gestore, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, e})
    End Sub

    <Fact>
    Public Sub TheTreeHoldsTheUsersMenusNestedWithLabelsAndAdminButtons()
        AddAzienda("I9A", "I9 Alfa")
        AddUser(901, 0, "i9admin")
        AddMenu(901, 0, "I9 Magazzino", 901, 0)
        AddMenu(902, 901, "I9 Articoli", 901, 0)
        ' The user's Livello is -9, and this entry at -10 stays out of the tree, which holds only
        ' I9 Magazzino at the top.
        AddMenu(903, 0, "I9 Riservato", 901, 0, livello:=-10)
        ' A group entry with IDUtente 0; the admin, who has menus of his own, does not get it.
        AddMenu(904, 0, "I9 Del gruppo", 0, 909)
        Using f = Menu("i9admin", "I9A")
            Assert.Equal({"I9 Alfa", "i9admin", "I9RIL I9SOCIETA"}, {f.lblSocieta.Text, f.lblUtente.Text, f.lblLicenza.Text})
            Assert.Equal("I9 Magazzino", f.tvTreeView.Nodes.Cast(Of TreeNode)().Single().Text)
            ' Tree nodes are keyed by their IDMenu as text, so the child sits under node "901".
            Assert.Equal("I9 Articoli", f.tvTreeView.Nodes("901").Nodes.Cast(Of TreeNode)().Single().Text)
            ' The admin buttons appear for a user in group 0; And evaluates all five, so each must
            ' be available.
            Assert.True(f.Spactkey.Available And f.Gestionemenu.Available And f.Aggiornamenti.Available And f.btnAzienda.Available And f.ToolStripButton5.Available)
        End Using
        ' A user without menus of his own has his group's; not in group 0, no admin buttons.
        AddUser(905, 909, "i9utente")
        Using f = Menu("i9utente", "I9A")
            Assert.Equal("I9 Del gruppo", f.tvTreeView.Nodes.Cast(Of TreeNode)().Single().Text)
            Assert.False(f.Spactkey.Available Or f.Gestionemenu.Available Or f.Aggiornamenti.Available Or f.btnAzienda.Available Or f.ToolStripButton5.Available)
        End Using
    End Sub

    <Fact>
    Public Sub ATreeEntryStartsItsCommandFromTheWorkingFolderOnDoubleClickOrEnter()
        AddAzienda("I9B", "I9 Beta")
        AddUser(910, 3, "i9lancio")
        AddMenu(910, 0, "I9 Vendite", 910, 3, "\i9prog ~") ' "~" is encrypted above Chr(127)
        ' An old-style command carries its own path and /AZ, /PS parts. The expected launch shows
        ' the path under the working folder and the current arguments in their place.
        AddMenu(911, 0, "I9 Vecchio", 910, 3, "c:\directorylavoro\i9prog /AZ:" & "0001".PadRight(18) & "/PS:" & "XXXX".PadRight(20) & "x,1")
        AddMenu(912, 0, "I9 Cartella", 910, 3)
        ' A NULL command makes the entry a folder.
        db.Sql("UPDATE Menu SET programmaesterno = NULL WHERE IDMenu = 912")
        Using f = Menu("i9lancio", "I9B")
            ' /PS takes the first four letters of rs. /UT is the group and then the user ID, each
            ' padded to four digits: group 3 and user 910 give "00030910", group 0 and user 920
            ' give "00000920".
            Dim argomenti = " /AZ:I9B /PS:I9SO /UT:00030910"
            f.tvTreeView.SelectedNode = f.tvTreeView.Nodes("910")
            Evento(f, "tvTreeView_NodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(f.tvTreeView.SelectedNode, MouseButtons.Left, 2, 0, 0))
            Assert.Equal({Cartella & "/i9prog ~" & argomenti}, Avviati(1))
            ' A folder entry has no command: its double-click starts nothing.
            f.tvTreeView.SelectedNode = f.tvTreeView.Nodes("912")
            Evento(f, "tvTreeView_NodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(f.tvTreeView.SelectedNode, MouseButtons.Left, 2, 0, 0))
            f.tvTreeView.SelectedNode = f.tvTreeView.Nodes("911")
            ' Enter on the selected node, handled in KeyUp, starts the command as a double-click
            ' does.
            Evento(f, "tvTreeView_KeyUp", New KeyEventArgs(Keys.Return))
            Assert.Equal({Cartella & "/directorylavoro/i9prog" & argomenti}, Avviati(1))
        End Using
    End Sub

    <Fact>
    Public Sub TheFastFunctionButtonsShowAndStartTheirProgramsAndTooManyGiveTheMessage()
        AddAzienda("I9C", "I9 Gamma")
        AddUser(920, 0, "i9veloce")
        AddMenu(920, 0, "I9 Cassa", 920, 0)
        AddMenu(921, 0, "I9 Troppo", 920, 0)
        AddMenu(922, 0, "I9 Foglia", 920, 0)
        db.Sql("UPDATE Menu SET ChiaveIcona = 'leaf2' WHERE IDMenu = 922")
        ' Indices 9 and 10 get buttons named "9" and "10". Index 950 has no button, so the message
        ' at the menu's start names "[I9 Troppo]".
        db.Sql("INSERT INTO FunzioneVeloce (Indice, IDMenu) VALUES (9, 920), (10, 922), (950, 921)")
        Dim f As FrmMenu = Nothing
        Dim testi = Messaggi(Sub() f = Menu("i9veloce", "I9C"))
        Assert.Equal({"Attenzione !!" & vbCrLf & "Il numero di punsanti non sufficenti per le funzioni assegnate..." & vbCrLf & "[I9 Troppo]"}, testi)
        Using f
            Dim b = CType(f.Controls("9"), Button)
            Assert.Equal({"I9 Cassa", "2"}, {b.Text, b.ImageIndex.ToString()})
            ' The icon key LEAF2 takes the fourth image, which the button paints.
            Dim foglia = CType(f.Controls("10"), Button)
            Assert.Equal(3, foglia.ImageIndex)
            ' Painting the button to a bitmap runs its drawing code with the fourth image.
            foglia.DrawToBitmap(New Drawing.Bitmap(foglia.Width, foglia.Height), foglia.ClientRectangle)
            b.PerformClick()
            Assert.Equal({Cartella & "/i9prog /AZ:I9C /PS:I9SO /UT:00000920"}, Avviati(1))
        End Using
    End Sub

    <Fact>
    Public Sub CambiaAziendaTakesTheChosenCompanyButNotWhileAStartedProgramRunsWithParameter55()
        ' I9D's Parametri2 is 34 "N"s then "S"; with it set, CambiaAzienda is expected to refuse
        ' while a started program runs.
        AddAzienda("I9D", "I9 Delta", New String("N"c, 34) & "S")
        AddAzienda("I9E", "I9 Epsilon")
        AddUser(930, 0, "i9cambio")
        AddMenu(930, 0, "I9 Ordini", 930, 0)
        Using f = Menu("i9cambio", "I9D")
            f.tvTreeView.SelectedNode = f.tvTreeView.Nodes("930")
            Evento(f, "tvTreeView_KeyUp", New KeyEventArgs(Keys.Return))
            Assert.Single(Avviati(1))
            Assert.Equal({"Attenzione ci sono programmi ancora attivi"}, Messaggi(Sub() f.CambiaAzienda.PerformClick()))
            ' ProgrammiAttivi holds the started process's ID as text, hence Val. Killing and
            ' waiting for it lets the next click go through.
            Dim avviato = Process.GetProcessById(Val(f.GetType().GetField("ProgrammiAttivi", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
            avviato.Kill()
            avviato.WaitForExit()
            Messaggi(Sub() f.CambiaAzienda.PerformClick(), rispondi:=Sub(s)
                                                                            Dim l = CType(s, FRMSELAZIENDA).lstAziende
                                                                            ' The company list entries start with "code - ", so
                                                                            ' FindString picks I9E by prefix.
                                                                            l.SelectedIndex = l.FindString("I9E - ")
                                                                            CType(s, FRMSELAZIENDA).cmdOK.PerformClick()
                                                                        End Sub)
            ' After the change, Azienda is on I9E and the label shows its name.
            Assert.Equal({"I9E", "I9 Epsilon"}, {Azienda.Fields(0).Value, f.lblSocieta.Text})
        End Using
    End Sub

    <Fact>
    Public Sub AlertsShowTheButtonAndFrmAvvisiListsThemStartsTheirProgramAndF5Refreshes()
        AddAzienda("I9F", "I9 Zeta")
        AddUser(940, 0, "i9avvisi")
        AddMenu(940, 0, "I9 Avvisi", 940, 0)
        Using f = Menu("i9avvisi", "I9F")
            ' No alert with key "3" exists before the rows below are added.
            Assert.False(hAvvisi.ContainsKey("3"))
            ' These rows each give one of the three alerts listed after F5: a price association
            ' still to come, an item with its department, and a till variation for today.
            db.Sql("INSERT INTO ARTASSOCIAZIONEPREZZI (dal, al) VALUES (?, ?)", Today.AddDays(10), Today.AddDays(11))
            db.Sql("INSERT INTO ARTANAG (codiceint, codreparto) VALUES ('I9ART', 909)")
            db.Sql("INSERT INTO TABREPA (codice) VALUES (909)")
            db.Sql("INSERT INTO MANUCASSE (codiceintart, azienda, data, operazione) VALUES ('I9ART', 'I9F', ?, 'V')", Today)
            ' F5 in KeyDown rereads the alerts and shows the avvisi button.
            Evento(f, "FrmMenu_KeyDown", New KeyEventArgs(Keys.F5))
            Assert.True(f.avvisi.Available)
            Dim elenco As String() = {}
            Messaggi(Sub() f.avvisi.PerformClick(), rispondi:=Sub(a)
                                                                      Dim l = CType(a, frmAvvisi).lvwAvvisi
                                                                      elenco = l.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text).OrderBy(Function(t) t).ToArray()
                                                                      ' The item keyed "3" starts evnorelold with
                                                                      ' /pr:frontalini on double-click.
                                                                      l.Items("3").Selected = True
                                                                      Evento(a, "lvwAvvisi_MouseDoubleClick", New MouseEventArgs(MouseButtons.Left, 2, 0, 0, 0))
                                                                  End Sub)
            Assert.Equal({"Nuove Associazioneprezzi", "Nuovi frontalini da stampare", "Variazioni non inviate in cassa"}, elenco)
            Assert.Equal({Cartella & "/evnorelold /az:I9F /pr:frontalini"}, Avviati(1))
        End Using
    End Sub

    <Fact>
    Public Sub TheToolbarButtonsStartTheirProgramsAndAbbassaMinimises()
        AddAzienda("I9G", "I9 Eta")
        AddUser(960, 0, "i9bottoni")
        AddMenu(960, 0, "I9 Bottoni", 960, 0)
        Using f = Menu("i9bottoni", "I9G")
            ' Seven buttons are clicked but six programs are expected; the last one, Abbassa, only
            ' minimises the form.
            For Each b In {f.Gestionemenu, f.ToolStripButton5, f.Aggiornamenti, f.btnAzienda, f.Manuale, f.Assistenza, f.ToolStripButton3}
                b.PerformClick()
            Next
            ' Abbassa: with no window manager on Xvfb to minimise it, the state the form asked for.
            Assert.Equal(FormWindowState.Minimized, GetType(Form).GetField("window_state", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f))
            ' The scripts start asynchronously, so their lines are sorted ordinally and stripped
            ' of the folder before comparing.
            Assert.Equal({"/Ammyy.exe", "/Updater/Elvelix.Updater.exe /pr:server", "/evnorelaziende.exe", "/evnorelutenti /az:I9G /pr:menu /ch:elvelix2004", "/evnorelutenti /az:I9G /pr:utenti /ch:elvelix2004", "/manuale/AVVIO.BAT"},
                         Avviati(6).Select(Function(l) l.Replace(Cartella, "")).OrderBy(Function(l) l, StringComparer.Ordinal).ToArray())
        End Using
    End Sub

    <Fact>
    Public Sub ClosingAnsweredNoKeepsTheMenu()
        AddAzienda("I9H", "I9 Theta")
        AddUser(970, 0, "i9chiudi")
        AddMenu(970, 0, "I9 Chiudi", 970, 0)
        Using f = Menu("i9chiudi", "I9H")
            ' Answering No to the closing question must leave the form open.
            Assert.Equal({"Attenzione, il programma sta per essere chiuso. Sicuro di voler continuare?"}, Messaggi(Sub() f.ToolStripButton1.PerformClick(), DialogResult.No))
            Assert.True(f.Visible)
        End Using
    End Sub

    ''' <summary>A licence record as CreateSpactKey writes it, with any R (not a valid one).</summary>
    Private Shared Sub Chiave(ByVal file As String, ByVal ril As String)
        ' Writes a licence record to file through CreateSpactKey; only Ril and the target file
        ' differ between calls.
        Elvelix.EnDe.EncryptDecrypt.CreateSpactKey(file, New Elvelix.DataModel.CodeModel.KeyParameters With {
            .CodiceProdotto = "I9PROD", .Classe = "01", .Port = "01", .Ril = ril, .RagioneSociale = "I9SOCIETA", .PartitaIva = "00000000000",
            .R = "x", .Mat = "I9MAT", .Data = Today, .Odbc = "Evnorel", .DatabaseName = "evnorel", .UserName = "sa", .Password = ""})
    End Sub

    <Fact>
    Public Sub SpactkeyShowsTheRecordEditsAndSavesItAndCambioSocietaReEncryptsTheMenuCommands()
        AddAzienda("I9S", "I9 Sigma")
        AddUser(980, 0, "i9chiave")
        ' The command is encrypted under the old key I9OLD, the same Ril written to Spactkey.old.
        AddMenu(980, 0, "I9 Chiave", 980, 0, ril:="I9OLD")
        db.Sql("UPDATE Menu SET Controllo = 'ok' WHERE IDMenu = 980")
        Dim programma = Path.GetDirectoryName(GetType(FrmMenu).Assembly.Location)
        ' The working folder's SPACTKEY is what the dialog shows, hence "I9RIL" in the first text
        ' seen. The two files in the program's folder carry the old and new Ril.
        Chiave(Path.Combine(Cartella, "SPACTKEY"), "I9RIL")
        Chiave(Path.Combine(programma, "Spactkey.old"), "I9OLD")
        Chiave(Path.Combine(programma, "Spactkey"), "I9NEW")
        Dim salvata = Path.Combine(Cartella, "salvata"), visti As New List(Of String)
        Try
            Using f = Menu("i9chiave", "I9S")
                Messaggi(Sub() f.Spactkey.PerformClick(), rispondi:=Sub(k)
                                                                      Dim s = TryCast(k, frmSpactkey)
                                                                      ' Any window other than frmSpactkey here is Salva's
                                                                      ' save dialog. Its name box, whose text is
                                                                      ' "Spactkey", is given the target path before Save
                                                                      ' is clicked.
                                                                      If s Is Nothing Then ' Salva's file dialog
                                                                          Dim nome = k.Controls.OfType(Of ComboBox)().Single(Function(c) c.Text = "Spactkey")
                                                                          nome.Text = salvata
                                                                          k.Controls.OfType(Of Button)().Single(Function(b) b.Text = "Save").PerformClick()
                                                                          Return
                                                                      End If
                                                                      visti.Add(RTrim(s.txtRagioneSociale.Text) & "|" & s.txtRil.Text & "|" & s.txtConnectionString.Text)
                                                                      ' BeginInvoke runs the edits after the dialog is
                                                                      ' shown and its message loop is running.
                                                                      s.BeginInvoke(Sub()
                                                                                        s.txtHost.Text = "127.0.0.1,14330"
                                                                                        s.txtUserName.Text = "i9user"
                                                                                        visti.Add(s.txtConnectionString.Text)
                                                                                        s.btnSalva.PerformClick()
                                                                                        ' Button1 runs the company change that re-encrypts
                                                                                        ' the menu commands, checked against the new key
                                                                                        ' below.
                                                                                        s.Button1.PerformClick()
                                                                                        ' The please-wait window was shown and is closed once the work is done.
                                                                                        Dim attesa = Application.OpenForms.OfType(Of frmChiusuraInCorso)().Single()
                                                                                        visti.Add(attesa.LblMessage.Text & "|" & attesa.Visible)
                                                                                        s.Close()
                                                                                    End Sub)
                                                                  End Sub)
            End Using
            Assert.Equal({"I9SOCIETA|I9RIL|Data Source=;Initial Catalog=evnorel;User ID=sa;", "Data Source=127.0.0.1,14330;Initial Catalog=evnorel;User ID=i9user;", "Attendere prego ........|False"}, visti)
            Dim r = Elvelix.EnDe.EncryptDecrypt.GetParameter(salvata)
            ' R is read back padded, hence RTrim; Ril and UserName are the ones edited in the
            ' dialog.
            Assert.Equal({"I9RIL", "i9user", "x"}, {r.Ril, r.UserName, RTrim(r.R)})
            Assert.Equal("\i9prog", ModCrittografare.Decifrare(db.Sql("SELECT programmaesterno FROM Menu WHERE IDMenu = 980"), "I9NEW-9980"))
        Finally
            ' Only the files in the program's folder are removed; the working folder is a temp
            ' folder of its own.
            File.Delete(Path.Combine(programma, "Spactkey.old"))
            File.Delete(Path.Combine(programma, "Spactkey"))
        End Try
    End Sub

    ''' <summary>The menu's paths run by Program in a process of its own: "chiusura user company" starts the first
    ''' tree entry and closes the menu (the closing ends the programs started, and the program ends); "logo user
    ''' company folder" clicks the logo with Mono's registry (MONO_REGISTRY_PATH) in folder.</summary>
    Friend Shared Sub Percorso(ByVal args() As String)
        ' The registry path must be set before the menu is built, so the logo click reads the
        ' registry in the given folder.
        If args(0) = "logo" Then Environment.SetEnvironmentVariable("MONO_REGISTRY_PATH", args(3))
        Dim f = Menu(args(1), args(2))
        If args(0) = "logo" Then
            Try
                ' Errors from the reflected OnClick arrive wrapped in TargetInvocationException.
                ' The inner type is printed as "ERR:name" for the parent process to check.
                Program.Raise(f.pctLogo, "OnClick")
            Catch ex As Reflection.TargetInvocationException
                Console.WriteLine("ERR:" & ex.InnerException.GetType().Name)
            End Try
            Return
        End If
        f.tvTreeView.SelectedNode = f.tvTreeView.Nodes(0)
        Evento(f, "tvTreeView_KeyUp", New KeyEventArgs(Keys.Return))
        ' The PID is printed so the parent can check that the started program ended with the menu.
        Console.WriteLine("PID:" & Val(f.GetType().GetField("ProgrammiAttivi", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
        f.Close()
        ' Polls up to 5 s, 50 times at 100 ms, for the closing notice.
        For i = 1 To 50 ' the closing notice shows on a thread of its own
            If Application.OpenForms.OfType(Of frmChiusuraInCorso)().Any() Then Console.WriteLine("notice") : Exit For
            Threading.Thread.Sleep(100)
        Next
        ' End terminates the process at once, so output is flushed first or the parent could miss
        ' it.
        Console.Out.Flush()
        End
    End Sub

    <Fact>
    Public Sub ClosingAnsweredYesShowsTheNoticeAndEndsTheProgramsStarted()
        AddAzienda("I9Z", "I9 Omega")
        AddUser(990, 0, "i9fine")
        AddMenu(990, 0, "I9 Fine", 990, 0)
        ' Run in a process of its own because the path ends with End.
        Dim uscita = Program.RunPath(Cartella, "chiusura", "i9fine", "I9Z")
        Assert.Contains("MSG:Attenzione, il programma sta per essere chiuso. Sicuro di voler continuare?", uscita)
        Assert.Contains("notice", uscita)
        Assert.Single(Avviati(1))
        ' The PID is cut from the "PID:" line and used to find the process's /proc stat file.
        Dim stato = $"/proc/{Split(Split(uscita, "PID:")(1), vbLf)(0).Trim()}/stat"
        ' In the stat line the state follows the command in parentheses. The process must be gone
        ' or a zombie ("Z"), that is, ended but not yet reaped.
        Assert.True(Not File.Exists(stato) OrElse File.ReadAllText(stato).Contains(") Z "))
    End Sub

    <Fact>
    Public Sub TheLogoOpensTheRegisteredBrowserAndFailsWithoutOne()
        AddAzienda("I9L", "I9 Lambda")
        AddUser(995, 0, "i9logo")
        AddMenu(995, 0, "I9 Logo", 995, 0)
        ' The registry folder follows the layout Mono's registry uses on disk, down to the http
        ' open command key.
        Dim registro = Path.Combine(Cartella, "registro"), chiave = Path.Combine(registro, "ClassesRoot/http/shell/open/command")
        ' With no command registered for http, the logo click fails with
        ' InvalidOperationException.
        Assert.Contains("ERR:InvalidOperationException", Program.RunPath(Cartella, "logo", "i9logo", "I9L", registro))
        Directory.CreateDirectory(chiave)
        ' The key's default value, with an empty name, holds the browser path and "%1" for the
        ' address.
        File.WriteAllText(Path.Combine(chiave, "values.xml"), $"<values><value name="""" type=""string"">&quot;{Cartella}/Browser.exe&quot; &quot;%1&quot;</value></values>")
        Program.RunPath(Cartella, "logo", "i9logo", "I9L", registro)
        ' The script logs its own path followed by the address the logo opens.
        Assert.Equal({Cartella & "/browser.exe www.softwarehouse.example"}, Avviati(1))
    End Sub

    ''' <summary>AggiungiApiceLike doubles each quote of a search text for a company whose database is not "sql",
    ''' two quotes side by side included.</summary>
    <Fact>
    Public Sub AggiungiApiceLikeDoublesEveryQuoteOutsideSql()
        ' A company whose Database is not "sql" takes the path that doubles quotes.
        db.Sql("INSERT INTO ANAZIENDA (codice, ragsociale, [Database]) VALUES ('I9M', 'I9 Mu', 'ACCESS')")
        Azienda = New ADODB.Recordset
        Azienda.Open("select * from anazienda where codice='I9M'", oDb, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        ' Each quote is doubled: the pair in "l''olio" becomes four, the single one in "d'oro"
        ' becomes two.
        Assert.Equal("l''''olio d''oro", AggiungiApiceLike("l''olio d'oro"))
    End Sub

End Class
