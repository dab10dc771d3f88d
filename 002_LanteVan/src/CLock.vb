Imports System.Runtime.InteropServices
Imports ADODB
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

<ProgId("CLock_NET.CLock")> Public Class CLock

    ''' <summary>
    ''' Connection target for every query in the class. Connection must be assigned before AddLock,
    ''' RemoveLock, RecordLocked or FreeLock is called.
    ''' </summary>
    Private m_oDb As ADODB.Connection
    
    ''' <summary>
    ''' User written into each new lock row and used as the owner filter in RemoveLock and
    ''' RecordLocked. FreeLock ignores it and takes its own argument.
    ''' </summary>
    Private m_IDUtente As Integer
    ''' <summary>
    ''' Owner of the modal lock window. The OwnerForm setter accepts any Object, but the value must
    ''' convert to a Form (or be Nothing), or the assignment fails at run time.
    ''' </summary>
    Private m_OwnerForm As System.Windows.Forms.Form

    ' Connection
    Public WriteOnly Property Connection() As ADODB.Connection

        Set(ByVal Value As ADODB.Connection)
            m_oDb = Value
        End Set

    End Property

    Public Property IDUtente() As Integer

        ' ID utente
        Get
            IDUtente = m_IDUtente
        End Get

        Set(ByVal Value As Integer)
            m_IDUtente = Value
        End Set

    End Property

    Public Property OwnerForm() As Object

        Get
            OwnerForm = m_OwnerForm
        End Get
        Set(ByVal Value As Object)
            m_OwnerForm = Value
        End Set
    End Property

    ' L'utente inizia ad usare un record
    Public Sub AddLock(ByVal IDMenu As Integer, ByVal IDRecord As Integer)

        Dim SQL As String

        ' Any error from Execute is swallowed, so AddLock returns normally even when the row was
        ' not inserted.
        On Error Resume Next

        ' Compone la stringa SQL di inserimento
        SQL = "INSERT INTO Lock"
        SQL = SQL & "(IDMenu, IDUtente, IDRecord"
        SQL = SQL & ", NomeComputer, NomeUtente, NomeGruppo)"
        SQL = SQL & " VALUES "
        SQL = SQL & ""
        ' For IDMenu 5, user 12 and record 40 the statement becomes INSERT INTO Lock(IDMenu,
        ' IDUtente, IDRecord, NomeComputer, NomeUtente, NomeGruppo) VALUES (5, 12, 40, NULL, NULL,
        ' NULL).
        SQL = SQL & "(" & IDMenu
        SQL = SQL & ", " & m_IDUtente
        SQL = SQL & ", " & IDRecord

        ' The computer, user-name and group columns are always stored as NULL.
        SQL = SQL & ", NULL"
        SQL = SQL & ", NULL"
        SQL = SQL & ", NULL"

        SQL = SQL & ")"

        m_oDb.Execute(SQL)

    End Sub

    ' L'utente ha terminato di lavorare col record
    Public Sub RemoveLock(ByVal IDMenu As Integer, ByVal IDRecord As Integer)

        Dim SQL As String

        ' Only the row matching menu, current user and record is deleted. If no row matches,
        ' nothing changes. Errors here reach the caller because there is no On Error handler.
        SQL = "DELETE FROM Lock"
        SQL = SQL & " WHERE IDMenu = " & IDMenu
        SQL = SQL & " AND IDUtente = " & m_IDUtente
        SQL = SQL & " AND IDRecord = " & IDRecord
        m_oDb.Execute(SQL)

    End Sub

    ' Verifica se il record è già bloccato
    Public Function RecordLocked(ByVal IDMenu As Integer, ByVal IDRecord As Integer, Optional ByVal ShowWindow As Boolean = True) As Boolean

        Dim SQL As String
        Dim oRs As ADODB.Recordset
        Dim bLocked As Boolean
        Dim oFrmLock As LanteVan.frmLock
        Dim bCanExit As Boolean
        
        ' Apre il recordset
        SQL = "SELECT Lock.*, Menu, Cognome, Nome"
        ' The inner joins supply the menu name and the user's surname and name for the window. A
        ' lock row with no matching Menu or Utente row is not returned, so it counts as unlocked.
        SQL = SQL & " FROM ((Lock INNER JOIN Menu ON Lock.IDMenu = Menu.IDMenu)"
        SQL = SQL & " INNER JOIN Utente ON Lock.IDUtente = Utente.IDUtente)"
        SQL = SQL & " WHERE Lock.IDMenu = " & IDMenu
        SQL = SQL & " AND Lock.IDUtente = " & m_IDUtente
        SQL = SQL & " AND Lock.IDRecord = " & IDRecord

        ' The query re-runs while the user answers Retry. The loop ends when no row is found, when
        ' ShowWindow is False, or on any other response.
        bCanExit = True
        Do While bCanExit
            ' A fresh recordset on each pass lets a retry see a lock removed in the meantime.
            oRs = New ADODB.Recordset
            oRs.Open(SQL, m_oDb)

            If oRs.EOF Then
                bCanExit = False
                bLocked = False
            Else

                'Return the result
                bLocked = True

                'Show a lock detail
                If ShowWindow = True Then

                    oFrmLock = New frmLock

                    oFrmLock.txtFields(0).Text = oRs.Fields("Menu").Value
                    oFrmLock.txtFields(1).Text = oRs.Fields("Cognome").Value & " " & oRs.Fields("Nome").Value
                    ' The third box gets fixed text, not a value from the lock row.
                    oFrmLock.txtFields(2).Text = "Nome computer"
                    ' Style 1 shows the form modally, so Response is set by the time the next line
                    ' reads it.
                    VB6.ShowForm(oFrmLock, 1, m_OwnerForm)

                    ' After Retry the result stays True unless the repeated query finds no row.
                    If oFrmLock.Response = vbRetry Then
                        bCanExit = True
                    Else
                        bCanExit = False
                    End If

                Else
                    bCanExit = False
                End If

            End If

            oRs.Close()
        Loop

        RecordLocked = bLocked

    End Function


    ''' <summary>
    ''' Deletes every lock held by the given user, whatever m_IDUtente is currently set to.
    ''' </summary>
    Public Sub FreeLock(ByVal IDUtente As Integer)

        Dim SQL As String

        SQL = "DELETE FROM Lock"
        SQL = SQL & " WHERE IDUtente = " & IDUtente
        m_oDb.Execute(SQL)

    End Sub
End Class
