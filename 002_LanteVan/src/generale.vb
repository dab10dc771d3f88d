' Date, time, number and tax-code helpers used across the program, plus a small line-printer layer
' and a one-shot SQL runner. Most date routines first pass through CompattaData to strip
' separators, then treat six digits as a two-digit year and eight digits as a full year. Several
' helpers take ByRef strings and rewrite the caller's variable in place. LeggiAzienda must fill
' the printer control strings before they are used, and the print routines write to file number
' 200, which must already be open. Azienda is the shared company record whose Database field
' changes printing and index hints.
Imports Microsoft.VisualBasic.Compatibility

Module generale
    Public HelpRitorno As String
    Public HelpRitorno1 As String
    Public HelpRitorno2 As String
    Public GrigliaAutisti As Short
    Public GrigliaComuni As Short
    Public GrigliaRivAna As Short
    Public GrigliaAbbon As Short
    'DIMENSIONE LETTERE IN STAMPA
    Public Strike, Nstrike, Gras, Ngras, Compr, Ncompr, elite, Pica, Large, NLarge, DAlt, NDalt, Under, Nunder, Iniz, salta As String
    ''' <summary>
    ''' Scans for each apostrophe and inserts a second one before it, then restarts the search two
    ''' characters later so the doubled pair is not matched again. For example, "l'auto" becomes
    ''' "l''auto". The caller's variable is restored from SvApice before returning, so only the
    ''' result carries the change.
    ''' </summary>
    Public Function AggiungiApice(ByRef a As String) As String
        ' --- Raddoppia gli apici ' della stringa a
        Dim SvApice As String
        Dim dove
        Dim K
        SvApice = a
        K = 1
        Do
            dove = InStr(K, a, "'")
            If dove = 0 Then Exit Do
            a = Left(a, dove - 1) & "'" & Mid(a, dove)
            K = dove + 2
        Loop
        AggiungiApice = a
        a = SvApice
    End Function
    ''' <summary>
    ''' Accepts ddmmyy or ddmmyyyy, with or without separators. On success, Data is rewritten as
    ''' dd/mm/yyyy. On failure, Data is left compacted. For example, "29.02.24" becomes "290224",
    ''' then "29022024"; 2024 is a leap year, so day 29 is allowed and Data becomes "29/02/2024".
    ''' </summary>
    Public Function CtrData(ByRef Data As String) As Boolean
        Dim giorni As Short
        Dim mesi, anni As Short
        Dim bis As Short
        Dim mese(12) As Short
        mese(1) = 31
        mese(2) = 28 'BISESTILE
        mese(3) = 31
        mese(4) = 30
        mese(5) = 31
        mese(6) = 30
        mese(7) = 31
        mese(8) = 31
        mese(9) = 30
        mese(10) = 31
        mese(11) = 30
        mese(12) = 31

        Data = CompattaData(Data)

        If Len(Data) <> 8 Then
            If Len(Data) <> 6 Then
                CtrData = False
                GoTo fine
            Else
                ' This is a string comparison of the two-digit year: "81" to "99" get century 19,
                ' and everything else, including "80", gets century 20.
                If Mid(Data, 5, 2) > "80" Then
                    Data = Mid(Data, 1, 4) & "19" & Mid(Data, 5, 2)
                Else
                    Data = Mid(Data, 1, 4) & "20" & Mid(Data, 5, 2)
                End If
            End If
        End If
        giorni = Val(Mid(Data, 1, 2))
        mesi = Val(Mid(Data, 3, 2))
        anni = Val(Mid(Data, 5, 4))
        bis = 0
        ' The extra February day is added only for Gregorian leap years: divisible by 4 but not by
        ' 100, or divisible by 400.
        If mesi = 2 And ((anni Mod 4 = 0 And anni Mod 100 <> 0) Or anni Mod 400 = 0) Then bis = 1
        ' AndAlso keeps mese(mesi) from being read when the month is outside 1 to 12.
        If (mesi > 0 And mesi <= 12) AndAlso (giorni > 0 And giorni <= mese(mesi) + bis) Then
            CtrData = True
            ' Format treats the eight digits as a number, and the leading 0 placeholder restores a
            ' dropped leading zero, so "01012020" becomes "01/01/2020".
            Data = VB6.Format(Data, "0#/##/####")
        Else
            CtrData = False
            GoTo fine
        End If
fine:
    End Function
    ''' <summary>
    ''' Returns yyyymmdd. A six-digit input takes century 19 for years above "80", as CtrData does.
    ''' </summary>
    Public Function AAMMGG(ByRef a As String) As String
        Dim b As String = ""
        'toglie i caratteri separatori
        a = CompattaData(a)
        If Len(a) = 6 Then
            If Mid(a, 5, 2) > "80" Then b = "19" Else b = "20"
            b = b & Mid(a, 5, 2)
        Else
            ' An eight-digit input is assumed to be ddmmyyyy. Any other length just slices
            ' whatever characters are there.
            b = b & Mid(a, 5, 4)
        End If
        b = b & Mid(a, 3, 2)
        b = b & Mid(a, 1, 2)
        AAMMGG = b
    End Function
    ''' <summary>
    ''' Rearranges yymmdd into ddmmyyyy. For example, "991231" becomes "31121999". It also
    ''' rearranges yyyymmdd into ddmmyyyy, so "20240229" becomes "29022024". The six-digit century
    ''' choice uses the leading two characters, with the same "80" threshold as CtrData.
    ''' </summary>
    Function GGMMAA(ByRef a As String) As String
        Dim B As String = ""
        'toglie i caratteri strani
        a = CompattaData(a)
        If Len(a) = 6 Then
            B = B & Mid(a, 5, 2)
            B = B & Mid(a, 3, 2)
            If Mid(a, 1, 2) > "80" Then
                B = B & "19"
            Else
                B = B & "20"
            End If
            B = B & Mid(a, 1, 2)
        Else
            B = Mid(a, 7, 2)
            B = B & Mid(a, 5, 2)
            B = B & Mid(a, 1, 4)
        End If
        GGMMAA = B
    End Function
    ''' <summary>
    ''' Validates an 11-digit number. Digits at odd positions are added as they are. Digits at even
    ''' positions are doubled, and 9 is subtracted when the result exceeds 9. The check passes when
    ''' the total is a multiple of 10. Any other length returns the default False, and a non-digit
    ''' makes CShort fail, which the error handler turns into False.
    ''' </summary>
    Public Function CtrParIva(ByRef a As String) As Boolean
        'controlla i valori pari e dispari
        Dim I, dispari, pari, Somma As Short
        Somma = 0
        pari = 0
        On Error GoTo Errore
        If Len(a) <> 11 Then
            Exit Function
        Else
            For I = 1 To 11
                If I Mod 2 = 0 Then
                    pari = CShort(Mid(a, I, 1)) * 2
                    If pari > 9 Then pari = pari - 9
                    Somma = Somma + pari
                Else
                    Somma = Somma + CShort(Mid(a, I, 1))
                End If
            Next I
            If Somma Mod 10 = 0 Then
                CtrParIva = True
                Exit Function
            End If
        End If
        CtrParIva = False
        Exit Function
Errore:
        CtrParIva = False
        Err.Clear()
        Exit Function
    End Function
    ''' <summary>
    ''' Each of the first 15 characters is located in B, where letters map to indexes 0 to 25 and
    ''' digits to 26 to 35. Its value comes from row 1 of matrice for odd positions and row 0 for
    ''' even ones. Row 0 gives a letter its alphabet index and a digit its own value. The total Mod
    ''' 26 selects a letter of B, which must equal the 16th character.
    ''' </summary>
    Public Function CtrCodFisc(ByRef a As String) As Boolean
        'UTILIZZA PER IL CARICO ANAGRAFICA
        Dim B As String
        Dim matrice(2, 36) As Short
        Dim totale As Object
        Dim I, K As Object
        Dim P As Object

        B = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"
        'caricamento valori pari
        For I = 0 To 25
            matrice(0, I) = I
        Next
        For I = 0 To 9
            matrice(0, I + 26) = I
        Next

        '  CARICAMENTO DISPARI (LETTERE)
        matrice(1, 0) = 1
        matrice(1, 1) = 0
        matrice(1, 2) = 5
        matrice(1, 3) = 7
        matrice(1, 4) = 9
        matrice(1, 5) = 13
        matrice(1, 6) = 15
        matrice(1, 7) = 17
        matrice(1, 8) = 19
        matrice(1, 9) = 21
        matrice(1, 10) = 2
        matrice(1, 11) = 4
        matrice(1, 12) = 18
        matrice(1, 13) = 20
        matrice(1, 14) = 11
        matrice(1, 15) = 3
        matrice(1, 16) = 6
        matrice(1, 17) = 8
        matrice(1, 18) = 12
        matrice(1, 19) = 14
        matrice(1, 20) = 16
        matrice(1, 21) = 10
        matrice(1, 22) = 22
        matrice(1, 23) = 25
        matrice(1, 24) = 24
        matrice(1, 25) = 23

        '   CARICAMENTO DISPARI (CIFRE)
        matrice(1, 26) = 1
        matrice(1, 27) = 0
        matrice(1, 28) = 5
        matrice(1, 29) = 7
        matrice(1, 30) = 9
        matrice(1, 31) = 13
        matrice(1, 32) = 15
        matrice(1, 33) = 17
        matrice(1, 34) = 19
        matrice(1, 35) = 21


        ' somma dei valori dei caratteri in posizione pari e dispari
        totale = 0
        P = 0
        For K = 0 To 14
            ' K counts from 0, so the first, third and later characters get P = 1, and the second,
            ' fourth and later characters get P = 0.
            P = (K + 1) Mod 2
            ' ricerchiamo sulle righe il carattere
            For I = 0 To 35
                ' A character not found in B, such as a lowercase letter or a missing character
                ' beyond the string's end, adds nothing to the total.
                If Mid(a, K + 1, 1) = Mid(B, I + 1, 1) Then
                    totale = totale + matrice(P, I)
                    Exit For
                End If
            Next
        Next

        I = totale Mod 26
        If Mid(a, 16, 1) <> Mid(B, I + 1, 1) Then
            CtrCodFisc = False
        Else
            CtrCodFisc = True
        End If
    End Function
    ''' <summary>
    ''' Opens a fresh connection for each statement and closes it on both the success and error
    ''' paths. The return value is inverted: False means the statement ran, and True means it
    ''' failed, with the error text left in HelpRitorno. The sql argument is right-trimmed in place.
    ''' </summary>
    Function EseguiQuerySQL(ByRef sql As String) As Boolean
        Dim cnarchivi As New ADODB.Connection
        'apertura degli archivi
        On Error GoTo ErrGen
        cnarchivi.Open("Data Source=Evnorel;UID=sa;PWD=;")
        PrimaVoltaGenCnArchivi = 1
        'cancella eventuali caratteri di spazio a destra
        sql = RTrim(sql)
        'il tempo massimo di esecuzione e' di 250 secondi
        cnarchivi.CommandTimeout = 250
        cnarchivi.Execute(sql)
        EseguiQuerySQL = False

ErrGenTraduci:
        If cnarchivi.State <> ADODB.ObjectStateEnum.adStateClosed Then cnarchivi.Close()
        Exit Function

ErrGen:
        EseguiQuerySQL = True
        'restituisce la descrizione dell'errore
        HelpRitorno = Err.Description
        Err.Clear()
        GoTo ErrGenTraduci
    End Function
    ''' <summary>
    ''' The mode is chosen by T. T = 1 divides by 1936.27 and rounds to cents by adding 0.005 and
    ''' truncating with Int. T = 3 formats the value as given with two decimals. T = 2 multiplies by
    ''' 1936.27 and rounds half up to a whole number with Fix(x + 0.5). Any other T formats as a
    ''' whole number. For example, a = 1000 with T = 2 gives 1936270, shown with the locale's group
    ''' separators.
    ''' </summary>
    Function Euro(ByVal a, ByRef L, ByRef T) As String
        Dim b As String
        If T = 1 Or T = 3 Then
            If T = 1 Then
                a = Int(((a / 1936.27) + 0.005) * 100) / 100
            End If
            Euro = VB6.Format(a, "###,###,###,##0.00")
        ElseIf T = 2 Then
            Euro = VB6.Format(Fix((a * 1936.27) + 0.5), "###,###,###,###,##0")
        Else
            Euro = VB6.Format(a, "###,###,###,###,##0")
        End If
        ' When L is positive, the text is right-aligned in a field of L characters. Right keeps
        ' only the last L characters, so a longer number loses its leading digits.
        If L > 0 Then
            b = Right(Space(L) & Euro, L)
        Else
            b = Euro
        End If
        Euro = b
    End Function
    ''' <summary>
    ''' Removes every dot from the caller's variable in place. An empty result becomes "0", and
    ''' leading spaces are trimmed from the returned value.
    ''' </summary>
    Public Function TogliPunti(ByRef a As String) As String
        Dim K
        While 1
            K = InStr(a, ".")
            If K = 0 Then Exit While
            a = Left(a, K - 1) & Mid(a, K + 1)
        End While
        If a = "" Then a = "0"
        TogliPunti = LTrim(a)
    End Function
    ''' <summary>
    ''' Works on a copy, so the caller's string is untouched. All dots are removed, and then the
    ''' first comma becomes a decimal point, so "1.234,5" gives "1234.5".
    ''' </summary>
    Public Function TogliPuntiReg(ByRef a As String) As String
        'utilizzata solo per la regolare e per togliere eventuali punti nei metrici numerici errati
        Dim SV As String
        Dim K
        SV = a
        While 1
            K = InStr(SV, ".")
            If K = 0 Then Exit While
            SV = Left(SV, K - 1) & Mid(SV, K + 1)
        End While
        K = InStr(SV, ",")
        If K > 0 Then Mid(SV, K, 1) = "."
        TogliPuntiReg = LTrim(SV)
    End Function
    ''' <summary>
    ''' Splits S into Dm fixed-width fields of L characters and stores Val of each. For example, S =
    ''' "001023" with Dm = 2 and L = 3 gives 1 and 23.
    ''' </summary>
    Public Sub CvStrMat(ByVal S As Object, ByRef Dm As Short, ByRef L As Short, ByRef matrix As Object)
        Dim I
        For I = 0 To Dm - 1
            matrix(I) = Val(Mid(S, (I * L) + 1, L))
        Next
    End Sub
    ''' <summary>
    ''' Builds the reverse of CvStrMat: each value is zero-padded to L characters. For a negative
    ''' value, the minus sign takes one of the L positions, so -5 with L = 3 becomes "-05". L is
    ''' temporarily reduced for this and restored before the next element.
    ''' </summary>
    Public Sub CvMatStr(ByRef S As Object, ByRef Dm As Short, ByRef L As Short, ByRef matrix As Object)
        Dim I, SegnoNeg
        S = ""
        For I = 0 To Dm - 1
            SegnoNeg = ""
            If matrix(I) < 0 Then
                SegnoNeg = "-"
                L = L - 1
            End If
            S = S + SegnoNeg + Right(New String("0", L) + LTrim(Str(Math.Abs(matrix(I)))), L)
            If SegnoNeg = "-" Then L = L + 1
        Next
    End Sub
    ''' <summary>
    ''' DateString is month-day-year with four-digit year, so the pieces are reordered into
    ''' dd/mm/yyyy.
    ''' </summary>
    Public Function DataItalia() As String
        DataItalia = Mid(DateString, 4, 2) & "/" & Left(DateString, 2) & "/" & Right(DateString, 4)
    End Function
    ''' <summary>
    ''' Removes every '/', '.' and '-' from the caller's variable in place as well as returning it.
    ''' For example, "31/12/1999" becomes "31121999".
    ''' </summary>
    Public Function CompattaData(ByRef a As String) As String
        '' --- Pulisce la stringa dai caratteri '/', '.' e '-'
        Dim dove
        While 1
            dove = InStr(a, "/")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & Mid(a, dove + 1)
        End While
        While 1
            dove = InStr(a, ".")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & Mid(a, dove + 1)
        End While
        While 1
            dove = InStr(a, "-")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & Mid(a, dove + 1)
        End While
        CompattaData = a
    End Function

    ''' <summary>
    ''' Concatenates each value zero-padded to L characters, like CvMatStr but with no separate sign
    ''' step.
    ''' </summary>
    Public Function CvMtSt(ByRef Dm As Short, ByRef L As Short, ByRef matrix As Object) As String
        Dim I
        Dim SV As String
        SV = ""
        For I = 0 To Dm - 1
            SV = SV + Right(New String("0", L) + LTrim(Str(matrix(I))), L)
        Next
        CvMtSt = SV
    End Function
    ''' <summary>
    ''' Removes every colon from the caller's variable in place, so "09:30" becomes "0930".
    ''' </summary>
    Public Function CompattaOra(ByRef a As String) As String
        Dim dove
        While 1
            dove = InStr(a, ":")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & Mid(a, dove + 1)
        End While
        CompattaOra = a
    End Function
    ''' <summary>
    ''' Expects exactly four characters with hours 0 to 23 and minutes 0 to 59. Only on success is
    ''' the caller's variable rewritten as hh:mm, so "0930" becomes "09:30".
    ''' </summary>
    Public Function ControllaOra(ByRef a As String) As Boolean
        ControllaOra = False
        If a = "" Or Len(a) <> 4 Then Exit Function
        If Val(Left(a, 2)) < 0 Or Val(Left(a, 2)) > 23 Then Exit Function
        If Val(Right(a, 2)) < 0 Or Val(Right(a, 2)) > 59 Then Exit Function
        ControllaOra = True
        a = VB6.Format(a, "00:00")
    End Function
    ''' <summary>
    ''' Fills the module-level printer control strings, each built from an escape character or a
    ''' single control character. When the company record's Database field, compared in lowercase,
    ''' matches one particular name, four of the strings are replaced with alternative sequences.
    ''' </summary>
    Public Sub LeggiAzienda()
        ''DIMENSIONE LETTERE IN STAMPA
        Strike = Chr(27) + "G"
        Nstrike = Chr(27) + "H"
        Gras = Chr(27) + "E"
        Ngras = Chr(27) + "F"
        Compr = Chr(15)
        Ncompr = Chr(18)
        Iniz = Chr(27) + "@"
        elite = Chr(27) + "M"
        Pica = Chr(27) + "P" '   EPSON
        Large = Chr(27) + "W" + Chr(1)
        NLarge = Chr(27) + "W" + Chr(0)
        DAlt = Chr(27) + "w" + Chr(1)
        NDalt = Chr(27) + "w" + Chr(0)
        Under = Chr(27) + "-" + Chr(1)
        Nunder = Chr(27) + "-" + Chr(0)
        salta = Chr(12)
        'caso Particolare LANDAVEX
        If Not Azienda Is Nothing AndAlso LCase(Azienda.Fields("Database").Value & "") = "landavex" Then
            elite = Chr(27) + ":"
            Pica = Chr(18)
            Ncompr = Pica
            Compr = Chr(15)
        End If
    End Sub
    Public Sub InizioFoglio(ByRef Stampante As String, ByVal Modulo As Object, ByRef Carattere As String)


    End Sub
    ''' <summary>
    ''' Sends a form feed to print file 200 and resets the line counter for the next page.
    ''' </summary>
    Public Sub FineFoglio()


        Print(200, Chr(12))
        Riga = 0

    End Sub
    ''' <summary>
    ''' Writes one line to print file 200 and counts it in Riga. When Database is exactly "TEAM",
    ''' the line is ended with a bare line feed instead of PrintLine's usual line end.
    ''' </summary>
    Public Sub StampaRiga(ByRef a As String)


        If Not Azienda Is Nothing AndAlso Azienda.Fields("Database").Value & "" = "TEAM" Then
            Print(200, a + Chr(10))
        Else
            PrintLine(200, a)
        End If
        Riga = Riga + 1
    End Sub
    Public Sub chiudiStampante()
        ' --- Chiude la stampante

        FileClose(200)
    End Sub
    ''' <summary>
    ''' Replaces each accented vowel in the caller's variable with the plain vowel followed by an
    ''' apostrophe, so "perché città" becomes "perche' citta'".
    ''' </summary>
    Public Function PuliscixStampa(ByRef a As String) As String
        '' --- Sostituisce le lettere accentate con lettera e apice
        Dim dove
        While 1
            dove = InStr(a, "ì")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & "i'" & Mid(a, dove + 1)
        End While
        While 1
            dove = InStr(a, "à")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & "a'" & Mid(a, dove + 1)
        End While
        While 1
            dove = InStr(a, "è")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & "e'" & Mid(a, dove + 1)
        End While
        While 1
            dove = InStr(a, "é")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & "e'" & Mid(a, dove + 1)
        End While
        While 1
            dove = InStr(a, "ò")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & "o'" & Mid(a, dove + 1)
        End While
        While 1
            dove = InStr(a, "ù")
            If dove = 0 Then Exit While
            a = Left(a, dove - 1) & "u'" & Mid(a, dove + 1)
        End While
        PuliscixStampa = a
    End Function
    ''' <summary>
    ''' Converts a dd/mm/yy or dd/mm/yyyy date to mm/dd/yyyy without changing the caller's string.
    ''' Unlike the other date routines, the two-digit cutoff here is "50". For example, "05/03/49"
    ''' gives "03/05/2049".
    ''' </summary>
    Function DataAmerica(ByRef a As String) As String
        Dim c As String

        c = a
        'toglie i separatori dalla data
        c = CompattaData(c)
        'correzione anno a due cifre: 1950-1999 2000-2049
        If Len(c) = 6 Then
            If Right(c, 2) < "50" Then
                c = Left(c, 4) & "20" & Right(c, 2)
            Else
                c = Left(c, 4) & "19" & Right(c, 2)
            End If
        End If

        DataAmerica = Mid(c, 3, 2) & "/" & Left(c, 2) & "/" & Right(c, 4)
    End Function
    ''' <summary>
    ''' Splits D for wrapping: d1 ends just after the cut, and d2 holds the rest. Separators are
    ''' tried in a fixed order (space, dot, comma, semicolon, colon, slash), and the first kind
    ''' found strictly between pp and pf wins, even if another kind lies earlier. If none is found,
    ''' the text is cut at pf. For example, "ALFA BETA GAMMA" with pp = 1 and pf = 8 gives "ALFA "
    ''' and "BETA GAMMA".
    ''' </summary>
    Public Sub DividiScritta(ByRef D As String, ByRef pp As Object, ByRef pf As Object, ByRef d1 As String, ByRef d2 As String)
        Dim segno
        Dim I
        ' Passes 7 to 10 match no Case, so segno stays 0 and they never split.
        For I = 1 To 10
            segno = 0
            Select Case I
                Case 1
                    segno = InStr(CInt(pp), D, " ")
                Case 2 : segno = InStr(CInt(pp), D, ".")
                    'segno virgola è anche punto e virgola
                Case 3 : segno = InStr(CInt(pp), D, ",")
                Case 4 : segno = InStr(CInt(pp), D, ";")
                Case 5 : segno = InStr(CInt(pp), D, ":")
                Case 6 : segno = InStr(CInt(pp), D, "/")
            End Select
            'qui ci entra solo se il punto è > del punto di partenza
            'e minore del punto di divisione della stringa
            If segno > pp And segno < pf Then
                d1 = Left(D, segno)
                d2 = Mid(D, segno + 1)
                Exit Sub
            End If
        Next
        d1 = Left(D, pf)
        d2 = Mid(D, pf + 1)
    End Sub
    ''' <summary>
    ''' Produces a quoted SQL string literal: "O'Neil" becomes "'O''Neil'".
    ''' </summary>
    Public Function Apici(ByRef a As String) As String
        Dim B As String
        B = "'" + AggiungiApice(a) + "'"
        Apici = B
    End Function
    ''' <summary>
    ''' se il parametro è SQL oppure access allora fa l'inserimento del nome dell'indice 
    ''' </summary>
    Public Function Indice(ByRef K As String) As String
        Dim a As String
        ' Azienda must already be set, since this reads it without the Nothing check used by the
        ' print routines.
        If UCase(Azienda.Fields("Database").Value) = "SQL" Then
            a = " with (index(" & K & ")) "
        Else
            a = ""
        End If
        Indice = a
    End Function
    ''' <summary>
    ''' Relies on CtrData rewriting D in place. It returns dd/mm/yyyy for a valid date or an empty
    ''' string otherwise, and D itself ends up compacted or formatted either way.
    ''' </summary>
    Function DeCompattaData(ByRef D As String) As String
        If CtrData(D) = False Then
            DeCompattaData = ""
        Else
            DeCompattaData = D
        End If
    End Function
    ''' <summary>
    ''' Turns a database null into an empty string so the result can be concatenated or compared.
    ''' Any other value is returned unchanged.
    ''' </summary>
    Public Function GetNotNullValue(ByRef v) As Object
        If IsDBNull(v) Then
            GetNotNullValue = ""
        Else
            GetNotNullValue = v
        End If
    End Function
    ''' <summary>
    ''' The company record read by LeggiAzienda, StampaRiga and Indice. Its Database field selects
    ''' printer codes, line endings and index hints.
    ''' </summary>
    Public Azienda As ADODB.Recordset
    ''' <summary>
    ''' Riga is incremented by StampaRiga and reset to 0 by FineFoglio.
    ''' </summary>
    Public Riga, MaxRiga As Short
    ''' <summary>
    ''' Set to 1 by EseguiQuerySQL each time its connection opens.
    ''' </summary>
    Private PrimaVoltaGenCnArchivi As Short
    Public Connessione As String
End Module
