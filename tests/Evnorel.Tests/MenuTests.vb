Imports EvnorelMenu

''' <summary>FrmMenu's jobs (7–13 and the closing refused), shown as frminizionew leaves it behind the
''' licence check: licence fields, working folder, connection, logged-in user and company set. The
''' programs the menu starts are scripts in the working folder that write their command line to "log".</summary>
<Collection("odbc")>
Public Class MenuTests
    Private ReadOnly db As OdbcStandIn
    Private ReadOnly Cartella As String = Path.Combine(Path.GetTempPath(), "i9" & Path.GetRandomFileName(), "evnorel")

    Public Sub New(ByVal db As OdbcStandIn)
        Me.db = db
        For Each p In {"i9prog", "directorylavoro/i9prog", "evnorelutenti", "evnorelaziende.exe", "updater/elvelix.updater.exe", "manuale/avvio.bat", "ammyy.exe", "evnorelpiattaforma", "evnorelold"}
            Directory.CreateDirectory(Path.GetDirectoryName(Path.Combine(Cartella, p)))
            File.WriteAllText(Path.Combine(Cartella, p), $"#!/bin/sh{vbLf}echo ""$0 $@"" >> {Cartella}/log{vbLf}sleep 20{vbLf}")
            Process.Start("chmod", "+x " & Path.Combine(Cartella, p)).WaitForExit()
        Next
    End Sub

    Private Sub AddUser(ByVal id As Integer, ByVal gruppo As Integer, ByVal nome As String)
        Dim cifra = GetType(LanteVan.CLock).Assembly.GetType("LanteVan.ModCrittografare").GetMethod("Crittografare")
        db.Sql("INSERT INTO Utente (IDUtente, IDGruppo, Utente, Password, Livello) VALUES (?, ?, ?, ?, -9)", id, gruppo,
               cifra.Invoke(Nothing, {nome, "USERNAME_KEY_PLACEHOLDER"}), cifra.Invoke(Nothing, {"pwd", id & gruppo & "PASSWORD_KEY_PLACEHOLDER"}))
    End Sub

    ''' <summary>A Menu entry with its command encrypted as the menu program reads it (key Ril, livello, IDMenu).</summary>
    Private Sub AddMenu(ByVal id As Integer, ByVal padre As Integer, ByVal voce As String, ByVal utente As Integer, ByVal gruppo As Integer,
                        Optional ByVal comando As String = "\i9prog", Optional ByVal livello As Integer = -9, Optional ByVal ril As String = "I9RIL")
        db.Sql("INSERT INTO Menu (IDMenu, IDMenuPadre, Menu, DescrizioneRidotta, ChiaveIcona, programmaesterno, IDGruppo, IDUtente, Controllo, livello) VALUES (?, ?, ?, ?, 'leaf', ?, ?, ?, 'ok', ?)",
               id, padre, voce, voce, ModCrittografare.Crittografare(comando, ril & livello & id), gruppo, utente, livello)
    End Sub

    ''' <summary>What frminizionew leaves behind the licence check, then a new FrmMenu shown.</summary>
    Private Function Menu(ByVal nome As String, ByVal codice As String, Optional ByRef messaggi As Integer = 0) As FrmMenu
        KeyAttivazione.Ril = "I9RIL"
        KeyAttivazione.rs = "I9SOCIETA"
        Personalizza = Nothing
        DirectoryLavoro = Cartella
        Connessione = "Dsn=Evnorel;uid=sa;pwd=;database=evnorel"
        TipoCassa = "DHS"
        sbOpenDatabase()
        oPermission = New LanteVan.CPermission With {.Connection = oDb}
        IDUser = VerifyUser(nome, "pwd")
        UserName = nome
        Azienda = New ADODB.Recordset
        Azienda.Open("select * from anazienda where codice=" & Apici(codice), oDb, ADODB.CursorTypeEnum.adOpenUnspecified, ADODB.LockTypeEnum.adLockUnspecified)
        LeggiAzienda()
        Dim f As New FrmMenu
        Answering(Sub(m)
                      If m IsNot f Then CType(m.AcceptButton, Button).PerformClick()
                  End Sub, Function()
                               f.Show()
                               ' Xvfb has no window manager to activate it.
                               Evento(f, "FrmMenu_Activated", EventArgs.Empty)
                               Return f
                           End Function, messaggi)
        Return f
    End Function

    ''' <summary>The lines the started programs wrote, waiting up to 10 s for n of them.</summary>
    Private Function Avviati(ByVal n As Integer) As String()
        Dim log = Path.Combine(Cartella, "log")
        For i = 1 To 100
            If File.Exists(log) AndAlso File.ReadAllLines(log).Length >= n Then Exit For
            Threading.Thread.Sleep(100)
        Next
        Avviati = If(File.Exists(log), File.ReadAllLines(log), {})
        File.Delete(log)
    End Function

    Private Shared Sub Evento(ByVal f As Object, ByVal gestore As String, ByVal e As EventArgs)
        f.GetType().GetMethod(gestore, Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(f, {f, e})
    End Sub

    <Fact>
    Public Sub TheTreeHoldsTheUsersMenusNestedWithLabelsAndAdminButtons()
        db.Sql("INSERT INTO ANAZIENDA (codice, ragsociale) VALUES ('I9A', 'I9 Alfa')")
        AddUser(901, 0, "i9admin")
        AddMenu(901, 0, "I9 Magazzino", 901, 0)
        AddMenu(902, 901, "I9 Articoli", 901, 0)
        AddMenu(903, 0, "I9 Riservato", 901, 0, livello:=-10)
        AddMenu(904, 0, "I9 Del gruppo", 0, 909)
        Using f = Menu("i9admin", "I9A")
            Assert.Equal({"I9 Alfa", "i9admin", "I9RIL I9SOCIETA"}, {f.lblSocieta.Text, f.lblUtente.Text, f.lblLicenza.Text})
            Assert.Equal("I9 Magazzino", f.tvTreeView.Nodes.Cast(Of TreeNode)().Single().Text)
            Assert.Equal("I9 Articoli", f.tvTreeView.Nodes("901").Nodes.Cast(Of TreeNode)().Single().Text)
            Assert.True(f.Spactkey.Visible And f.Gestionemenu.Visible And f.Aggiornamenti.Visible And f.btnAzienda.Visible And f.ToolStripButton5.Visible)
        End Using
        ' A user without menus of his own has his group's; not in group 0, no admin buttons.
        AddUser(905, 909, "i9utente")
        Using f = Menu("i9utente", "I9A")
            Assert.Equal("I9 Del gruppo", f.tvTreeView.Nodes.Cast(Of TreeNode)().Single().Text)
            Assert.False(f.Spactkey.Visible Or f.Gestionemenu.Visible Or f.Aggiornamenti.Visible Or f.btnAzienda.Visible Or f.ToolStripButton5.Visible)
        End Using
    End Sub

    <Fact>
    Public Sub ATreeEntryStartsItsCommandFromTheWorkingFolderOnDoubleClickOrEnter()
        db.Sql("INSERT INTO ANAZIENDA (codice, ragsociale) VALUES ('I9B', 'I9 Beta')")
        AddUser(910, 3, "i9lancio")
        AddMenu(910, 0, "I9 Vendite", 910, 3)
        AddMenu(911, 0, "I9 Vecchio", 910, 3, "c:\directorylavoro\i9prog /AZ:" & "0001".PadRight(18) & "/PS:" & "XXXX".PadRight(20) & "x,1")
        Using f = Menu("i9lancio", "I9B")
            Dim argomenti = " /AZ:I9B /PS:I9SO /UT:00030910"
            f.tvTreeView.SelectedNode = f.tvTreeView.Nodes("910")
            Evento(f, "tvTreeView_NodeMouseDoubleClick", New TreeNodeMouseClickEventArgs(f.tvTreeView.SelectedNode, MouseButtons.Left, 2, 0, 0))
            Assert.Equal({Cartella & "/i9prog" & argomenti}, Avviati(1))
            f.tvTreeView.SelectedNode = f.tvTreeView.Nodes("911")
            Evento(f, "tvTreeView_KeyUp", New KeyEventArgs(Keys.Return))
            Assert.Equal({Cartella & "/directorylavoro/i9prog" & argomenti}, Avviati(1))
        End Using
    End Sub

End Class
