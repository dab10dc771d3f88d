''' <summary>
''' Startup form whose Activated handler finds the working folder, reads command-line switches and
''' an optional cash-register settings file, and sets shared globals. It then opens the company
''' record for the current user, passes it to the global Azienda, and shows the main menu modally.
''' The erroreAzienda flag stops a later activation from repeating setup after the company step has
''' failed. estrai pulls switch values out of the command-line string.
''' </summary>
Public Class frminizionew
    Public PrimaVolta As Short
    Public Giri As Short
    Private AdoAnaz As ADODB.Recordset
    Private AdoUtente As ADODB.Recordset
    Private erroreAzienda As Boolean = False
    Private Declare Function GetUserName Lib "advapi32.dll" Alias _
                            "GetUserNameA" (ByVal lpbuffer As String, _
                            ByRef nSize As Integer) As Integer

    ''' <summary>
    ''' Returns the text after switch c in a, up to the next "/" or the end of the string, trimmed,
    ''' or an empty string if c is absent. The fixed offset 4 fits four-character switches such as
    ''' "/pr:". Example: with a = "/pr:abc /cn:db" and c = "/pr:", appo is 1 and Ls is 9, so the
    ''' length is 9-1-4 = 4 and "abc " is trimmed to "abc".
    ''' </summary>
    Private Function estrai(ByRef c As String, ByRef a As String) As String
        Dim appo As Short
        Dim Ls As Integer
        Dim estratto As String
        appo = InStr(a, c)
        If appo > 0 Then
            Ls = InStr(appo + 4, a, "/")
            If Ls = 0 Then
                estratto = Mid(a, InStr(a, c) + 4)
            Else
                Ls = Ls - appo - 4
                estratto = Mid(a, InStr(a, c) + 4, Ls)
            End If
            Return LTrim(RTrim(estratto))
        Else
            Return ""
        End If
    End Function
    Private Sub Form1_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        Dim Directory As String
        Dim ABC As String
        Dim I As Integer
        If Not erroreAzienda Then

            PrimaVolta = 1
            Giri = 0

            ArrotondaEuro = 0.999
            ManuCasseFiscali = 0
            DirectoryLavoro = LCase(CurDir())
            ' The working folder is valid only if its path contains "evnorel" and it holds a
            ' spactkey file; otherwise drive letters are scanned from the current one.
            If InStr(DirectoryLavoro, "evnorel") = 0 Or Dir((DirectoryLavoro & "\spactkey")) = "" Then
                ' The scan starts at the current drive letter and tries up to ten successive
                ' letters, ignoring errors from missing drives. If no letter matches, the loop
                ' ends with I = 11.
                Directory = Strings.Left(DirectoryLavoro, 1)
                On Error Resume Next
                For I = 1 To 10
                    DirectoryLavoro = Directory + ":\evnorel"
                    If Dir(DirectoryLavoro & "\spactkey") <> "" Then
                        Exit For
                    End If
                    Directory = Chr(Asc(Directory) + 1)
                Next
                On Error GoTo 0
                If I = 11 Then
                    MsgBox("Non trovata directory di lavoro")
                    End
                End If
            End If
            LeggieControllaKey()
            ABC = Command()
            HelpRitorno = estrai("/pr:", ABC)
            Connessione = estrai("/cn:", ABC)
            ' The first three lines of the cassefiscali file give the register folder, type and
            ' ports. Read errors are suppressed, so DirectoryCasse keeps the working folder if the
            ' first read fails.
            If Dir(DirectoryLavoro + "\cassefiscali") <> "" Then
                ManuCasseFiscali = 1
                DirectoryCasse = DirectoryLavoro 'appoggio
                On Error Resume Next
                FileOpen(1, DirectoryLavoro + "\cassefiscali", OpenMode.Input)
                DirectoryCasse = LineInput(1)
                TipoCassa = LineInput(1)
                PorteCasse = LineInput(1)
                FileClose(1)
                On Error GoTo 0
            End If
            Filiali = 0
            If Dir(DirectoryLavoro + "\filiali") <> "" Then
                On Error GoTo 0
            End If
            IngressoLibero = True
            GestionePartiteCassa = 1
            GestioneAssistenza = 1
            If Connessione = "" Then Connessione = "evnorel"

            AdoUtente = New ADODB.Recordset
            ' The user's last company is read here. aziendautente stays empty if the user row is
            ' missing or its field is empty.
            AdoUtente.Open(("select * from utente where idutente=" & Format(IDUser, "")), oDb, ADODB.CursorTypeEnum.adOpenUnspecified,
                                ADODB.LockTypeEnum.adLockUnspecified)
            Dim aziendautente As String = ""
            If AdoUtente.EOF = False Then aziendautente = NoNull(AdoUtente.Fields.Item("azienda").Value)   'si collega con l'ultima azienda 
            AdoUtente.Close()
            AdoUtente = Nothing

            AdoAnaz = New ADODB.Recordset
            ' The loop runs at most twice. First it filters on the user's company. If that returns
            ' no rows, it retries with no filter. If there are still no rows, the program ends.
            Do
                If (aziendautente <> "") Then
                    AdoAnaz.Open("select * from anazienda where codice=" & Apici(aziendautente), oDb, ADODB.CursorTypeEnum.adOpenUnspecified,
                                 ADODB.LockTypeEnum.adLockOptimistic)
                Else
                    AdoAnaz.Open("select * from anazienda", oDb, ADODB.CursorTypeEnum.adOpenUnspecified,
                                 ADODB.LockTypeEnum.adLockOptimistic)
                End If

                If AdoAnaz.RecordCount = 0 Then
                    If (aziendautente <> "") Then       'nel caso non trovi niente provo senza specificare nessuna azienda
                        aziendautente = ""
                        AdoAnaz.Close()
                    Else
                        MsgBox("Nessuna Azienda inserita", MsgBoxStyle.Critical)
                        End
                    End If
                Else
                    Exit Do
                End If
            Loop

            LeggiAzienda()
            Azienda = AdoAnaz
            On Error GoTo Errore
            ' A null currency code is filled once: "L" if the converted current date compares as
            ' text below "20020101", otherwise "E". Errors from here on jump to Errore.
            If IsDBNull(Azienda.Fields.Item("Euro").Value) Then
                If AAMMGG(DataItalia()) < "20020101" Then AdoAnaz.Fields.Item("Euro").Value = "L" Else AdoAnaz.Fields.Item("Euro").Value = "E"
                AdoAnaz.Update()
            End If

            ' When the modal menu returns, the form closes and End terminates the process.
            Me.Hide()
            frmMenu.ShowDialog()
        End If
        Me.Close()
        End
' Setting the flag makes any later activation skip setup. The menu still opens after the warning.
Errore:
        erroreAzienda = True
        MessageBox.Show("Attenzione! Nessuna azienda trovata per l'utente corrente. Contattare l'assistenza.")
        frmMenu.ShowDialog()
    End Sub

End Class
