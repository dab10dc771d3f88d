' Shared state and helpers used across the program: amount formatting to fixed-width picture
' strings, date text turned into SQL date literals, single statements run over new ADODB
' connections, markup, margin and rounding calculations, an exclusive file lock, and small string
' utilities. Several helpers read the shared Azienda record (its Database, Euro, parametri and
' parametri2 fields), so it must be loaded before they run. The statement runners report failure
' by returning True and leave the error text in HelpRitorno. BloccaFile and SbloccaFile share
' NFBloccaFile, so each lock is meant to be released through SbloccaFile.
Imports System.Data.OleDb
Imports ADODB

Module GeneraleSanto
    Public UserName As String
    Public ArrotondaEuro As Single
    Public TipoDocumento As String
    Public DaScontrino As Boolean
    ''' <summary>
    ''' Picture strings for amounts; UsImporto returns the lire one when the Euro field of Azienda
    ''' is "L", and the euro one otherwise.
    ''' </summary>
    Public Const UsImportoLire = "#,###,###,##0"
    Public Const UsImportoEuro = "##,###,##0.00"
    Public FileMovim, FileTestate, MagCancella, MagMovim1, MagMovim2 As String
    Public ConDocumento, ConPagamento As String
    Public RitenutaDacconto As Boolean


    Public ManuCasseFiscali As Short
    Public Filiali As Short
    Public GestionePartiteCassa As Short
    Public GestioneAssistenza As Short
    Public Personalizza As String
    Public TipoCassa, DirectoryCasse, PorteCasse, PorteCasseTipo As String
    Public DirectoryLavoro As String
    ''' <summary>
    ''' Win32 keyboard functions from user32, declared here for callers elsewhere to send key events
    ''' and read key states.
    ''' </summary>
    Declare Sub keybd_event Lib "user32" (ByVal bVk As Byte, ByVal bScan As Byte, ByVal dwFlags As Integer, ByVal dwExtraInfo As Integer)
    Declare Function GetKeyboardState Lib "user32" (ByRef pbKeyState As Byte) As Integer
    Declare Function GetKeyState Lib "user32" (ByVal nVirtKey As Integer) As Short
    Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short

    Public SqlArticoliOriginale As String
    Public Righe(50) As String
    ''' <summary>
    ''' Offsets added by TaBy (tp) and TaBx (Lft) to their results.
    ''' </summary>
    Public tp, Lft, Rgt, Btm As Integer

    Public NoSistemaMisto As Boolean
    Public EvnorelServer As Boolean
    Public Codice_Filiale As Short
    Public IngressoLibero As Boolean

    ''' <summary>
    ''' Zero is returned as "0" without Format. The result is then left-padded with spaces to
    ''' exactly Len(F) characters, so text longer than F loses its leftmost characters.
    ''' </summary>
    Public Function [Using](ByVal a As Object, ByRef F As String) As String
        If a <> 0 Then
            [Using] = Format(a, F)
        Else
            [Using] = "0"
        End If
        [Using] = Right(Space(Len(F)) & [Using], Len(F))
    End Function
    ''' <summary>
    ''' Pads with zeros to Len(F), and zero is formatted by Format like any other value.
    ''' </summary>
    Public Function UsingConZero(ByVal a As Object, ByRef F As String) As String
        UsingConZero = Format(a, F)
        UsingConZero = Right(New String("0"c, Len(F)) & UsingConZero, Len(F))
    End Function

    ''' <summary>
    ''' If the compacted text has six characters, its two-digit year below "50" becomes 20xx and any
    ''' other becomes 19xx. It is then rearranged month first: "150324" gives "15032024" and then
    ''' "03/15/2024".
    ''' </summary>
    Public Function DataAmericaSql(ByRef a As String) As String
        Dim I As Boolean
        DataAmericaSql = a
        DataAmericaSql = CompattaData(DataAmericaSql)
        If Len(DataAmericaSql) = 6 Then
            If Right(DataAmericaSql, 2) < "50" Then
                DataAmericaSql = Left(DataAmericaSql, 4) & "20" & Right(DataAmericaSql, 2)
            Else
                DataAmericaSql = Left(DataAmericaSql, 4) & "19" & Right(DataAmericaSql, 2)
            End If
        End If
        DataAmericaSql = Mid(DataAmericaSql, 3, 2) & "/" & Left(DataAmericaSql, 2) & "/" & Right(DataAmericaSql, 4)
        ' Quotes are used only when the Database field is "SQL" and NoSistemaMisto is False;
        ' otherwise the date is wrapped in # signs.
        I = (UCase(Azienda.Fields("Database").Value) = "SQL" And NoSistemaMisto = False)
        If I = True Then
            DataAmericaSql = "'" & DataAmericaSql & "'"
        Else
            DataAmericaSql = "#" & DataAmericaSql & "#"
        End If
    End Function

    ''' <summary>
    ''' Returns True on failure, with the error text in HelpRitorno.
    ''' </summary>
    Public Function EseguiQuerySqlNoTrans(ByRef sql As String) As Boolean
        ' A fresh connection is opened on Connessione for each call, and the statement runs on it
        ' directly with no transaction.
        Dim sql_conn As New Connection
        '---------------------------------

        On Error GoTo ErrRitorno_1
        sql_conn.Open(Connessione)

        ' sql is ByRef, so the caller's variable also receives the trimmed text.
        sql = RTrim(sql)

        sql_conn.Execute(sql)
        EseguiQuerySqlNoTrans = False
ChiudeTutto:
        ' Success and failure both end here, so the connection is closed either way; the state
        ' check skips Close when Open itself failed.
        If sql_conn.State <> ObjectStateEnum.adStateClosed Then sql_conn.Close()
        Exit Function
ErrRitorno_1:
        EseguiQuerySqlNoTrans = True
        HelpRitorno = Err.Description
        Err.Clear()
        GoTo ChiudeTutto

    End Function

    ''' <summary>
    ''' Multiplies by 567; 2 gives 1134.
    ''' </summary>
    Public Function Cm(ByRef a) As Integer
        Cm = a * 567
    End Function
    Public Sub centrato(ByRef S As String, ByRef L As Object, ByRef px As Object, ByRef py As Object)
    End Sub
    Public Sub Sinistra(ByRef S As String, ByRef L As Object, ByRef px As Object, ByRef py As Object)
    End Sub
    Public Sub SinistraNoTrim(ByRef S As String, ByRef L As Object, ByRef px As Object, ByRef py As Object)
    End Sub
    Public Sub destra(ByRef S As String, ByRef L As Object, ByRef px As Object, ByRef py As Object)
    End Sub

    ''' <summary>
    ''' a is rewritten while scanning and then restored from Appoggio, so the caller's variable is
    ''' left unchanged. When field 18 of Azienda is "sql", each quote becomes "['']" and the search
    ''' resumes after it; otherwise the quote is doubled and both are skipped. For example, "l'ora"
    ''' gives "l['']ora" or "l''ora".
    ''' </summary>
    Public Function AggiungiApiceLike(ByRef a As String) As String
        Dim PosA, Np As Object
        Dim Appoggio As String
        Appoggio = a

        Np = 1
        Do
            PosA = InStr(Np, a, "'", vbBinaryCompare)
            If PosA = 0 Then
                Exit Do
            End If
            If LCase(Azienda.Fields(18).Value) = "sql" Then
                a = Left(a, PosA - 1) & "['']" & Mid(a, PosA + 1)
                Np = PosA + 4
            Else
                a = Left(a, PosA - 1) & "'" & Mid(a, PosA)
                Np = PosA + 2
            End If
        Loop
        AggiungiApiceLike = a
        a = Appoggio
    End Function
    ''' <summary>
    ''' Double quotes are replaced by single quotes, and the caller's variable is restored afterward
    ''' as in AggiungiApiceLike.
    ''' </summary>
    Public Function AggiungiDoppioApice(ByRef a As String) As String
        Dim PosA, Np As Object
        Dim Appoggio As String
        Appoggio = a

        Np = 1
        Do
            PosA = InStr(Np, a, Chr(34), vbBinaryCompare)
            If PosA = 0 Then
                Exit Do
            End If
            a = Left(a, PosA - 1) & "'" & Mid(a, PosA + 1)
            Np = PosA + 2
        Loop
        AggiungiDoppioApice = a
        a = Appoggio
    End Function

    Public Function EseguiQuerySQLLibera(ByRef Odbc As String, ByRef sql As String) As Boolean
        Dim sql_conn As New Connection
        '-------------------------------------------

        On Error GoTo ErrRitorno_1
        ' The connection string is built from the given data source name with a fixed login,
        ' rather than from Connessione.
        sql_conn.Open("Data Source=" & Odbc & ";UID=sa;PWD=;")


        sql = RTrim(sql)

        sql_conn.Execute(sql)
        EseguiQuerySQLLibera = False
ChiudeTutto:
        If sql_conn.State <> ObjectStateEnum.adStateClosed Then sql_conn.Close()

        Exit Function
ErrRitorno_1:
        EseguiQuerySQLLibera = True
        HelpRitorno = Err.Description
        Err.Clear()
        GoTo ChiudeTutto
    End Function

    ''' <summary>
    ''' Markup over cost, truncated rather than rounded to two decimals. With p=10 and c=3:
    ''' 7*100/3=233.33…, times 100 is 23333.3…, Fix gives 23333, so the result is 233.33. A zero
    ''' cost gives 0.
    ''' </summary>
    Public Function CalcolaPercRicarica(ByRef p As Double, ByRef c As Double) As Double
        If c Then
            CalcolaPercRicarica = Fix((p - c) * 100 / c * 100) / 100
        Else
            CalcolaPercRicarica = 0
        End If
    End Function

    ''' <summary>
    ''' Margin as a share of price, truncated to two decimals: p=10 and c=3 give 70. A zero price
    ''' gives 0, or -100 when the cost is nonzero.
    ''' </summary>
    Public Function CalcolaPercMargine(ByRef p As Double, ByRef c As Double) As Double
        If p Then
            CalcolaPercMargine = Fix((100 - (c * 100 / p)) * 100) / 100
        Else
            CalcolaPercMargine = 0
            If c Then
                CalcolaPercMargine = -100
            End If
        End If
    End Function

    ''' <summary>
    ''' For example, a=2 and b=10 give Lft+288. Both this result and the one from TaBy are converted
    ''' to Integer on return.
    ''' </summary>
    Public Function TaBx(ByRef a, ByRef b) As Integer
        TaBx = Lft + (a * (1440 / b))
    End Function
    Public Function TaBy(ByRef a, ByRef b) As Integer
        TaBy = tp + (a * b)
    End Function

    ''' <summary>
    ''' "L" (any case) rounds to whole units and any other T rounds to two decimals, with halves
    ''' away from zero. For example, 0.125 gives 12.5+0.5=13 and then 0.13, while -2.5 with "L"
    ''' gives -3.
    ''' </summary>
    Public Function Arrotonda(ByVal i As Object, ByRef T As String) As Double
        If UCase(T) = "L" Then
            If i >= 0 Then
                Arrotonda = Fix(i + 0.5)
            Else
                Arrotonda = Fix(i - 0.5)
            End If
        Else
            If i >= 0 Then
                Arrotonda = Fix((i * 100) + 0.5) / 100
            Else
                Arrotonda = Fix((i * 100) - 0.5) / 100
            End If
        End If
    End Function
    ''' <summary>
    ''' A Cifre of zero or less leaves the factor at 1, so the value is rounded to a whole number.
    ''' </summary>
    Public Function ArrotondaNcifre(ByVal i, ByRef Cifre) As Double
        Dim Ten_Cifre
        Ten_Cifre = 1
        If Cifre > 0 Then
            Ten_Cifre = 10 ^ Cifre
        End If
        If i >= 0 Then
            ArrotondaNcifre = Fix((i * Ten_Cifre) + 0.5) / Ten_Cifre
        Else
            ArrotondaNcifre = Fix((i * Ten_Cifre) - 0.5) / Ten_Cifre
        End If
    End Function

    ''' <summary>
    ''' Reads the month from characters 4–5 and the year from the last four characters. For
    ''' "15/02/2024", M=2 and N=2024, which gives "29" because 2024 Mod 4 is 0.
    ''' </summary>
    Public Function UltimoGiornoMese(ByRef a As String) As String
        Dim N, M As Object
        UltimoGiornoMese = "31"
        M = Val(Mid(a, 4, 2))
        If M = 11 Or M = 4 Or M = 6 Or M = 9 Then
            UltimoGiornoMese = "30"
        Else
            If M = 2 Then
                UltimoGiornoMese = "28"
                N = Val(Right(a, 4))
                If N Mod 4 = 0 Then
                    UltimoGiornoMese = "29"
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' File number of the lock currently held, or 0 when none is held.
    ''' </summary>
    Public NFBloccaFile As Short
    Public Sub BloccaFile(ByRef F As String)
        Dim a, b As Object
        ' Any lock already held is released first, so only one file is locked at a time.
        If NFBloccaFile > 0 Then
            SbloccaFile()
        End If
        a = Val(Mid(TimeString, 7, 2))
        NFBloccaFile = FreeFile()
        On Error GoTo InseriscePosizionale
        ' Opening with LockReadWrite keeps other processes off the file until SbloccaFile closes
        ' it.
        FileOpen(NFBloccaFile, DirectoryLavoro & "\" & F, OpenMode.Random, , OpenShare.LockReadWrite)
        On Error GoTo 0
        Exit Sub
InseriscePosizionale:
        ' Elapsed time is measured from the seconds of TimeString, with 60 added on wraparound: a
        ' start at second 55 and a retry at second 03 count 63-55=8 seconds.
        b = Val(Mid(TimeString, 7, 2))
        If b < a Then
            b = b + 60
        End If
        ' After more than 10 seconds the user is asked whether to continue. Yes returns without a
        ' lock and with NFBloccaFile at 0; No restarts the count.
        If b > a + 10 Then
            If MsgBox("Attenzione da troppo tempo un utente ha bloccato la " & F & ", vuoi proseguire lo stesso ?", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                NFBloccaFile = 0
                Err.Clear()
                Exit Sub
            End If
            a = Val(Mid(TimeString, 7, 2))
        End If
        ' Re-executes the failed FileOpen, so the routine keeps retrying until the open succeeds
        ' or the user answers Yes.
        Resume
    End Sub

    Public Sub SbloccaFile()
        If NFBloccaFile > 0 Then
            ' Errors from closing are ignored, and the number is reset even when the close fails.
            On Error Resume Next
            FileClose(NFBloccaFile)
            On Error GoTo 0
        End If
        NFBloccaFile = 0
    End Sub

    Public Function VALita(ByRef a As String) As Double
        ' Val stops at the first character it cannot read as part of a number and takes a period
        ' as the decimal point.
        VALita = Val(TogliPuntiReg(a))
    End Function
    Public Function UsImporto() As String
        If Azienda.Fields("Euro").Value = "L" Then
            UsImporto = UsImportoLire
        Else
            UsImporto = UsImportoEuro
        End If
    End Function
    Public Function INTEURO(ByVal i) As Double
        INTEURO = Arrotonda(i, "E")
    End Function

    ''' <summary>
    ''' Same conversion as DataAmericaSql, but the literal is always quoted, whatever the database.
    ''' </summary>
    Public Function DataPerSql(ByRef a As String) As String
        DataPerSql = a
        DataPerSql = CompattaData(DataPerSql)
        If Len(DataPerSql) = 6 Then
            If Right(DataPerSql, 2) < "50" Then
                DataPerSql = Left(DataPerSql, 4) & "20" & Right(DataPerSql, 2)
            Else
                DataPerSql = Left(DataPerSql, 4) & "19" & Right(DataPerSql, 2)
            End If
        End If
        DataPerSql = Mid(DataPerSql, 3, 2) & "/" & Left(DataPerSql, 2) & "/" & Right(DataPerSql, 4)
        DataPerSql = "'" & DataPerSql & "'"
    End Function


    ''' <summary>
    ''' Loops until Now passes a target set that many seconds ahead, where the count is the OLE
    ''' Automation value of S. DoEvents keeps messages processed while it waits.
    ''' </summary>
    Public Sub Delay(ByRef S As DateTime)
        Dim a As Object
        a = DateAdd(DateInterval.Second, S.ToOADate, Now)
        Do While a > Now
            Application.DoEvents()
        Loop
    End Sub

    Public Function DammiPortaStampante(ByRef S As String) As String
        ' The result is always "Lpt1:", whatever S holds.
        DammiPortaStampante = "Lpt1:"
    End Function

    Public Function FinoAlReturn(ByRef a As String) As String
        Dim i, I1 As Object
        i = InStr(a, Chr(13), vbBinaryCompare)
        I1 = InStr(a, Chr(10), vbBinaryCompare)
        ' The earlier of the first CR and the first LF wins; "ab" & vbCrLf & "cd" gives i=3 and
        ' I1=4, so the result is "ab".
        If I1 > 0 And (I1 < i Or i = 0) Then
            i = I1
        End If
        If i = 0 Then
            FinoAlReturn = a
        Else
            FinoAlReturn = Left(a, i - 1)
        End If
    End Function

    ''' <summary>
    ''' The negative sum of the character codes of UserName: "AB" gives -(65+66) = -131, and an
    ''' empty name gives 0.
    ''' </summary>
    Public Function DammiNumeroOrdine() As Double
        Dim I, nord As Object
        nord = 0
        For I = 1 To Len(UserName)
            nord = Asc(Mid(UserName, I, 1)) + nord
        Next
        DammiNumeroOrdine = -nord
    End Function
    Public Sub TogliVirgole(ByRef D As String)
        Dim i As Object
        Do
            i = InStr(D, ",", vbBinaryCompare)
            If i = 0 Then Exit Do
            ' Replaces the comma in place in the caller's string, and the loop repeats until no
            ' comma is left.
            Mid(D, i, 1) = "."
        Loop
    End Sub
    ''' <summary>
    ''' R as a percentage of p, rounded to two decimals; p=200 and R=50 give 25, and a zero p gives
    ''' 0.
    ''' </summary>
    Public Function CalcolaPercIncidenza(ByRef p As Double, ByRef R As Double) As Double
        Dim Appoggio As Double
        Appoggio = 0
        If p Then
            Appoggio = R * 100 / p
        End If
        CalcolaPercIncidenza = INTEURO(Appoggio)
    End Function

    Public Function HHMMSS(ByRef T As String) As String
        ' "09:05:30" gives "090530".
        HHMMSS = Left(T, 2) & Mid(T, 4, 2) & Mid(T, 7, 2)
    End Function

    Public Function NoNull(ByVal S) As String
        NoNull = ""
        If Not IsDBNull(S) Then
            NoNull = S
        End If
    End Function

    Public Function DammiParametro(ByVal P) As String
        ' Positions 1–20 come from parametri and higher ones from parametri2, shifted by 20, so
        ' P=23 reads character 3 of parametri2.
        If P < 21 Then
            DammiParametro = Mid(Azienda.Fields("parametri").Value, P, 1)
        Else
            DammiParametro = Mid(Azienda.Fields("parametri2").Value, P - 20, 1)
        End If
    End Function

End Module
