''' <summary>
''' A test's own world: empty settings (HOME is the test run's own), a folder, and the SQL Server stand-in on a free port
''' over a new database file in that folder, saved as the connection of the program.
''' </summary>
Public Class Srodowisko
    Implements IDisposable
    Public Folder As String = Path.Combine(Path.GetTempPath(), "jk_test_" & Guid.NewGuid.ToString("N"))
    Public Baza As String = Path.Combine(Folder, "subiekt.sqlite")
    Public Serwer As String
    Private Procesy As New List(Of Process)
    Private Okna As New List(Of Form1)

    Public Sub New()
        Using Programy As RegistryKey = Registry.CurrentUser.CreateSubKey("Software")
            For Each Program As String In Programy.GetSubKeyNames()
                Using Klucz As RegistryKey = Programy.OpenSubKey(Program, True)
                    For Each Nazwa As String In Klucz.GetValueNames()
                        Klucz.DeleteValue(Nazwa)
                    Next
                End Using
            Next
        End Using
        Directory.CreateDirectory(Folder)
        Serwer = "127.0.0.1," & Uruchom("mono", """" & Path.Combine(Path.GetDirectoryName(GetType(Srodowisko).Assembly.Location), "SerwerSQL.exe") & """ {0} """ & Baza & """")
        JK_Rejestry.Rejestr_Zapisz("Serwer SQL", Serwer)
        JK_Rejestry.Rejestr_Zapisz("Folder tymczasowy plików eksportu", Folder)
    End Sub

    ''' <summary>
    ''' Starts a server with Argumenty ({0} is a free port) and waits until it listens on the port.
    ''' </summary>
    Public Function Uruchom(ByVal Program As String, ByVal Argumenty As String) As Integer
        Dim Wolny As New TcpListener(IPAddress.Loopback, 0)
        Wolny.Start()
        Dim Port As Integer = CType(Wolny.LocalEndpoint, IPEndPoint).Port
        Wolny.Stop()
        Procesy.Add(Process.Start(New ProcessStartInfo(Program, String.Format(Argumenty, Port)) With {.UseShellExecute = False}))
        For i As Integer = 1 To 100
            Try
                Using Klient As New TcpClient("127.0.0.1", Port)
                    Return Port
                End Using
            Catch ex As SocketException
                Threading.Thread.Sleep(100)
            End Try
        Next
        Throw New TimeoutException(Program & " does not listen")
    End Function

    ''' <summary>
    ''' Runs SQL on the database file with Debian's sqlite3, as the ERP would change it; returns
    ''' what sqlite3 prints.
    ''' </summary>
    Public Function Sql(ByVal Tekst As String) As String
        Dim Proces As Process = Process.Start(New ProcessStartInfo("sqlite3", """" & Baza & """") With {
            .UseShellExecute = False, .RedirectStandardInput = True, .RedirectStandardOutput = True})
        Proces.StandardInput.Write(Tekst)
        Proces.StandardInput.Close()
        Dim Wynik As String = Proces.StandardOutput.ReadToEnd()
        Proces.WaitForExit()
        Return Wynik.Trim
    End Function

    ''' <summary>
    ''' Form1 as the program makes it, shown, with its Load done.
    ''' </summary>
    Public Function Okno() As Form1
        Dim Forma As New Form1
        Okna.Add(Forma)
        Forma.Show()
        Application.DoEvents()
        Return Forma
    End Function

    ''' <summary>
    ''' Clicks "Eksportuj teraz" and returns Towary.XML, or "" when none was written.
    ''' </summary>
    Public Function Eksport(ByVal Forma As Form1) As String
        Dim Plik As String = Path.Combine(Folder, "Towary.XML")
        File.Delete(Plik)
        Forma.Button1.PerformClick()
        Return If(File.Exists(Plik), File.ReadAllText(Plik), "")
    End Function

    Public ReadOnly Property Log() As String
        Get
            Return File.ReadAllText(Path.Combine(Folder, "LOG_Towary.TXT"))
        End Get
    End Property

    ''' <summary>
    ''' Waits, handling the window's events, for Sekund seconds.
    ''' </summary>
    Public Sub Czekaj(ByVal Sekund As Double)
        Dim Koniec As Date = Now.AddSeconds(Sekund)
        While Now < Koniec
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        For Each Forma As Form1 In Okna
            ' Under Mono a disposed NotifyIcon stays visible and its finalizer fails at exit.
            Forma.NotifyIcon1.Visible = False
            Forma.Close()
            Forma.Dispose()
        Next
        For Each Proces As Process In Procesy
            Proces.Kill()
        Next
    End Sub
End Class
