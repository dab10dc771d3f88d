''' <summary>LanteVan's jobs through ADODB, ODBC and the SQL Server stand-in: record locks (CLock, frmLock) and
''' permissions (CPermission, CManages).</summary>
<Collection("odbc")>
Public Class LanteVanTests
    ''' <summary>
    ''' Database fixture that xUnit hands in for the "odbc" collection; every test writes its rows
    ''' through db.Sql and opens its own ADODB connections with db.Open.
    ''' </summary>
    Private ReadOnly db As OdbcStandIn

    Public Sub New(ByVal db As OdbcStandIn)
        Me.db = db
    End Sub

    ''' <summary>The program's own cipher (ModCrittografare.Crittografare), for user names and passwords as stored.</summary>
    Private Shared Function Crittografare(ByVal t As String, ByVal k As String) As String
        ' Looks up LanteVan.ModCrittografare by name in the assembly that holds CLock and invokes
        ' its shared Crittografare with (t, k). Stored names and passwords are then encrypted
        ' exactly as the program encrypts them.
        Return GetType(LanteVan.CLock).Assembly.GetType("LanteVan.ModCrittografare").GetMethod("Crittografare").Invoke(Nothing, {t, k})
    End Function

    ''' <summary>
    ''' The user name is encrypted with a fixed key. The password key is id &amp; group &amp; the
    ''' suffix: for id 12 and group 5 it begins "125", as checked after the first-password dialog. A
    ''' Nothing password is stored as DBNull, which is the no-password-yet case, and connessione "*"
    ''' is the value that gets a user refused.
    ''' </summary>
    Private Sub AddUser(ByVal id As Integer, ByVal group As Integer, ByVal name As String, ByVal password As String, Optional ByVal connessione As String = Nothing)
        db.Sql("INSERT INTO Utente (IDUtente, IDGruppo, Utente, Password, Cognome, Nome, connessione) VALUES (?, ?, ?, ?, ?, ?, ?)",
               id, group, Crittografare(name, "USERNAME_KEY_PLACEHOLDER"),
               If(password Is Nothing, DBNull.Value, Crittografare(password, id & group & "PASSWORD_KEY_PLACEHOLDER")),
               "Rossi", name, If(connessione, DBNull.Value))
    End Sub

    <Fact>
    Public Sub AddLockLocksTheRecordUntilRemoveLockOrFreeLock()
        db.Sql("INSERT INTO Menu (IDMenu, Menu) VALUES (?, ?)", 1, "Articoli")
        AddUser(1, 1, "lino", "pwd")
        Dim oLock As New LanteVan.CLock With {.Connection = db.Open(), .IDUtente = 1}
        ' Clears any lock user 1 still holds from another test, since the database is shared by
        ' the whole collection.
        oLock.FreeLock(1)
        oLock.AddLock(1, 42)
        ' With False, RecordLocked only reports the lock and shows no frmLock; the next test
        ' leaves it out and gets the dialog.
        Assert.True(oLock.RecordLocked(1, 42, False))
        oLock.RemoveLock(1, 42)
        Assert.False(oLock.RecordLocked(1, 42, False))
        oLock.AddLock(1, 42)
        oLock.AddLock(1, 43)
        ' At the start the program frees the user's old locks with a new CLock, before its IDUtente is set.
        Dim oStart As New LanteVan.CLock With {.Connection = db.Open()}
        oStart.FreeLock(1)
        Assert.False(oLock.RecordLocked(1, 42, False) Or oLock.RecordLocked(1, 43, False))
    End Sub

    <Fact>
    Public Sub RecordLockedShowsFrmLockWhereRiprovaChecksAgainAndAnnullaEnds()
        db.Sql("INSERT INTO Menu (IDMenu, Menu) VALUES (?, ?)", 2, "Ordini")
        AddUser(2, 1, "gino", "pwd")
        Dim oLock As New LanteVan.CLock With {.Connection = db.Open(), .IDUtente = 2}
        Dim shown As Integer, text As String = ""
        oLock.AddLock(2, 7)
        ' Riprova once the lock has gone: the record is checked again and found free.
        Assert.False(Answering(Sub(f)
                                   ' The dialog shows the menu name and the holder's surname and
                                   ' name: "Ordini" from the Menu row, "Rossi" as AddUser always
                                   ' stores it, then "gino".
                                   text = f.Controls("_txtFields_0").Text & "|" & f.Controls("_txtFields_1").Text
                                   ' The lock row is removed while the dialog is open, so Riprova
                                   ' (_cmdFields_1) finds the record free and RecordLocked returns
                                   ' False after one window.
                                   db.Sql("DELETE FROM Lock WHERE IDMenu = ? AND IDRecord = ?", 2, 7)
                                   CType(f.Controls("_cmdFields_1"), Button).PerformClick()
                               End Sub, Function() oLock.RecordLocked(2, 7), shown))
        Assert.Equal(1, shown)
        Assert.Equal("Ordini|Rossi gino", text)
        ' Annulla while the lock holds: the record stays locked.
        oLock.AddLock(2, 7)
        Assert.True(Answering(Sub(f) CType(f.Controls("_cmdFields_0"), Button).PerformClick(), Function() oLock.RecordLocked(2, 7), shown))
        Assert.Equal(1, shown)
    End Sub

    <Fact>
    Public Sub VerifyUserChecksNameAndPasswordAndRefusesABlockedUser()
        AddUser(10, 4, "Mario", "Segreto")
        AddUser(11, 4, "Bruno", "Segreto", "*")
        Dim p As New LanteVan.CPermission With {.Connection = db.Open()}
        ' Name and password match whatever their case ("mario"/"SEGRETO" against
        ' "Mario"/"Segreto"), and GroupID is then read from the user's row. The result is the user
        ' ID, -1 for an unknown name, or -2 for a wrong password or a user whose connessione is
        ' "*".
        Assert.Equal(10, p.VerifyUser("mario", "SEGRETO"))
        Assert.Equal(4, p.GroupID)
        Assert.Equal(-2, p.VerifyUser("mario", "sbagliata"))
        Assert.Equal(-1, p.VerifyUser("nessuno", "Segreto"))
        Assert.Equal(-2, p.VerifyUser("bruno", "Segreto"))
    End Sub

    <Fact>
    Public Sub VerifyUserAsksAFirstPasswordAndStoresItEncrypted()
        AddUser(12, 5, "Nuovo", Nothing)
        Dim p As New LanteVan.CPermission With {.Connection = db.Open()}
        Dim shown As Integer
        Assert.Equal(12, Answering(Sub(f)
                                       ' The first-password window has a single TextBox; clicking
                                       ' its AcceptButton stores the text and lets VerifyUser
                                       ' return the user ID.
                                       f.Controls.OfType(Of TextBox)().Single().Text = "Prima"
                                       CType(f.AcceptButton, Button).PerformClick()
                                   End Sub, Function() p.VerifyUser("nuovo", ""), shown))
        Assert.Equal(1, shown)
        Assert.Equal(Crittografare("Prima", "125PASSWORD_KEY_PLACEHOLDER"), db.Sql("SELECT Password FROM Utente WHERE IDUtente = ?", 12))
        Assert.Equal(-2, p.VerifyUser("nuovo", "altra"))
    End Sub

    <Fact>
    Public Sub SbLoadPermissionReadsTheUsersMenusIntoANewCollection()
        db.Sql("INSERT INTO Gruppo (IDGruppo, Gruppo) VALUES (?, ?)", 6, "Cassa")
        AddUser(13, 6, "Carla", "pwd")
        db.Sql("INSERT INTO Menu (IDMenu, Menu, Chiave) VALUES (?, ?, ?), (?, ?, ?), (?, ?, ?)", 13, "Vendite", "VEN", 14, "Magazzino", "MAG", 15, "Utenti", "UTE")
        db.Sql("INSERT INTO MenuPerGruppo (IDGruppo, ChiaveMenu, Accesso) VALUES (?, ?, ?), (?, ?, ?), (?, ?, ?)", 6, "VEN", True, 6, "MAG", False, 7, "UTE", True)
        Dim p As New LanteVan.CPermission With {.Connection = db.Open()}
        ' Group 6 reaches Menu through MenuPerGruppo.ChiaveMenu = Menu.Chiave, so group 7's UTE is
        ' left out. Accesso is carried over even when False, and the OrderBy makes the check
        ' independent of row order.
        p.sbLoadPermission(13)
        Assert.Equal({"13 True Vendite", "14 False Magazzino"}, p.Permissions.Cast(Of LanteVan.CManage)().Select(Function(m) $"{m.IDMenu} {CBool(m.Accesso)} {m.Menu}").OrderBy(Function(x) x))
        ' Members of Permissions are keyed by the menu's Chiave.
        Assert.Equal(14, p.Permissions("MAG").IDMenu)
    End Sub

    <Fact>
    Public Sub CManagesKeepsMembersByPositionAndKey()
        Dim c As New LanteVan.CManages
        c.Add(1, 1, Menu:="Articoli")
        ' Add returns the new member, which can then be found by its key string or by its 1-based
        ' position in the order added.
        Dim b = c.Add(2, 0, 20, "Ordini", "B", "frmOrdini", "ORD")
        Assert.Same(b, c("ORD"))
        Assert.Equal("Articoli", c(1).Menu)
        Assert.Equal(2, c.Count)
        Assert.Equal({1, 2}, c.Cast(Of LanteVan.CManage)().Select(Function(m) m.IDMenu))
        c.Remove("ORD")
        Assert.Equal(1, c.Count)
        c.Clear()
        Assert.Equal(0, c.Count)
    End Sub
End Class
