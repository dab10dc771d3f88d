Imports EvnorelMenu

''' <summary>From the start to the menu, behind the licence check: database and TimeLive, the login through Prosegui,
''' the password change, the company frminizionew looks for. The paths that end the program run in a process of their
''' own (Program.RunPath).</summary>
<Collection("odbc")>
Public Class LoginTests
    Private ReadOnly db As OdbcStandIn
    Private Const Licenza As String = "MSG:Attenzione il prodotto non è fornito di regolare licenza d'uso."

    Public Sub New(ByVal db As OdbcStandIn)
        Me.db = db
        Connessione = "Dsn=Evnorel;uid=sa;pwd=;database=evnorel"
        sbOpenDatabase()
        ' The lock of a user active is the lock (0, user, 0), which RecordLocked finds through Menu 0.
        db.Sql("INSERT INTO Menu (IDMenu, Menu) SELECT 0, 'Utenti' WHERE NOT EXISTS (SELECT * FROM Menu WHERE IDMenu = 0)")
    End Sub

    Private Sub AddUser(ByVal id As Integer, ByVal name As String, ByVal password As String)
        Dim k = GetType(LanteVan.CLock).Assembly.GetType("LanteVan.ModCrittografare").GetMethod("Crittografare")
        db.Sql("INSERT INTO Utente (IDUtente, IDGruppo, Utente, Password, Livello, NumeroAccessi) VALUES (?, 8, ?, ?, 2, 0)", id,
               k.Invoke(Nothing, {name, "USERNAME_KEY_PLACEHOLDER"}), If(password Is Nothing, DBNull.Value, k.Invoke(Nothing, {password, id & "8PASSWORD_KEY_PLACEHOLDER"})))
    End Sub

    ''' <summary>Runs body, answering each message box it shows; gives the last one's text and their number.</summary>
    Private Function Messaggio(ByVal body As Action, ByRef n As Integer) As String
        Dim testo As String = Nothing
        Answering(Sub(w)
                      testo = MessageText(w)
                      CType(w.AcceptButton, Button).PerformClick()
                  End Sub, Function()
                               body()
                               Return 0
                           End Function, n)
        Return testo
    End Function

    ' A known user with no password yet is asked for one; the way opens to frminizionew (which stops at the
    ' licence check); the user is locked, the access recorded and the name remembered for the next start.
    <Fact>
    Public Sub ProseguiLetsAKnownUserIn()
        AddUser(800, "Ottavio", Nothing)
        SaveSetting("Evnorel", "Settings", "UserName", "")
        Dim uscita = Split(RunPath(WorkingFolder(), "login", "ottavio", "Primo"), vbLf)
        Assert.Equal({"InputBox", "800 8 2 ottavio", "frminizionew"}, uscita.Take(3))
        Assert.StartsWith(Licenza, uscita(3))
        Assert.Equal(1, db.Sql("SELECT COUNT(*) FROM Lock WHERE IDMenu = 0 AND IDUtente = 800 AND IDRecord = 0"))
        Assert.Equal(1, db.Sql("SELECT NumeroAccessi FROM Utente WHERE IDUtente = 800 AND DataUltimoAccesso = ?", Today))
        Assert.Equal("ottavio", GetSetting("Evnorel", "Settings", "UserName", ""))
        ' The password given is stored encrypted: the next login takes it and no other.
        Dim p As New LanteVan.CPermission With {.Connection = oDb}
        Assert.Equal(800, p.VerifyUser("Ottavio", "primo"))
        Assert.Equal(-2, p.VerifyUser("Ottavio", "altra"))
    End Sub

    ' Login refusals: unknown user, wrong password (the box emptied), user already active. Nobody is let in.
    <Fact>
    Public Sub ProseguiRefusesWithItsMessages()
        AddUser(801, "Ugo", "Giusta")
        db.Sql("INSERT INTO Lock (IDMenu, IDUtente, IDRecord) VALUES (0, 801, 0)")
        oLock = New LanteVan.CLock With {.Connection = oDb}
        IDUser = 0
        Dim f As New frmevnoRel, n As Integer
        For Each c In {({"nessuno", "Giusta", "Nome utente inesistente!", "Giusta"}),
                       ({"ugo", "sbagliata", "Password non valida per l'utente selezionato!", ""}),
                       ({"UGO", "giusta", "Impossibile accedere a Evnorel!" & vbCrLf & "L'utente selezionato è già attivo. Riprovare con un'altro utente.", "giusta"})}
            f._txtField_0.Text = c(0)
            f._txtField_1.Text = c(1)
            Assert.Equal(c(2), Messaggio(Sub() Raise(f._cmdField_0, "OnClick"), n))
            Assert.Equal(1, n)
            Assert.Equal(c(3), f._txtField_1.Text)
        Next
        Assert.Equal(0, IDUser)
    End Sub

    ' "Cambia password" gives frmPassword; the new password works at the next login, the old one no more.
    <Fact>
    Public Sub CambiaPasswordStoresTheNewOne()
        AddUser(802, "Paola", "Vecchia")
        Dim uscita = Split(RunPath(WorkingFolder(), "login", "paola", "vecchia", "Nuova"), vbLf)
        Assert.Equal({"frmPassword", "802 8 2 paola", "frminizionew"}, uscita.Take(3))
        ' Closing the menu would free the user's lock.
        db.Sql("DELETE FROM Lock WHERE IDUtente = 802")
        Assert.StartsWith("MSG:Password non valida", RunPath(WorkingFolder(), "login", "paola", "vecchia"))
        Assert.StartsWith("802 8 2 paola", RunPath(WorkingFolder(), "login", "paola", "nuova"))
    End Sub

    ' TimeLive reads DATLIC of the first company: at 10 days or fewer it warns, at 0 it ends the program.
    <Fact>
    Public Sub TimeLiveWarnsAndEnds()
        db.Sql("INSERT INTO ANAZIENDA (codice, ragsociale) VALUES ('I8TL', 'Otto Srl')")
        Dim prima = db.Sql("SELECT * FROM ANAZIENDA"), datlic = db.Sql("SELECT DATLIC FROM ANAZIENDA WHERE codice = ?", prima)
        Dim n As Integer
        Try
            For Each giorni In {30, 10}
                db.Sql("UPDATE ANAZIENDA SET DATLIC = ? WHERE codice = ?", Today.AddDays(giorni), prima)
                Dim testo = Messaggio(AddressOf TimeLive, n)
                Assert.Equal(If(giorni = 10, 1, 0), n)
                If n = 1 Then Assert.StartsWith("ATTENZIONE !!!!" & vbCrLf & "Riscontrato Errore integrità Database", testo)
            Next
            db.Sql("UPDATE ANAZIENDA SET DATLIC = ? WHERE codice = ?", Today, prima)
            Assert.Equal({"MSG:ATTENZIONE !!!! Impossibile avviare Evnorel Database Corrotto.  Contattare assistenza Elvelix SRL Tel.(000.123456)", "closed", ""}, Split(RunPath(WorkingFolder(), "timelive"), vbLf))
        Finally
            db.Sql("UPDATE ANAZIENDA SET DATLIC = ? WHERE codice = ?", datlic, prima)
        End Try
    End Sub
End Class
