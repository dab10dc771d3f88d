''' <summary>
''' Starts the SQL Server stand-in (stubs/SqlServerStandIn) on port 14330 with a fresh database from
''' database/evnorel.sql, and points unixODBC at stubs/odbc, whose data source Evnorel reaches it through
''' FreeTDS: the way the program's ADODB connections go. For the tests of the collection "odbc".
''' </summary>
Public NotInheritable Class OdbcStandIn
    Implements IDisposable

    Public Shared ReadOnly Root As String = FindRoot()
    Private ReadOnly m_Process As Process

    Public Sub New()
        Environment.SetEnvironmentVariable("ODBCSYSINI", Path.Combine(Root, "stubs/odbc"))
        Environment.SetEnvironmentVariable("ODBCINI", Path.Combine(Root, "stubs/odbc/odbc.ini"))
        Dim psi As New ProcessStartInfo("dotnet", $"""{Path.Combine(Root, "stubs/SqlServerStandIn/bin/SqlServerStandIn.dll")}"" 14330 ""{Path.Combine(Root, "database/evnorel.sql")}""") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        m_Process = Process.Start(psi)
        If Not ("" & m_Process.StandardOutput.ReadLine()).StartsWith("listening") Then Throw New InvalidOperationException("the SQL Server stand-in did not start")
    End Sub

    ''' <summary>A connection as the program opens it, with the connection string of the licence record.</summary>
    Public Function Open() As ADODB.Connection
        Open = New ADODB.Connection
        Open.Open("Dsn=Evnorel;uid=sa;pwd=;database=evnorel")
    End Function

    ''' <summary>Runs sql with its ? parameters, in order, straight over ODBC; returns the first value of the result, if any.</summary>
    Public Function Sql(ByVal text As String, ByVal ParamArray values() As Object) As Object
        Using c As New OdbcConnection("DSN=Evnorel;UID=sa;PWD=")
            c.Open()
            Using cmd As New OdbcCommand(text, c)
                For Each v In values
                    cmd.Parameters.Add(New OdbcParameter("@p" & cmd.Parameters.Count, v))
                Next
                Return cmd.ExecuteScalar()
            End Using
        End Using
    End Function

    Private Shared Function FindRoot() As String
        Dim dir As New DirectoryInfo(AppDomain.CurrentDomain.BaseDirectory)
        Do Until File.Exists(Path.Combine(dir.FullName, "Evnorel.slnx"))
            dir = dir.Parent
        Loop
        Return dir.FullName
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        Try
            m_Process.Kill()
        Catch e As InvalidOperationException
        End Try
    End Sub
End Class

<CollectionDefinition("odbc", DisableParallelization:=True)>
Public Class OdbcCollection
    Implements ICollectionFixture(Of OdbcStandIn)
End Class

''' <summary>The windows the code opens modally, answered on the test's own thread while body runs.</summary>
Public Module Windows
    ''' <summary>Runs body; each window that it opens is handed once to answer. Returns body's result
    ''' and the number of windows answered.</summary>
    Public Function Answering(Of T)(ByVal answer As Action(Of Form), ByVal body As Func(Of T), ByRef count As Integer) As T
        Dim seen As New HashSet(Of Form)
        Dim n = 0
        Using tm As New Timer With {.Interval = 100}
            AddHandler tm.Tick, Sub()
                                    For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Visible AndAlso Not x.InvokeRequired AndAlso Not seen.Contains(x)).ToList()
                                        seen.Add(f)
                                        n += 1
                                        answer(f)
                                    Next
                                End Sub
            tm.Start()
            Answering = body()
        End Using
        count = n
    End Function
End Module
