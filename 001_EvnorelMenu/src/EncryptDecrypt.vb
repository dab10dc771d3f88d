Imports EvnorelMenu
Imports Elvelix.DataModel.CodeModel

Namespace Global.Elvelix.EnDe

    ''' <summary>
    ''' The SPACTKEY record (one tipoKeyattivazione, as LeggieControllaKey reads it) and the
    ''' program's cipher (ModCrittografare).
    ''' </summary>
    Public Class EncryptDecrypt

        Public Shared Function GetParameter(ByVal FileName As String) As KeyParameters
            Dim ka As New ControlloAttivazione.tipoKeyattivazione
            Dim k As New KeyParameters
            Dim f As Short
            Dim Ril As String

            f = FreeFile()
            FileOpen(f, FileName, OpenMode.Random, OpenAccess.Read, OpenShare.Shared, Len(ka))
            Try
                FileGet(f, ka)
            Finally
                FileClose(f)
            End Try

            Ril = RTrim(ka.Ril)
            k.CodiceProdotto = ka.Prod
            k.Classe = ka.Classe
            k.Port = ka.port
            k.Ril = ka.Ril
            k.RagioneSociale = ka.rs
            k.PartitaIva = ka.pi
            k.R = ka.R
            k.Mat = ka.mat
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
            ka.dt = Crittografare(Format(k.Data, "dd/MM/yyyy"), Ril & "SECRET_KEY_PLACEHOLDER")
            ka.odbc = Crittografare(k.Odbc & "", Ril & "SECRET_KEY_PLACEHOLDER")
            ka.database = Crittografare(k.DatabaseName & "", Ril & "SECRET_KEY_PLACEHOLDER")
            ka.username = Crittografare(k.UserName & "", Ril & "SECRET_KEY_PLACEHOLDER")
            ka.password = Crittografare(k.Password & "", Ril & "SECRET_KEY_PLACEHOLDER")

            f = FreeFile()
            FileOpen(f, FileName, OpenMode.Random, OpenAccess.Write, OpenShare.Shared, Len(ka))
            Try
                FilePut(f, ka, 1)
            Finally
                FileClose(f)
            End Try
        End Sub

        ''' <summary>
        ''' The activation key of the record's fields, computed as CreaChiaveAttivazione does.
        ''' </summary>
        Public Shared Function BuildChiaveAttivazione(ByVal p As KeyParameters) As String
            Dim i, sm
            Dim k As String = ""

            For i = 1 To 11
                k = k + Chr(Asc(Mid$(p.RagioneSociale, i, 1)) + Val(Mid$(p.PartitaIva, 12 - i, 1)))
            Next i
            sm = 0
            For i = 1 To 6
                sm = sm + Val(Mid$(p.CodiceProdotto, i, 1))
            Next
            sm = sm + Val(p.Classe)
            k += Mid$(Str$(100 + sm), 3)
            For i = 1 To 6
                k = k +
                    Chr(Asc(Mid$(p.RagioneSociale, i, 1)) + Val(Mid$(p.CodiceProdotto, i, 1)) * 2 ^ i + i)
            Next i
            Try
                For i = 1 To 6
                    sm = Math.Abs(Val(Mid$(p.CodiceProdotto, i, 1)) + 2 ^ i + Val(p.Classe) + Val(p.Port) - 128 + Val(p.Ril))
                    While sm > 256
                        sm = sm - 128
                    End While
                    k = k + Chr(sm)
                Next i
            Catch e As Exception
                MessageBox.Show(e.Message)
            End Try

            For Each i In New Integer() {1, 3, 6}
                sm = Val(p.Ril) + Asc(Mid$(p.RagioneSociale, i, 1))
                While sm > 255
                    If sm < 383 Then
                        sm = sm - 128
                    Else
                        sm = sm - 256
                    End If
                End While
                k += Chr(sm)
            Next
            Return k
        End Function

        Public Shared Function DecifraKey(ByVal Testo As String, ByVal Chiave As String) As String
            Return Decifrare(Testo, Chiave)
        End Function

        Public Shared Function CifraKey(ByVal Testo As String, ByVal Chiave As String) As String
            Return Crittografare(Testo, Chiave)
        End Function

    End Class

End Namespace
