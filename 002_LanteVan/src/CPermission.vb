Imports System.Runtime.InteropServices
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<ProgId("CPermission_NET.CPermission")> Public Class CPermission
    
    ''' <summary>
    ''' Must be assigned before sbLoadPermission or VerifyUser runs a query.
    ''' </summary>
    Private m_oDb As ADODB.Connection
    ''' <summary>
    ''' Stays Nothing until sbLoadPermission runs. Each call replaces it with a newly built
    ''' collection.
    ''' </summary>
    Private m_Permissions As CManages
    
    'ID del gruppo di utenti
    'Viene impostato da VerifyUser e si
    'potrà leggere dopo avere richiamato Show.
    Private m_GroupID As Integer

    ' Connection
    Public WriteOnly Property Connection() As ADODB.Connection

        Set(ByVal Value As ADODB.Connection)
            m_oDb = Value
        End Set

    End Property

    'ID del gruppo di utenti
    'Viene impostato da VerifyUser e si
    'potrà leggere dopo avere richiamato Show.
    Public ReadOnly Property GroupID() As Integer

        Get
            GroupID = m_GroupID
        End Get

    End Property

    'Elenco delle autorizzazioni
    'Viene impostato da VerifyUser e si
    'potrà leggere dopo avere richiamato Show.
    Public ReadOnly Property Permissions() As CManages

        Get
            Permissions = m_Permissions
        End Get

    End Property

    Public Function Show() As Object


    End Function

    ''' <summary>
    ''' Builds one CManage per menu granted to the group of the given user. Each entry is keyed by
    ''' the menu's Chiave, so callers can look up permissions by that key.
    ''' </summary>
    Public Sub sbLoadPermission(ByVal IDUtente As Integer)

        Dim SQL As String
        Dim oRs As ADODB.Recordset

        m_Permissions = Nothing

        m_Permissions = New CManages

        SQL = "SELECT Menu.*, Accesso, Utente.IDGruppo FROM"
        SQL = SQL & " (((MenuPerGruppo INNER JOIN Gruppo"
        SQL = SQL & " ON MenuPerGruppo.IDGruppo = Gruppo.IDGruppo)"
        SQL = SQL & " INNER JOIN Utente"
        SQL = SQL & " ON Gruppo.IDGruppo = Utente.IDGruppo)"
        SQL = SQL & " INNER JOIN Menu"
        SQL = SQL & " ON MenuPerGruppo.ChiaveMenu = Menu.Chiave)"
        SQL = SQL & " WHERE Utente.IDUtente = " & IDUtente

        oRs = New ADODB.Recordset
        oRs.Open(SQL, m_oDb)

        Do While Not oRs.EOF
            ' Prefixing "" turns a DBNull Menu or Chiave into an empty string. An empty Chiave
            ' adds the entry unkeyed, and a repeated Chiave makes Add throw.
            m_Permissions.Add(oRs.Fields("IDMenu").Value, oRs.Fields("Accesso").Value, Menu:="" & oRs.Fields("Menu").Value, sKey:="" & oRs.Fields("Chiave").Value)
            oRs.MoveNext()
        Loop

        oRs.Close()
        oRs = Nothing

    End Sub

    ''' <summary>
    ''' Returns -1 when no decoded user name matches and -2 when the name matches but the password
    ''' differs or connessione is "*". Otherwise it returns the user's IDUtente. Names and passwords
    ''' compare without regard to case.
    ''' </summary>
    Public Function VerifyUser(ByVal UserName As String, ByVal Password As String) As Integer

        Dim SQL As String
        Dim oRs As ADODB.Recordset
        Dim Tmp As String
        Dim TmpPwd As String

        SQL = "SELECT IDUtente, IDGruppo, Utente, Password, connessione FROM Utente"

        oRs = New ADODB.Recordset
        ' A dynamic, optimistic cursor allows the Update call below to write a new password into
        ' the current row.
        oRs.CursorType = ADODB.CursorTypeEnum.adOpenDynamic
        oRs.LockType = ADODB.LockTypeEnum.adLockOptimistic

        oRs.Open(SQL, m_oDb)

        VerifyUser = -1

        If Not oRs.EOF Then

            Do While Not oRs.EOF

                Tmp = Decifrare(oRs("Utente").Value, "USERNAME_KEY_PLACEHOLDER")

                If LCase(Tmp) = LCase(UserName) Then

                    ' With no stored password, the user is prompted until the input is non-empty.
                    ' That input is saved encoded and then used as the password, so the comparison
                    ' below matches for this row.
                    If IsDBNull(oRs("password").Value) OrElse oRs("password").Value = "" Then
                        
                        Do
                            
                            TmpPwd = InputBox("Inserire la password ")
                            
                        Loop Until TmpPwd <> ""

                        oRs.Update( _
                            "password", _
                            Crittografare( _
                            TmpPwd, _
                            VB6.Format(oRs("IDUtente").Value) + _
                            VB6.Format(oRs("IDGruppo").Value) + _
                            "PASSWORD_KEY_PLACEHOLDER") _
                            )

                        Password = TmpPwd
                    Else

                        Tmp = oRs("Password").Value
                        ' Decodes with the same per-user key used when the password was stored.
                        TmpPwd = Decifrare(Tmp, _
                            VB6.Format(oRs("IDUtente").Value) & _
                            VB6.Format(oRs("IDGruppo").Value) & _
                            "PASSWORD_KEY_PLACEHOLDER")
                        
                    End If

                    ' Set before the check so that any mismatch on this row returns -2.
                    VerifyUser = -2

                    If (LCase(TmpPwd) = LCase(Password) And TmpPwd <> "" And (IsDBNull(oRs("connessione").Value) OrElse oRs("connessione").Value <> "*")) Then

                        'Verify the permission
                        VerifyUser = oRs("IDUtente").Value
                        m_GroupID = oRs("IDGruppo").Value

                        Exit Do

                    End If

                    ' The scan stops at the first name match, so later rows with the same decoded
                    ' name are never tried.
                    Exit Do

                End If

                oRs.MoveNext()

            Loop

        End If

        oRs.Close()
        oRs = Nothing

        VerifyUser = VerifyUser

    End Function

    Private Sub Class_Terminate_Renamed()

        m_oDb = Nothing

    End Sub
End Class
