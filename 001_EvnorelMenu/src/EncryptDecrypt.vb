Imports EvnorelMenu
Imports Elvelix.DataModel.CodeModel

Namespace Global.Elvelix.EnDe

    ''' <summary>
    ''' The SPACTKEY record (one tipoKeyattivazione, as LeggieControllaKey reads it) and the
    ''' program's cipher (ModCrittografare).
    ''' </summary>
    Public Class EncryptDecrypt

        ''' <summary>
        ''' Reads the first fixed-length record of the file into a tipoKeyattivazione and copies it
        ''' into a KeyParameters. Plain fields are copied as stored. The five ciphered fields are
        ''' right-trimmed and then deciphered with Decifrare. Their key is the trimmed Ril followed
        ''' by a fixed suffix, the same key CreateSpactKey builds. A record written with a different
        ''' Ril therefore does not decipher.
        ''' </summary>
        Public Shared Function GetParameter(ByVal FileName As String) As KeyParameters
            Dim ka As New ControlloAttivazione.tipoKeyattivazione
            Dim k As New KeyParameters
            Dim f As Short
            Dim Ril As String

            f = FreeFile()
            ' The record length is Len(ka), so the record matches the structure's layout. FileGet
            ' with no record number then reads the first record of the newly opened file.
            FileOpen(f, FileName, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(ka))
            Try
                FileGet(f, ka)
            Finally
                ' The file number is freed in Finally, even when FileGet throws.
                FileClose(f)
            End Try

            ' The stored Ril is space-padded, so it is trimmed before being used in the key; k.Ril
            ' still gets the untrimmed field.
            Ril = RTrim(ka.Ril)
            k.CodiceProdotto = ka.Prod
            k.Classe = ka.Classe
            k.Port = ka.port
            k.Ril = ka.Ril
            k.RagioneSociale = ka.rs
            k.PartitaIva = ka.pi
            k.R = ka.R
            k.Mat = ka.mat
            ' dt holds the date as dd/MM/yyyy text, in the form CreateSpactKey writes it, and
            ' CDate turns that text back into a Date.
            k.Data = CDate(Decifrare(RTrim(ka.dt), Ril & "SECRET_KEY_PLACEHOLDER"))
            k.Odbc = Decifrare(RTrim(ka.odbc), Ril & "SECRET_KEY_PLACEHOLDER")
            k.DatabaseName = Decifrare(RTrim(ka.database), Ril & "SECRET_KEY_PLACEHOLDER")
            k.UserName = Decifrare(RTrim(ka.username), Ril & "SECRET_KEY_PLACEHOLDER")
            k.Password = Decifrare(RTrim(ka.password), Ril & "SECRET_KEY_PLACEHOLDER")
            Return k
        End Function

        ''' <summary>
        ''' Writes the record back with the R it is given.
        ''' </summary>
        Public Shared Sub CreateSpactKey(ByVal FileName As String, ByVal k As KeyParameters)
            Dim ka As New ControlloAttivazione.tipoKeyattivazione
            Dim f As Short
            Dim Ril As String = RTrim(k.Ril)

            ka.Prod = k.CodiceProdotto
            ka.Classe = k.Classe
            ka.port = k.Port
            ka.Ril = k.Ril
            ka.rs = k.RagioneSociale
            ka.pi = k.PartitaIva
            ka.R = k.R
            ka.mat = k.Mat
            ' The date is stored as ciphered dd/MM/yyyy text, not as a Date field, so GetParameter
            ' must decipher it and run CDate on it.
            ka.dt = Crittografare(Format(k.Data, "dd/MM/yyyy"), Ril & "SECRET_KEY_PLACEHOLDER")
            ' Padded with spaces as a fixed-length field is: Mono's FilePut fills an empty one with
            ' NULs, which GetParameter's RTrim keeps and Decifrare cannot take.
            ka.odbc = LSet(Crittografare(k.Odbc & "", Ril & "SECRET_KEY_PLACEHOLDER"), 15)
            ka.database = LSet(Crittografare(k.DatabaseName & "", Ril & "SECRET_KEY_PLACEHOLDER"), 15)
            ka.username = LSet(Crittografare(k.UserName & "", Ril & "SECRET_KEY_PLACEHOLDER"), 15)
            ka.password = LSet(Crittografare(k.Password & "", Ril & "SECRET_KEY_PLACEHOLDER"), 15)

            f = FreeFile()
            ' FilePut at record 1 overwrites the first record in place, and the file is opened for
            ' writing only.
            FileOpen(f, FileName, OpenMode.Random, OpenAccess.Write, OpenShare.Shared, Len(ka))
            Try
                FilePut(f, ka, 1)
            Finally
                FileClose(f)
            End Try
        End Sub

        ''' <summary>
        ''' The activation key of the record's fields: CreaChiaveAttivazione run on them.
        ''' </summary>
        Public Shared Function BuildChiaveAttivazione(ByVal p As KeyParameters) As String
            ' CreaChiaveAttivazione reads the global KeyAttivazione, so p's fields are written
            ' into it for the call. Finally then assigns back what letta took before, even when
            ' the call throws. Only Prod, Classe, port, Ril, rs and pi come from p; every other
            ' field keeps whatever KeyAttivazione held.
            Dim letta As ControlloAttivazione.tipoKeyattivazione = KeyAttivazione

            KeyAttivazione.Prod = p.CodiceProdotto
            KeyAttivazione.Classe = p.Classe
            KeyAttivazione.port = p.Port
            KeyAttivazione.Ril = p.Ril
            KeyAttivazione.rs = p.RagioneSociale
            KeyAttivazione.pi = p.PartitaIva
            Try
                Return CreaChiaveAttivazione()
            Finally
                KeyAttivazione = letta
            End Try
        End Function

        ''' <summary>
        ''' Gives outside callers the module's Decifrare unchanged.
        ''' </summary>
        Public Shared Function DecifraKey(ByVal Testo As String, ByVal Chiave As String) As String
            Return Decifrare(Testo, Chiave)
        End Function

        ''' <summary>
        ''' Gives outside callers the module's Crittografare unchanged.
        ''' </summary>
        Public Shared Function CifraKey(ByVal Testo As String, ByVal Chiave As String) As String
            Return Crittografare(Testo, Chiave)
        End Function

    End Class

End Namespace
