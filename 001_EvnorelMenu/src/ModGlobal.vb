Module ModGlobal

    'Connessione al database, aperta da sbOpenDatabase
    Public oDb As ADODB.Connection
    'Permessi e blocchi dell'utente collegato
    Public oPermission As LanteVan.CPermission
    Public oLock As LanteVan.CLock

    'Utente collegato: impostati da VerifyUser e dal login
    Public IDUser As Integer
    Public IDGroup As Integer
    Public IDLivello As Double

    'Avvisi del menu: chiave (1, 2, 3) e descrizione
    Public hAvvisi As New Hashtable

    Public Sub sbOpenDatabase()
        oDb = New ADODB.Connection
        oDb.CursorLocation = ADODB.CursorLocationEnum.adUseClient
        oDb.Open(Connessione)
    End Sub

    ''' <summary>
    ''' Returns the user's IDUtente, -1 for an unknown user or -2 for a wrong password, as
    ''' CPermission.VerifyUser does. A known user also sets IDGroup and IDLivello.
    ''' </summary>
    Public Function VerifyUser(ByVal UserName As String, ByVal Password As String) As Integer
        Dim cmd As ADODB.Command
        Dim rs As ADODB.Recordset

        VerifyUser = oPermission.VerifyUser(UserName, Password)

        If VerifyUser > 0 Then
            IDGroup = oPermission.GroupID

            cmd = New ADODB.Command
            cmd.ActiveConnection = oDb
            cmd.CommandText = "SELECT Livello FROM Utente WHERE IDUtente = ?"
            cmd.Parameters.Append(cmd.CreateParameter("IDUtente", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, VerifyUser))
            rs = cmd.Execute()
            IDLivello = 0
            If Not rs.EOF Then IDLivello = Val(NoNull(rs.Fields("Livello").Value))
            rs.Close()
        End If
    End Function

    ''' <summary>
    ''' True when Menu holds entries of the group, or with no group of the user; with neither, when
    ''' Menu holds any entry.
    ''' </summary>
    Public Function fnExistMenu(ByVal IDGruppo As Integer, ByVal IDUtente As Integer) As Boolean
        Dim cmd As New ADODB.Command
        Dim rs As ADODB.Recordset

        cmd.ActiveConnection = oDb
        cmd.CommandText = "SELECT COUNT(IDMenu) FROM Menu"
        If IDGruppo > 0 Then
            cmd.CommandText = cmd.CommandText & " WHERE IDGruppo = ?"
            cmd.Parameters.Append(cmd.CreateParameter("IDGruppo", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, IDGruppo))
        ElseIf IDUtente > 0 Then
            cmd.CommandText = cmd.CommandText & " WHERE IDUtente = ?"
            cmd.Parameters.Append(cmd.CreateParameter("IDUtente", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, IDUtente))
        End If
        rs = cmd.Execute()
        fnExistMenu = Val(NoNull(rs.Fields(0).Value)) > 0
        rs.Close()
    End Function

    ''' <summary>
    ''' Fills the tree with the Menu entries at or above IDLivello: the user's own when there are
    ''' any, else the group's (for a group above 0), else all of them. Each node's Name is its
    ''' IDMenu and it hangs under the node of its IDMenuPadre; ChiaveIcona picks the image as for
    ''' the fast-function buttons. The caller's four flags are not read.
    ''' </summary>
    Public Sub sbLoadMenu(ByVal tvw As TreeView, ByVal IDGruppo As Integer, ByVal IDUtente As Integer, ByVal ParamArray Opzioni() As Boolean)
        Dim cmd As New ADODB.Command
        Dim rs As ADODB.Recordset
        Dim nodi As New Dictionary(Of String, TreeNode)
        Dim padri As New Dictionary(Of String, String)
        Dim nodo As TreeNode
        Dim chiave As String

        cmd.ActiveConnection = oDb
        cmd.CommandText = "SELECT * FROM Menu WHERE livello >= ?"
        cmd.Parameters.Append(cmd.CreateParameter("livello", ADODB.DataTypeEnum.adDouble, ADODB.ParameterDirectionEnum.adParamInput, 0, IDLivello))
        If fnExistMenu(0, IDUtente) Then
            cmd.CommandText = cmd.CommandText & " AND IDUtente = ?"
            cmd.Parameters.Append(cmd.CreateParameter("IDUtente", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, IDUtente))
        ElseIf IDGruppo > 0 AndAlso fnExistMenu(IDGruppo, 0) Then
            cmd.CommandText = cmd.CommandText & " AND IDGruppo = ?"
            cmd.Parameters.Append(cmd.CreateParameter("IDGruppo", ADODB.DataTypeEnum.adInteger, ADODB.ParameterDirectionEnum.adParamInput, 0, IDGruppo))
        End If
        cmd.CommandText = cmd.CommandText & " ORDER BY ordine, IDMenu"

        tvw.Nodes.Clear()
        rs = cmd.Execute()
        Do While Not rs.EOF
            nodo = New TreeNode(NoNull(rs.Fields("Menu").Value))
            nodo.Name = Format(rs.Fields("IDMenu").Value)
            chiave = NoNull(rs.Fields("ChiaveIcona").Value)
            If Len(chiave) > 0 Then
                nodo.ImageIndex = CType(tvw.FindForm, FrmMenu).DammiIndice(chiave)
                nodo.SelectedImageIndex = nodo.ImageIndex
            End If
            nodi(nodo.Name) = nodo
            padri(nodo.Name) = NoNull(rs.Fields("IDMenuPadre").Value)
            rs.MoveNext()
        Loop
        rs.Close()

        For Each nodo In nodi.Values
            If nodi.ContainsKey(padri(nodo.Name)) Then
                nodi(padri(nodo.Name)).Nodes.Add(nodo)
            Else
                tvw.Nodes.Add(nodo)
            End If
        Next
    End Sub

End Module
