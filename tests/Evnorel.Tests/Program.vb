Imports System.Reflection
Imports EvnorelMenu

''' <summary>
''' One path of the program's own code in a process of its own, for the paths that end the program (End,
''' Application.Exit): `mono Evnorel.Tests.exe path args…` from the working folder (RunPath). It sets what LeggieControllaKey
''' sets and answers each window the path opens, writing a line for each: "MSG:" and a message's text; the
''' first-password box (InputBox) and frmPassword are answered with the path's arguments.
''' </summary>
Public Module Program
    Public Function Main(ByVal args() As String) As Integer
        Dim n As Integer
        Console.OutputEncoding = New Text.UTF8Encoding(False)
        DirectoryLavoro = LCase(CurDir())
        Connessione = "Dsn=Evnorel;uid=sa;pwd=;database=evnorel"
        sbOpenDatabase()
        Answering(Sub(f) Answer(f, args), Function() Run(args), n)
        Return 0
    End Function

    Private Function Run(ByVal args() As String) As Integer
        Select Case args(0)
            Case "start"
                ' The program's own start: its Load reads the working folder, runs the update check and stops at the licence check.
                Application.Run(New frmevnoRel)
            Case "timelive"
                ' TimeLive in a Load, as frmevnoRel runs it.
                Dim f As New Form
                AddHandler f.Load, Sub() TimeLive()
                Application.Run(f)
                Console.WriteLine("closed")
            Case "login"
                ' login user password [new password]: Prosegui of frmevnoRel after its Load's lock object; a new
                ' password ticks "Cambia password". The handler hands over to frminizionew, which stops at the
                ' licence check.
                oLock = New LanteVan.CLock
                oLock.Connection = oDb
                oLock.FreeLock(IDUser)
                Dim f As New frmevnoRel
                f._txtField_0.Text = args(1)
                f._txtField_1.Text = args(2)
                f.chkCambiaPass.Checked = args.Length > 3
                Raise(f._cmdField_0, "OnClick")
                Console.WriteLine($"{IDUser} {IDGroup} {IDLivello} {UserName}")
                If IDUser > 0 Then Application.Run()
            Case "chiusura", "logo"
                MenuTests.Percorso(args)
        End Select
    End Function

    Private Sub Answer(ByVal f As Form, ByVal args() As String)
        If MessageText(f) IsNot Nothing Then
            Console.WriteLine("MSG:" & Replace(MessageText(f), vbCrLf, " "))
        ElseIf TypeOf f Is frmPassword Then
            Console.WriteLine("frmPassword")
            CType(f, frmPassword).txtPassword.Text = args(3)
            CType(f, frmPassword).txtConferma.Text = args(3)
        ElseIf f.GetType() Is GetType(Form) AndAlso f.Controls.OfType(Of TextBox)().Any() Then
            Console.WriteLine("InputBox")
            f.Controls.OfType(Of TextBox)().Single().Text = args(2)
        ElseIf TypeOf f Is frminizionew Then
            ' Windows activates a form shown; Mono raises Activated only through a window manager, which Xvfb lacks.
            Console.WriteLine("frminizionew")
            f.BeginInvoke(Sub() Raise(f, "OnActivated"))
            Return
        Else
            Return
        End If
        Console.Out.Flush()
        CType(If(f.AcceptButton, CType(f, frmPassword).cmdOK), Button).PerformClick()
    End Sub

    ''' <summary>The text of a message box (Mono's MessageBoxForm), else Nothing.</summary>
    Public Function MessageText(ByVal f As Form) As String
        Return f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)
    End Function

    ''' <summary>A new working folder "evnorel" that holds a damaged spactkey (so the licence check stops the program, as it must).</summary>
    Public Function WorkingFolder() As String
        WorkingFolder = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName(), "evnorel")
        Directory.CreateDirectory(WorkingFolder)
        ' LeggiDirectoryLavoro looks for spactkey, LeggieControllaKey reads SPACTKEY: one file under both names on Linux.
        For Each n In {"spactkey", "SPACTKEY"}
            File.WriteAllText(Path.Combine(WorkingFolder, n), New String("x"c, 409))
        Next
    End Function

    ''' <summary>Runs a path in a process of its own from the working folder, on the test's display; gives its output once it ends.</summary>
    Public Function RunPath(ByVal cartella As String, ByVal ParamArray args() As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & New Uri(Assembly.GetExecutingAssembly().CodeBase).LocalPath & """ " & Join(args))
        psi.WorkingDirectory = cartella
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.StandardOutputEncoding = Text.Encoding.UTF8
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        psi.EnvironmentVariables("LANG") = "it_IT.UTF-8"
        Using p As Process = Process.Start(psi)
            Dim uscita = p.StandardOutput.ReadToEndAsync()
            If Not p.WaitForExit(60000) Then p.Kill()
            Return uscita.Result
        End Using
    End Function

    ''' <summary>An event of the control as the user gives it (a click, the activation of a form), raised through
    ''' its On… method: a button's click on a form that need not be shown.</summary>
    Public Sub Raise(ByVal c As Control, ByVal method As String)
        c.GetType().GetMethod(method, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(c, {EventArgs.Empty})
    End Sub
End Module
