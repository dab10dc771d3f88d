' Shared helpers for a menu program: converting and validating Italian dates, times, VAT numbers
' and fiscal codes, running one-off SQL commands, converting and formatting amounts, packing
' numeric arrays into fixed-width strings, and writing lines to a text printer. Date helpers go
' through CompattaData, which strips separators and writes the result back into the caller's
' variable. Printing relies on shared state: LeggiAzienda fills the control-code strings, and
' StampaRiga and FineFoglio write to file number 200 and keep Riga in step. That file must be open
' before they are called; chiudiStampante closes it. EseguiQuerySQL needs Connessione set first,
' and Indice needs Azienda open.
Imports ADODB
Module generale

    'Varibili globali

    Public GrigliaAutisti As Short
    Public GrigliaComuni As Short
    Public GrigliaRivAna As Short
    Public GrigliaAbbon As Short

    ''' <summary>
    ''' Printer control strings; they stay empty until LeggiAzienda has run.
    ''' </summary>
    Public Strike, Nstrike, Gras, Ngras, Compr, Ncompr, elite, Pica, Large, NLarge, DAlt, NDalt, Under, Nunder, Iniz, salta As String

    ''' <summary>
    ''' Read by Indice, which needs a current record with a Database field.
    ''' </summary>
    Public Azienda As Recordset
    Private PrimaVoltaGenCnArchivi As Short

    ''' <summary>
    ''' Connection string opened by EseguiQuerySQL on every call.
    ''' </summary>
    Public Connessione As String

    ''' <summary>
    ''' Doubles each single quote so the text can sit inside a SQL literal, e.g. "l'uno" gives
    ''' "l''uno". The result is built in the caller's variable, which is then restored from b.
    ''' </summary>
    Public Function AggiungiApice(ByRef a As String) As String
        Dim p, i As Object
        Dim b As String
        b = a
        p = 1
        Do
            i = InStr(p, a, "'", 0)
            If i = 0 Then Exit Do
            a = Left(a, i - 1) & "'" & Mid(a, i)
            ' Skips past both quotes of the pair just made, so the same quote is not doubled
            ' again.
            p = i + 2
        Loop
        AggiungiApice = a
        a = b
    End Function

    ''' <summary>
    ''' Accepts ddmmyy or ddmmyyyy with or without separators. On success it rewrites the caller's
    ''' Data as dd/mm/yyyy, e.g. "29/02/2000" becomes "29/02/2000" and returns True. "29/02/1900"
    ''' fails because 1900 is divisible by 100 but not by 400.
    ''' </summary>
    Public Function CtrData(ByRef Data As String) As Boolean
        Dim m, g, a, Anno, b As Short
        Dim NumGiorni(12) As Short

        NumGiorni(1) = 31 'Gennaio
        NumGiorni(2) = 28 'Febbraio
        NumGiorni(3) = 31 ' Marzo
        NumGiorni(4) = 30
        NumGiorni(5) = 31
        NumGiorni(6) = 30
        NumGiorni(7) = 31
        NumGiorni(8) = 31
        NumGiorni(9) = 30 'Settembre
        NumGiorni(10) = 31
        NumGiorni(11) = 30
        NumGiorni(12) = 31 'Dicembre


        Data = CompattaData(Data)
        If Len(Data) = 6 Then
            ' This is a string comparison, so "81" to "99" take century 19 and "80" or below take
            ' 20; "010180" becomes "01012080".
            If Mid(Data, 5, 2) > "80" Then Data = Mid(Data, 1, 4) & "19" & Mid(Data, 5, 2) Else Data = Mid(Data, 1, 4) & "20" & Mid(Data, 5, 2)
        ElseIf Len(Data) <> 8 Then
            CtrData = False : Exit Function
        End If

        g = Val(Mid(Data, 1, 2))
        m = Val(Mid(Data, 3, 2))
        Anno = Val(Mid(Data, 5, 4))

        b = 0 'Non bisestile
        ' One day is added only for February in a leap year.
        If m = 2 And Anno Mod 4 = 0 And (Anno Mod 100 <> 0 Or Anno Mod 400 = 0) Then b = 1 'bisestile
        If m > 0 And m <= 12 Then
            If g > 0 And g <= NumGiorni(m) + b Then
                CtrData = True : Data = Format(Data, "0#/##/####") : Exit Function
            End If
        End If
        CtrData = False
    End Function

    Public Function AAMMGG(ByRef a As String) As String
        Dim s As String
        a = CompattaData(a)
        s = ""
        If Len(a) = 6 Then
            ' Two-digit years above 80 take century 19 and the rest take 20, so 150399 gives 19990315.
            If Mid(a, 5, 2) > "80" Then s = "19" Else s = "20"
            s = s & Mid(a, 5, 2)
        Else
            s = s & Mid(a, 5, 4)
        End If
        s = s & Mid(a, 3, 2)
        s = s & Mid(a, 1, 2)
        AAMMGG = s
    End Function

    ''' <summary>
    ''' Reverses the date layout. "20000315" gives "15032000", and the six-character "000315" gives
    ''' "15032000" using the same pivot above "80".
    ''' </summary>
    Public Function GGMMAA(ByRef a As String) As String
        Dim s As String
        a = CompattaData(a)
        s = ""
        If Len(a) = 6 Then
            s = s & Mid(a, 5, 2)
            s = s & Mid(a, 3, 2)
            If Mid(a, 1, 2) > "80" Then s = s & "19" Else s = s & "20"
            s = s & Mid(a, 1, 2)
        Else
            s = Mid(a, 7, 2)
            s = s & Mid(a, 5, 2)
            s = s & Mid(a, 1, 4)
        End If
        GGMMAA = s
    End Function

    ''' <summary>
    ''' Validates an 11-digit number. Odd positions add their digit, and even positions add their
    ''' digit doubled, minus 9 when that exceeds 9. For "12345678903" the sum is 50, a multiple of
    ''' 10, so it passes. Other lengths fall out with the default False, and a non-digit character
    ''' jumps to L and returns False.
    ''' </summary>
    Public Function CtrParIva(ByRef a As String) As Boolean
        Dim Sum, i, Par As Short
        Dim IP, x As Object

        On Error GoTo L
        Sum = 0
        If Len(a) <> 11 Then Exit Function

        For i = 1 To 11 Step 1
            If i Mod 2 = 0 Then
                Par = Mid(a, i, 1) * 2
                If Par > 9 Then Par = Par - 9
                Sum = Sum + Par
            Else
                Sum = Sum + Mid(a, i, 1)
            End If
        Next i

        If Sum Mod 10 = 0 Then
            CtrParIva = True : Exit Function
        Else
            CtrParIva = False : Exit Function
        End If
L:      CtrParIva = False : Err.Clear() : Exit Function
    End Function

    ''' <summary>
    ''' Checks the 16th character against a check letter built from the first 15. Odd positions use
    ''' row 1 of Odd and even positions use row 0, where letters map to 0–25 and digits to 0–9. The
    ''' sum mod 26 indexes D. A character found nowhere in D adds nothing, and a string shorter than
    ''' 16 characters fails.
    ''' </summary>
    Public Function CtrCodFisc(ByRef a As String) As Boolean
        Dim Odd(2, 36) As Short
        Dim ok As Boolean
        Dim b, i, ix, iy, pari, y As Short
        Dim D As String
        D = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"

        For i = 0 To 25 Step 1
            Odd(0, i) = i
        Next i

        For i = 0 To 9 Step 1
            Odd(0, i + 26) = i
        Next i

        Odd(1, 0) = 1 : Odd(1, 1) = 0 : Odd(1, 2) = 5 : Odd(1, 3) = 7 : Odd(1, 4) = 9
        Odd(1, 5) = 13 : Odd(1, 6) = 15 : Odd(1, 7) = 17 : Odd(1, 8) = 19 : Odd(1, 9) = 21
        Odd(1, 10) = 2 : Odd(1, 11) = 4 : Odd(1, 12) = 18 : Odd(1, 13) = 20 : Odd(1, 14) = 11
        Odd(1, 15) = 3 : Odd(1, 16) = 6 : Odd(1, 17) = 8 : Odd(1, 18) = 12 : Odd(1, 19) = 14
        Odd(1, 20) = 16 : Odd(1, 21) = 10 : Odd(1, 22) = 22 : Odd(1, 23) = 25 : Odd(1, 24) = 24
        Odd(1, 25) = 23 : Odd(1, 26) = 1 : Odd(1, 27) = 0 : Odd(1, 28) = 5 : Odd(1, 29) = 7
        Odd(1, 30) = 9 : Odd(1, 31) = 13 : Odd(1, 32) = 15 : Odd(1, 33) = 17 : Odd(1, 34) = 19
        Odd(1, 35) = 21

        iy = 0
        ix = 0
        For b = 0 To 14 Step 1
            ' b is zero-based, so an even b is an odd character position and selects row 1.
            ix = (b + 1) Mod 2
            For pari = 0 To 35 Step 1
                If Mid(a, b + 1, 1) = Mid(D, pari + 1, 1) Then iy = iy + Odd(ix, pari) : Exit For
            Next pari
        Next b

        y = iy Mod 26

        If Mid(a, 16, 1) <> Mid(D, y + 1, 1) Then CtrCodFisc = False : Exit Function

        CtrCodFisc = True


    End Function

    ''' <summary>
    ''' Returns False on success and True on failure, placing the error text in HelpRitorno. The
    ''' connection is closed on both paths.
    ''' </summary>
    Public Function EseguiQuerySQL(ByRef sql As String) As Boolean
        Dim Cnn As Connection
        Cnn = New Connection
        On Error GoTo erro
        Cnn.Open(Connessione)

        PrimaVoltaGenCnArchivi = 1
        sql = RTrim(sql)
        Cnn.CommandTimeout = 250
        Cnn.Execute(sql)
        EseguiQuerySQL = False
        GoTo chisto
erro:   EseguiQuerySQL = True
        HelpRitorno = Err.Description
        Err.Clear()
chisto: If Cnn.State <> ObjectStateEnum.adStateClosed Then Cnn.Close()
    End Function

    ''' <summary>
    ''' T=1 divides by 1936.27 and keeps two decimals, so 10000 gives 5.16. T=2 multiplies and
    ''' rounds to a whole number. T=3 formats two decimals unchanged, and any other T formats a
    ''' whole number.
    ''' </summary>
    Public Function Euro(ByVal a As Object, ByRef L As Object, ByRef T As Object) As String
        Dim s As String
        If T = 1 Or T = 3 Then
            If T = 1 Then a = Int(((a / 1936.27) + 0.005) * 100) / 100
            Euro = Format(a, "###,###,###,##0.00")
        ElseIf T = 2 Then
            Euro = Format(Fix(a * 1936.27 + 0.5), "###,###,###,###,##0")
        Else
            Euro = Format(a, "###,###,###,###,##0")
        End If
        If L > 0 Then
            ' Right-aligns the text in L characters. Text longer than L loses its leftmost
            ' characters.
            Euro = Right(Space(L) & Euro, L)
        End If

    End Function

    ''' <summary>
    ''' Removes every dot from the caller's string in place. Empty input becomes "0".
    ''' </summary>
    Public Function TogliPunti(ByRef a As String) As String
        Dim tmp As Object
        Do
            tmp = InStr(a, ".", 0)
            If tmp = 0 Then Exit Do
            a = Left(a, tmp - 1) & Mid(a, tmp + 1)
        Loop
        If a = "" Then a = "0"
        TogliPunti = LTrim(a)
    End Function

    ''' <summary>
    ''' Works on a copy: it drops dots and turns the first comma into a decimal point, so "1.234,50"
    ''' gives "1234.50".
    ''' </summary>
    Public Function TogliPuntiReg(ByRef a As String) As String
        Dim tmp As Object
        Dim s As String

        s = a
        Do
            tmp = InStr(s, ".", 0)
            If tmp = 0 Then Exit Do
            s = Left(s, tmp - 1) & Mid(s, tmp + 1)
        Loop
        tmp = InStr(s, ",", 0)
        If tmp > 0 Then Mid(s, tmp, 1) = "."
        TogliPuntiReg = LTrim(s)
    End Function

    ''' <summary>
    ''' Cuts S into Dm fields of L characters and stores their numeric values, e.g. "012345" with
    ''' Dm=3 and L=2 gives 1, 23, 45.
    ''' </summary>
    Public Sub CvStrMat(ByVal S As Object, ByRef Dm As Short, ByRef L As Short, ByRef matrix As Object)
        Dim i As Object
        For i = 0 To Dm - 1 Step 1
            matrix(i) = Val(Mid(S, i * L + 1, L))
        Next i
    End Sub

    ''' <summary>
    ''' Inverse of CvStrMat. Each value is zero-padded to L characters, and a negative value gets
    ''' "-" plus L-1 digits, so -5 with L=3 gives "-05". Longer values are cut on the left.
    ''' </summary>
    Public Sub CvMatStr(ByRef S As Object, ByRef Dm As Short, ByRef L As Short, ByRef matrix As Object)
        Dim a As Object
        Dim segno As String
        Dim Lx As Short
        S = ""
        For a = 0 To Dm - 1 Step 1
            segno = ""
            Lx = L
            If matrix(a) < 0 Then
                segno = "-"
                Lx = L - 1
            End If
            S = S & segno & Right(New String("0", Lx) & LTrim(Str(Math.Abs(matrix(a)))), Lx)
        Next a
    End Sub

    ''' <summary>
    ''' DateString is month-day-year, so the parts are reordered into dd/mm/yyyy.
    ''' </summary>
    Public Function DataItalia() As String

        DataItalia = Mid(DateString, 4, 2) & "/" & Left(DateString, 2) & "/" & Right(DateString, 4)

    End Function

    ''' <summary>
    ''' Strips "/", "." and "-" from the caller's variable itself, which CtrData and the other date
    ''' helpers rely on.
    ''' </summary>
    Public Function CompattaData(ByRef a As String) As String
        Dim i As Object

        Do
            i = InStr(a, "/", 0)
            If i = 0 Then Exit Do
            a = Left(a, i - 1) & Mid(a, i + 1)
        Loop
        Do
            i = InStr(a, ".", 0)
            If i = 0 Then Exit Do
            a = Left(a, i - 1) & Mid(a, i + 1)
        Loop
        Do
            i = InStr(a, "-", 0)
            If i = 0 Then Exit Do
            a = Left(a, i - 1) & Mid(a, i + 1)
        Loop

        CompattaData = a
    End Function

    ''' <summary>
    ''' Same packing as CvMatStr but with no sign handling, returned as the result.
    ''' </summary>
    Public Function CvMtSt(ByRef Dm As Short, ByRef L As Short, ByRef matrix As Object) As String
        Dim a As Object
        Dim S As String
        S = ""
        For a = 0 To Dm - 1 Step 1
            S = S & Right(New String("0", L) & LTrim(Str(matrix(a))), L)
        Next a
        CvMtSt = S
    End Function

    Public Function CompattaOra(ByRef a As String) As String
        Dim p As Object
        Do
            p = InStr(a, ":", 0)
            If p = 0 Then Exit Do
            a = Left(a, p - 1) & Mid(a, p + 1)
        Loop
        CompattaOra = a
    End Function

    ''' <summary>
    ''' Expects exactly four characters hhmm, so strip colons with CompattaOra first. A valid value
    ''' is rewritten as hh:mm, e.g. "0930" gives "09:30".
    ''' </summary>
    Public Function ControllaOra(ByRef a As String) As Boolean
        ControllaOra = False
        If a = "" Or Len(a) <> 4 Then GoTo Fine
        If Val(Left(a, 2)) < 0 Or Val(Left(a, 2)) > 23 Then GoTo Fine
        If Val(Right(a, 2)) < 0 Or Val(Right(a, 2)) > 59 Then GoTo Fine
        ControllaOra = True : a = Format(a, "00:00")
Fine:
    End Function

    Public HelpRitorno, HelpRitorno1, HelpRitorno2 As String

    Public Sub LeggiAzienda()
        Strike = Chr(27) + Chr(71) 'Inizio Stampa Strike
        Nstrike = Chr(27) + Chr(72) 'Fine Stampa Strike
        Gras = Chr(27) + Chr(69) 'Inizio Stampa Grassetto
        Ngras = Chr(27) + Chr(70) 'Fine Strumpa Grasseto
        Compr = Chr(15) 'Inizio Stampa Compr
        Ncompr = Chr(18) 'Fine Stampa Compr
        Iniz = Chr(27) + Chr(64) 'Inizializza stampante
        elite = Chr(27) + Chr(77) 'Elite 12 cpi
        Pica = Chr(27) + Chr(80) 'Pica 10 cpi
        Large = Chr(27) + Chr(87) + Chr(1) 'Doppio largo inizio
        NLarge = Chr(27) + Chr(87) + Chr(0) 'Doppio largo fine
        DAlt = Chr(27) + Chr(119) + Chr(1) 'Doppio alto inizio
        NDalt = Chr(27) + Chr(119) + Chr(0) 'Doppio alto fine
        Under = Chr(27) + Chr(45) + Chr(1) 'Sottolineato inizio
        Nunder = Chr(27) + Chr(45) + Chr(0) 'Sottolineato fine
        salta = Chr(12) 'salto pagina

        ' A specific lower-cased Personalizza value swaps in other pitch codes, and Ncompr is then
        ' set to the same code as Pica.
        If LCase(GeneraleSanto.Personalizza) = "landavex" Then
            elite = Chr(27) + Chr(58)    'Elite 12 cpi
            Pica = Chr(18)    'Pica 10 cpi
            Ncompr = Pica
            Compr = Chr(15)        'Inizio Stampa Compr

        End If
    End Sub

    Public Sub InizioFoglio(ByRef Stampante As String, ByVal Modulo As Object, ByRef Carattere As String)

    End Sub

    ''' <summary>
    ''' Sends a form feed and resets the line counter for the next sheet.
    ''' </summary>
    Public Sub FineFoglio()
        Print(200, Chr(12))
        Riga = 0
    End Sub
    ''' <summary>
    ''' Riga counts lines written since the last FineFoglio.
    ''' </summary>
    Public Riga, MaxRiga As Short

    Public Sub StampaRiga(ByRef a As String)
        ' This comparison is case-sensitive, unlike the lower-cased one in LeggiAzienda. That
        ' value gets a bare line feed, and the rest go through PrintLine.
        If GeneraleSanto.Personalizza = "TEAM" Then
            Print(200, a & Chr(10))
        Else
            PrintLine(200, a)
        End If
        Riga = Riga + 1
    End Sub

    Public Sub chiudiStampante()
        FileClose(200)
    End Sub
    ''' <summary>
    ''' Replaces accented vowels with the plain vowel plus an apostrophe, in the caller's string
    ''' too. Each loop ends because the replacement holds no accented character.
    ''' </summary>
    Public Function PuliscixStampa(ByRef a As String) As String 'Toglie i caratteri x che non si riescono a stampare

        Dim p As Object

        Do
            p = InStr(a, "ì", 0)
            If p = 0 Then Exit Do
            a = Left(a, p - 1) & "i'" & Mid(a, p + 1)
        Loop

        Do
            p = InStr(a, "à", 0)
            If p = 0 Then Exit Do
            a = Left(a, p - 1) & "a'" & Mid(a, p + 1)
        Loop

        Do
            p = InStr(a, "è", 0)
            If p = 0 Then Exit Do
            a = Left(a, p - 1) & "e'" & Mid(a, p + 1)
        Loop
        Do
            p = InStr(a, "é", 0)
            If p = 0 Then Exit Do
            a = Left(a, p - 1) & "e'" & Mid(a, p + 1)
        Loop
        Do
            p = InStr(a, "ò", 0)
            If p = 0 Then Exit Do
            a = Left(a, p - 1) & "o'" & Mid(a, p + 1)
        Loop

        Do
            p = InStr(a, "ù", 0)
            If p = 0 Then Exit Do
            a = Left(a, p - 1) & "u'" & Mid(a, p + 1)
        Loop
        PuliscixStampa = a
    End Function

    ''' <summary>
    ''' Six-digit years use a pivot of 50 here: below "50" become 20xx. The result is mm/dd/yyyy,
    ''' e.g. "150399" gives "03/15/1999".
    ''' </summary>
    Public Function DataAmerica(ByRef a As String) As String
        DataAmerica = a
        DataAmerica = CompattaData(DataAmerica)
        If Len(DataAmerica) = 6 Then
            If Right(DataAmerica, 2) < "50" Then
                DataAmerica = Left(DataAmerica, 4) & "20" & Right(DataAmerica, 2)
            Else
                DataAmerica = Left(DataAmerica, 4) & "19" & Right(DataAmerica, 2)
            End If
        End If
        DataAmerica = Mid(DataAmerica, 3, 2) & "/" & Left(DataAmerica, 2) & "/" & Right(DataAmerica, 4)
    End Function

    ''' <summary>
    ''' Splits D after a separator found strictly between pp and pf, keeping the separator in d1.
    ''' Separator types are tried in a fixed order, so a space wins over any dot. "ciao mondo" with
    ''' pp=1 and pf=8 gives "ciao " and "mondo". With no separator found, it splits at pf.
    ''' </summary>
    Public Sub DividiScritta(ByRef D As String, ByRef pp As Object, ByRef pf As Object, ByRef d1 As String, ByRef d2 As String)
        Dim SepTrovato, i As Object
        Dim Carattere As String
        ' Only cases 1 to 6 search, so passes 7 to 10 leave SepTrovato at 0 and never split.
        For i = 1 To 10 Step 1 : SepTrovato = 0
            Select Case i
                Case 1 : SepTrovato = InStr(pp, D, " ", 0) 'Spazio
                Case 2 : SepTrovato = InStr(pp, D, ".", 0) 'Punto
                Case 3 : SepTrovato = InStr(pp, D, ",", 0) 'Virgola
                Case 4 : SepTrovato = InStr(pp, D, ";", 0) 'Punto e Virgola
                Case 5 : SepTrovato = InStr(pp, D, ":", 0) 'Due Punti
                Case 6 : SepTrovato = InStr(pp, D, "/", 0) 'Barra
            End Select
            If SepTrovato > pp And SepTrovato < pf Then d1 = Left(D, SepTrovato) : d2 = Mid(D, SepTrovato + 1) : Exit Sub
        Next i
        d1 = Left(D, pf) : d2 = Mid(D, pf + 1)
    End Sub

    ''' <summary>
    ''' Gives a quoted SQL literal, e.g. "l'uno" becomes "'l''uno'".
    ''' </summary>
    Public Function Apici(ByRef a As String) As String
        Apici = "'" & AggiungiApice(a) & "'"
    End Function
    ''' <summary>
    ''' Returns a table-hint clause only when the Database field of Azienda is "SQL" in any case;
    ''' otherwise it returns an empty string, so callers can always concatenate it.
    ''' </summary>
    Public Function Indice(ByRef K As String) As String

        If UCase(Azienda.Fields!Database.Value) = "SQL" Then
            Indice = " with (index(" & K & ")) "
        Else
            Indice = ""
        End If
    End Function

    ''' <summary>
    ''' Returns dd/mm/yyyy for a valid date and "" otherwise. CtrData also rewrites D itself.
    ''' </summary>
    Public Function DeCompattaData(ByRef D As String) As String
        If CtrData(D) = False Then DeCompattaData = "" : Exit Function
        DeCompattaData = D
    End Function


    Public Function GetNotNullValue(ByRef v As Object) As Object

        ' La funzione verifica che il contenuto del parametro V non
        ' sia null (DbNull) e restituisce nel qual caso una stringa vuota.

        If IsDBNull(v) Then
            GetNotNullValue = ""
        Else
            GetNotNullValue = v
        End If

    End Function

    Public Sub LeggiDirectoryLavoro()
        ' Lower-casing lets the search for "evnorel" match any case.
        GeneraleSanto.DirectoryLavoro = LCase(CurDir())

        ' Il contenuto della variabile globale DirectoryLavoro
        ' viene preso dalla directory corrente sulla workstation.
        ' Se non c'è EVNOREL oppure manca il file spactkey,
        ' si cerca la directory evnorel sulle unità successive.

        If InStr(GeneraleSanto.DirectoryLavoro, "evnorel") = 0 Or Dir$(GeneraleSanto.DirectoryLavoro & "\spactkey") = "" Then
            Dim E As Object
            ' Starts from the current drive letter and tries up to ten consecutive letters, e.g.
            ' c:\evnorel, d:\evnorel and so on.
            E = Left(GeneraleSanto.DirectoryLavoro, 1)
            ' Dir$ on a drive that is not ready raises an error, which is ignored so the search
            ' can continue.
            On Error Resume Next
            Dim k As Short
            For k = 1 To 10
                GeneraleSanto.DirectoryLavoro = E & ":\" & "evnorel"
                If Dir$(GeneraleSanto.DirectoryLavoro & "\spactkey") <> "" Then Exit For
                E = Chr(Asc(E) + 1)
            Next
            On Error GoTo 0
            ' k reaches 11 only when the loop ran all ten letters without finding the file. The
            ' program then ends.
            If k = 11 Then
                MsgBox("Non trovata directory di lavoro")
                End
            End If
        End If

    End Sub

End Module
