' Stand-in for ADODB.Connection (ActiveX Data Objects, COM, not to be had here), over System.Data.Odbc.
' A connection string without a provider names an ODBC data source, as ADO's default provider (the OLE DB
' provider for ODBC) takes it: "Dsn=…;uid=…;pwd=…;database=…", "Data Source=…;UID=…;PWD=;" or a bare DSN name.
Imports System.Runtime.InteropServices

Public Class Connection
    Friend Odbc As OdbcConnection

    Public Property CommandTimeout As Integer = 30
    ' The recordsets opened on this connection take it (adUseClient: static, with a true RecordCount).
    Public Property CursorLocation As CursorLocationEnum = CursorLocationEnum.adUseServer

    Public Sub Open(ByVal ConnectionString As String)
        Odbc = New OdbcConnection(ToOdbc(ConnectionString))
        Odbc.Open()
    End Sub

    Public ReadOnly Property State As ObjectStateEnum
        Get
            Return If(Odbc IsNot Nothing AndAlso Odbc.State = System.Data.ConnectionState.Open, ObjectStateEnum.adStateOpen, ObjectStateEnum.adStateClosed)
        End Get
    End Property

    Public Sub Close()
        Odbc.Close()
        Odbc = Nothing
    End Sub

    Public Function Execute(ByVal CommandText As String, Optional ByRef RecordsAffected As Object = Nothing, Optional ByVal Options As Integer = -1) As Recordset
        Dim rs As New Recordset
        RecordsAffected = Run(CommandText, Nothing, rs)
        Return rs
    End Function

    ' Runs sql with its ? parameters; a result set fills rs, which stays closed when there is none.
    Friend Function Run(ByVal sql As String, ByVal params As IEnumerable(Of OdbcParameter), ByVal rs As Recordset) As Integer
        If Odbc Is Nothing Then Throw AdoError(3704, "Operation is not allowed when the object is closed.")
        Using c As OdbcCommand = Odbc.CreateCommand()
            c.CommandText = sql
            c.CommandTimeout = CommandTimeout
            If params IsNot Nothing Then
                For Each p In params
                    c.Parameters.Add(p)
                Next
            End If
            Using r As OdbcDataReader = c.ExecuteReader()
                If r.FieldCount > 0 Then rs.Fill(r, Me, sql)
                Return r.RecordsAffected
            End Using
        End Using
    End Function

    Private Shared Function ToOdbc(ByVal s As String) As String
        If InStr(s, "=") = 0 Then Return "DSN=" & s
        Dim b As New System.Data.Common.DbConnectionStringBuilder()
        b.ConnectionString = s
        Dim o As String = ""
        For Each k As String In b.Keys
            Select Case LCase(k)
                Case "provider"
                Case "data source" : o &= "DSN=" & b(k) & ";"
                Case "user id" : o &= "UID=" & b(k) & ";"
                Case "password" : o &= "PWD=" & b(k) & ";"
                Case "initial catalog" : o &= "DATABASE=" & b(k) & ";"
                Case Else : o &= k & "=" & b(k) & ";"
            End Select
        Next
        Return o
    End Function

    ' ADO's errors reach VB's Err with their own numbers (FACILITY_CONTROL).
    Friend Shared Function AdoError(ByVal number As Integer, ByVal description As String) As COMException
        Return New COMException(description, &H800A0000 Or number)
    End Function
End Class
