Option Strict Off

Imports Elvelix.EnDe
Imports Elvelix.DataModel.CodeModel

''' <summary>
''' Checks the program's activation record and sets up its database connection from it.
''' LeggieControllaKey reads the record from a key file in the working directory, decrypts its date
''' and connection fields into the shared KeyAttivazione, and rebuilds a key from the record to
''' compare with the stored one. If that check fails, a message is shown and the program ends; if it
''' passes, the connection string is built. CreaChiaveAttivazione builds a key string from the
''' fields already loaded, so it depends on LeggieControllaKey having run first. TimeLive reads a
''' date from the company table and warns or exits as that date nears or passes.
''' </summary>
Module ControlloAttivazione
    ''' <summary>
    ''' Filled and decrypted by LeggieControllaKey; CreaChiaveAttivazione and the connection setup
    ''' read it afterwards.
    ''' </summary>
    Public KeyAttivazione As tipoKeyattivazione
    Private ac As tipoKeyattivazione


    ''' <summary>
    ''' One fixed-length record of the key file, passed to FileOpen as Len(KeyAttivazione):
    ''' 6+2+2+5+40+11+256+15+12+15*4 = 409 characters. Changing any size changes the record length
    ''' and breaks reading existing files.
    ''' </summary>
    Public Structure tipoKeyattivazione
        <VBFixedString(6), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=6)> Public Prod As String
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=2)> Public Classe As String
        <VBFixedString(2), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=2)> Public port As String
        <VBFixedString(5), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=5)> Public Ril As String
        <VBFixedString(40), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=40)> Public rs As String
        <VBFixedString(11), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=11)> Public pi As String
        <VBFixedString(256), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=256)> Public R As String
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=15)> Public mat As String
        <VBFixedString(12), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=12)> Public dt As String
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=15)> Public odbc As String
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=15)> Public database As String
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=15)> Public username As String
        <VBFixedString(15), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=15)> Public password As String
    End Structure

    Public Sub LeggieControllaKey()
        'Controllo abilitazioni, directory, data e regolarità sistema 

        Dim f As Short
        Dim rec As String, KeyCalc As String, KeyDef As String, Ril As String
        Dim k As New KeyParameters

        'Apertura del file KEY
        f = FreeFile()

        'gestione locale 
        If DirectoryLavoro = "" Then
            ' The F: folder is chosen only if the key file exists there; otherwise C: is used
            ' without checking.
            If Dir("f:\evnorel\spactkey", FileAttribute.Normal) <> "" Then
                DirectoryLavoro = "F:\evnorel"
            Else
                DirectoryLavoro = "C:\evnorel"
            End If
        End If

        ' Any error from here up to On Error GoTo 0 jumps to the licence message and ends the
        ' program. That includes a missing file, a bad decryption, a CDate failure and the
        ' mismatch exception thrown below.
        On Error GoTo NonCaricoILicense
        FileOpen(f, DirectoryLavoro & "\SPACTKEY", OpenMode.Random, , OpenShare.Shared, Len(KeyAttivazione))

        'Lettura key attivazione
        rec = Space(409)

        ' The first read after opening takes record 1.
        FileGet(f, KeyAttivazione)

        Ril = RTrim(KeyAttivazione.Ril)
        ' The trimmed Ril value is the prefix of every decryption key, so each record's fields
        ' decrypt only with its own Ril.
        KeyAttivazione.dt = Decifrare(RTrim(KeyAttivazione.dt), Ril + "SECRET_KEY_PLACEHOLDER")
        KeyAttivazione.odbc = Decifrare(RTrim(KeyAttivazione.odbc), Ril & "SECRET_KEY_PLACEHOLDER")
        KeyAttivazione.database = Decifrare(RTrim(KeyAttivazione.database), Ril & "SECRET_KEY_PLACEHOLDER")
        KeyAttivazione.username = Decifrare(RTrim(KeyAttivazione.username), Ril & "SECRET_KEY_PLACEHOLDER")
        KeyAttivazione.password = Decifrare(RTrim(KeyAttivazione.password), Ril & "SECRET_KEY_PLACEHOLDER")

        FileClose(f)

        k.CodiceProdotto = KeyAttivazione.Prod
        k.Classe = KeyAttivazione.Classe
        k.Port = KeyAttivazione.port
        k.Ril = KeyAttivazione.Ril
        k.RagioneSociale = KeyAttivazione.rs
        k.PartitaIva = KeyAttivazione.pi
        ' CDate fails on a date that did not decrypt to a valid date, which sends control to the
        ' handler.
        k.Data = CDate(KeyAttivazione.dt)
        k.Odbc = KeyAttivazione.odbc
        k.DatabaseName = KeyAttivazione.database
        k.UserName = KeyAttivazione.username
        k.Password = KeyAttivazione.password

        ' The recomputed key must equal the stored R field once trailing spaces are trimmed.
        KeyCalc = Elvelix.EnDe.EncryptDecrypt.BuildChiaveAttivazione(k)

        KeyDef = RTrim(KeyAttivazione.R)


        If KeyCalc <> KeyDef Then
            Throw New ApplicationException("System File Damaged. Reinstall standard version")
        End If

        On Error GoTo 0

        ' Demo records are recognised only by the first 12 characters of the company name field.
        If Left(KeyAttivazione.rs, 12) = "DIMOSTRATIVO" Then


            If AAMMGG(DataItalia) > "20051231" Then
                MsgBox("Dimostrativo scaduto. Contattare la Elvelix (www.fornitore.example) Tel.000/654321 per ulteriori informazioni. " & DirectoryLavoro, MsgBoxStyle.Critical)
                End
            End If
        End If

        'gestione locale 
        If RTrim(KeyAttivazione.odbc) = "" Then
            KeyAttivazione.odbc = "Evnorel"
            KeyAttivazione.database = "pubs"
            KeyAttivazione.username = "sa"
            KeyAttivazione.password = ""
        End If

        ' Stored for the rest of the program; every part is right-trimmed because the fixed-length
        ' fields carry padding.
        generale.Connessione = "Dsn=" & RTrim(KeyAttivazione.odbc) & ";uid=" & RTrim(KeyAttivazione.username) & ";pwd=" & RTrim(KeyAttivazione.password) & ";database=" & RTrim(KeyAttivazione.database)
        Exit Sub
NonCaricoILicense:
        Err.Clear()
        MsgBox("Attenzione il prodotto non è fornito di regolare licenza d'uso. Contattare la Elvelix S.r.l (http://www.fornitore.example/) per ulteriori informazioni.", MsgBoxStyle.Critical)
        End

    End Sub
    ''' <summary>
    ''' Concatenates five groups: 11 characters from rs and pi, two checksum digits, then groups of
    ''' 6, 6 and 3 characters.
    ''' </summary>
    Public Function CreaChiaveAttivazione() As String
        Dim i, sm
        Dim k As String = ""
        Dim e As Exception

        ' Create Activation Key in case of new license
        For i = 1 To 11
            ' The pi digits are read backwards: i=1 uses pi position 11, and i=11 uses position 1.
            ' Val of a non-digit gives 0, so that character is left unshifted.
            k = k + Chr(Asc(Mid$(KeyAttivazione.rs, i, 1)) + Val(Mid$(KeyAttivazione.pi, 12 - i, 1)))
        Next i
        sm = 0
        For i = 1 To 6
            sm = sm + Val(Mid$(KeyAttivazione.Prod, i, 1))
        Next
        sm = sm + Val(KeyAttivazione.Classe)
        ' Str$ adds a leading space, so taking from position 3 drops the space and the leading 1.
        ' For example, sm=25 gives " 125" and yields "25".
        k += Mid$(Str$(100 + sm), 3)
        For i = 1 To 6
            k = k +
                Chr(Asc(Mid$(KeyAttivazione.rs, i, 1)) + Val(Mid$(KeyAttivazione.Prod, i, 1)) * 2 ^ i + i)
        Next i
        ' If this group raises an error, its message is shown and the characters not yet added
        ' from this group are skipped.
        Try
            For i = 1 To 6
                sm = Math.Abs(Val(Mid$(KeyAttivazione.Prod, i, 1)) + 2 ^ i + Val(KeyAttivazione.Classe) + Val(KeyAttivazione.port) - 128 + Val(KeyAttivazione.Ril))
                ' Reduces the value by 128 steps until it is at most 256.
                While sm > 256
                    sm = sm - 128
                End While
                k = k + Chr(sm)
            Next i
        Catch e
            MessageBox.Show(e.Message)
        End Try


        sm = Val(KeyAttivazione.Ril) + Asc(Mid$(KeyAttivazione.rs, 1, 1))
        ' Brings the code into 0..255: values below 383 lose 128, larger ones lose 256. For
        ' example, Ril 300 plus 'A' (65) gives 365, which becomes 237.
        While sm > 255
            If sm < 383 Then
                sm = sm - 128
            Else
                sm = sm - 256
            End If
        End While
        k += Chr(sm)
        sm = Val(KeyAttivazione.Ril) + Asc(Mid$(KeyAttivazione.rs, 3, 1))
        While sm > 255
            If sm < 383 Then
                sm = sm - 128
            Else
                sm = sm - 256
            End If
        End While
        k += Chr(sm)
        sm = Val(KeyAttivazione.Ril) + Asc(Mid$(KeyAttivazione.rs, 6, 1))
        While sm > 255
            If sm < 383 Then
                sm = sm - 128
            Else
                sm = sm - 256
            End If
        End While
        k = k + Chr(sm)
        Return k
    End Function
    ''' <summary>
    ''' Looks at the first row of ANAZIENDA. If the row has fewer than 72 columns or DATLIC is null,
    ''' the date is set 30 days ahead, so no message appears. Every exception is swallowed silently.
    ''' </summary>
    Public Sub TimeLive()
        Dim dbTempoVita As DateTime
        Dim Residuo As Long
        Dim rs As ADODB.Recordset
        Dim strSQL As String = String.Empty
        Try
            strSQL = "SELECT * FROM ANAZIENDA "
            rs = New ADODB.Recordset
            rs.Open(strSQL, ModGlobal.oDb)
            ' With no rows, dbTempoVita keeps the DateTime default. The difference is then hugely
            ' negative, which leads to the exit branch.
            If Not rs.EOF Then
                If rs.Fields.Count < 72 Then
                    dbTempoVita = DateAdd(Microsoft.VisualBasic.DateInterval.Day, 30, Date.Today)
                Else
                    dbTempoVita = IIf(IsDBNull(rs.Fields("DATLIC").Value), DateAdd(Microsoft.VisualBasic.DateInterval.Day, 30, Date.Today), rs.Fields("DATLIC").Value)
                End If
            End If

            Residuo = DateDiff(Microsoft.VisualBasic.DateInterval.Day, Date.Today, dbTempoVita)

            ' At 1 to 10 days left a warning is shown; at 0 or below the application exits.
            If Residuo <= 10 Then
                If Residuo <= 0 Then

                    MsgBox("ATTENZIONE !!!!" & vbNewLine & "Impossibile avviare Evnorel Database Corrotto. " & vbNewLine & "Contattare assistenza Elvelix SRL Tel.(000.123456)", MsgBoxStyle.Critical)
                    ' Application.Exit does not stop this method, so the recordset is still closed
                    ' below.
                    Application.Exit()

                Else

                    MsgBox("ATTENZIONE !!!!" & vbNewLine & "Riscontrato Errore integrità Database contattare urgentemente!!! " & vbNewLine & "Assistenza Elvelix SRL Tel.(000.123456)", MsgBoxStyle.Exclamation)

                End If

            End If


            rs.Close()
            rs = Nothing
        Catch ex As Exception

        End Try


    End Sub

End Module
