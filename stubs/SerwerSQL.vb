' Stand-in for Microsoft SQL Server (not SQL Server itself), for running the program where no SQL
' Server can be had. It listens on 127.0.0.1 at the port given on its command line, speaks as much
' TDS 7.4 as System.Data.SqlClient needs (pre-login without encryption, login, SQL batches, result
' sets, row counts, errors) and runs each batch on one SQLite file, after rewriting the T-SQL forms
' that the program sends. A new file gets the tables of Subiekt.sql.
' Usage: mono SerwerSQL.exe PORT [FILE]   (FILE defaults to subiekt.sqlite)

Module SerwerSQL
    Private Baza As SqliteConnection
    Private ReadOnly Blokada As New Object
    Private ReadOnly UCS2 As Encoding = Encoding.Unicode
    ' SQL_Latin1_General_CP1_CI_AS
    Private ReadOnly Kolacja As Byte() = {&H9, &H4, &HD0, &H0, &H34}

    Sub Main(ByVal args As String())
        Dim Plik As String = If(args.Length > 1, args(1), "subiekt.sqlite")
        Dim Nowy As Boolean = Not File.Exists(Plik)
        Baza = New SqliteConnection("Data Source=" & Plik)
        Baza.Open()
        Using Polecenie As New SqliteCommand("PRAGMA busy_timeout=10000", Baza)
            Polecenie.ExecuteNonQuery()
        End Using
        If Nowy Then
            Using Polecenie As New SqliteCommand(File.ReadAllText(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "Subiekt.sql")), Baza)
                Polecenie.ExecuteNonQuery()
            End Using
        End If
        Dim Sluchacz As New TcpListener(IPAddress.Loopback, CInt(args(0)))
        Sluchacz.Start()
        Console.WriteLine("SerwerSQL: 127.0.0.1," & args(0) & " => " & Path.GetFullPath(Plik))
        Do
            Dim Klient As TcpClient = Sluchacz.AcceptTcpClient()
            Dim Watek As New Threading.Thread(Sub() Obsluz(Klient))
            Watek.IsBackground = True
            Watek.Start()
        Loop
    End Sub

    Private Sub Obsluz(ByVal Klient As TcpClient)
        Using Klient
            Dim Strumien As NetworkStream = Klient.GetStream()
            Try
                Do
                    Dim Typ As Byte
                    Dim Dane As Byte() = Czytaj(Strumien, Typ)
                    If Dane Is Nothing Then Exit Do
                    Dim Odp As New BinaryWriter(New MemoryStream, UCS2)
                    Select Case Typ
                        Case &H12 ' pre-login: version 11.0, encryption not supported, no instance, no MARS
                            Odp.Write(New Byte() {0, 0, 21, 0, 6, 1, 0, 27, 0, 1, 2, 0, 28, 0, 1, 4, 0, 29, 0, 1, &HFF,
                                                  11, 0, 0, 0, 0, 0, 2, 0, 0})
                        Case &H10 ' login: any user is let in
                            Odp.Write(CByte(&HE3))
                            Odp.Write(CShort(3 + 2 * 6))
                            Odp.Write(CByte(1))
                            ' The database named at login is ignored: every connection is told it
                            ' is in master and works on the one SQLite file, unlike SQL Server,
                            ' which switches to the database the login asks for and reports that
                            ' one.
                            B_Varchar(Odp, "master")
                            Odp.Write(CByte(0))
                            Odp.Write(CByte(&HE3))
                            Odp.Write(CShort(8))
                            Odp.Write(New Byte() {7, 5})
                            Odp.Write(Kolacja)
                            Odp.Write(CByte(0))
                            Odp.Write(CByte(&HAD))
                            Odp.Write(CShort(10 + 2 * 9))
                            Odp.Write(New Byte() {1, &H74, 0, 0, 4})
                            B_Varchar(Odp, "SerwerSQL")
                            Odp.Write(New Byte() {11, 0, 0, 0})
                            Done(Odp, 0, 0)
                        Case &H1 ' SQL batch: ALL_HEADERS, then the text
                            Dim Naglowki As Integer = BitConverter.ToInt32(Dane, 0)
                            Wykonaj(UCS2.GetString(Dane, Naglowki, Dane.Length - Naglowki), Odp)
                        Case &H6 ' attention
                            Done(Odp, &H20, 0)
                        Case Else
                            Blad(Odp, "SerwerSQL: unsupported TDS message " & Typ)
                    End Select
                    Wyslij(Strumien, CType(Odp.BaseStream, MemoryStream).ToArray())
                Loop
            Catch ex As IOException
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' One whole TDS message: the packets up to the one marked last.
    ''' </summary>
    Private Function Czytaj(ByVal Strumien As Stream, ByRef Typ As Byte) As Byte()
        Dim Dane As New MemoryStream
        Do
            Dim Naglowek As Byte() = Bajty(Strumien, 8)
            If Naglowek Is Nothing Then Return Nothing
            Typ = Naglowek(0)
            Dim Tresc As Byte() = Bajty(Strumien, Naglowek(2) * 256 + Naglowek(3) - 8)
            If Tresc Is Nothing Then Return Nothing
            Dane.Write(Tresc, 0, Tresc.Length)
            If (Naglowek(1) And 1) = 1 Then Return Dane.ToArray()
        Loop
    End Function

    Private Function Bajty(ByVal Strumien As Stream, ByVal Ile As Integer) As Byte()
        Dim Bufor(Ile - 1) As Byte
        Dim Jest As Integer = 0
        While Jest < Ile
            Dim n As Integer = Strumien.Read(Bufor, Jest, Ile - Jest)
            If n <= 0 Then Return Nothing
            Jest += n
        End While
        Return Bufor
    End Function

    ''' <summary>
    ''' Sends a response in packets of at most 4096 bytes.
    ''' </summary>
    Private Sub Wyslij(ByVal Strumien As Stream, ByVal Dane As Byte())
        Dim Poz As Integer = 0
        Dim Nr As Byte = 1
        Do
            Dim Ile As Integer = Math.Min(4088, Dane.Length - Poz)
            Dim Ostatni As Boolean = Poz + Ile = Dane.Length
            Dim Pakiet(Ile + 7) As Byte
            Pakiet(0) = 4
            Pakiet(1) = IIf(Ostatni, 1, 0)
            Pakiet(2) = (Ile + 8) \ 256
            Pakiet(3) = (Ile + 8) Mod 256
            Pakiet(6) = Nr
            Array.Copy(Dane, Poz, Pakiet, 8, Ile)
            Strumien.Write(Pakiet, 0, Pakiet.Length)
            Poz += Ile
            Nr = CByte((Nr + 1) Mod 256)
            If Ostatni Then Exit Do
        Loop
    End Sub

    Private Sub B_Varchar(ByVal Odp As BinaryWriter, ByVal Tekst As String)
        Odp.Write(CByte(Tekst.Length))
        Odp.Write(UCS2.GetBytes(Tekst))
    End Sub

    Private Sub Done(ByVal Odp As BinaryWriter, ByVal Status As Short, ByVal Wierszy As Long)
        Odp.Write(CByte(&HFD))
        Odp.Write(Status)
        Odp.Write(CShort(0))
        Odp.Write(Wierszy)
    End Sub

    Private Sub Blad(ByVal Odp As BinaryWriter, ByVal Komunikat As String)
        Dim Tekst As Byte() = UCS2.GetBytes(Komunikat)
        Odp.Write(CByte(&HAA))
        Odp.Write(CShort(4 + 1 + 1 + 2 + Tekst.Length + 1 + 1 + 4))
        Odp.Write(50000)
        Odp.Write(CByte(1))
        Odp.Write(CByte(16))
        Odp.Write(CShort(Komunikat.Length))
        Odp.Write(Tekst)
        Odp.Write(CByte(0))
        Odp.Write(CByte(0))
        Odp.Write(1)
        Done(Odp, 2, 0)
    End Sub

    ''' <summary>
    ''' Runs a batch and writes its result sets (bigint, float or nvarchar(max) columns, after the
    ''' values they hold), its row count, or its error.
    ''' </summary>
    Private Sub Wykonaj(ByVal TSQL As String, ByVal Odp As BinaryWriter)
        ' All batches of all clients run one at a time over one shared SQLite connection, unlike
        ' SQL Server, which gives each session its own and runs sessions side by side.
        SyncLock Blokada
            Try
                Using Polecenie As New SqliteCommand(Przepisz(TSQL), Baza), Czytnik As SqliteDataReader = Polecenie.ExecuteReader()
                    Do
                        If Czytnik.FieldCount > 0 Then Wynik(Czytnik, Odp)
                    Loop While Czytnik.NextResult()
                    Czytnik.Close()
                    ' One DONE token closes the whole batch with the rows changed, unlike SQL
                    ' Server, which sends one per statement.
                    Done(Odp, &H10, Math.Max(Czytnik.RecordsAffected, 0))
                End Using
            Catch ex As Exception
                Blad(Odp, ex.Message)
            End Try
        End SyncLock
    End Sub

    Private Sub Wynik(ByVal Czytnik As SqliteDataReader, ByVal Odp As BinaryWriter)
        Dim Wiersze As New List(Of Object())
        While Czytnik.Read()
            Dim Wiersz(Czytnik.FieldCount - 1) As Object
            Czytnik.GetValues(Wiersz)
            Wiersze.Add(Wiersz)
        End While
        ' 1 bigint, 2 float, 3 nvarchar: the widest that a column's values need; nvarchar when all are NULL
        Dim Typy(Czytnik.FieldCount - 1) As Integer
        For k As Integer = 0 To Typy.Length - 1
            For Each Wiersz As Object() In Wiersze
                Dim Wartosc As Object = Wiersz(k)
                If TypeOf Wartosc Is String OrElse TypeOf Wartosc Is DateTime OrElse TypeOf Wartosc Is Byte() Then
                    Typy(k) = 3
                ElseIf TypeOf Wartosc Is Double OrElse TypeOf Wartosc Is Single OrElse TypeOf Wartosc Is Decimal Then
                    Typy(k) = Math.Max(Typy(k), 2)
                ElseIf Wartosc IsNot DBNull.Value Then
                    Typy(k) = Math.Max(Typy(k), 1)
                End If
            Next
            If Typy(k) = 0 Then Typy(k) = 3
        Next
        Odp.Write(CByte(&H81))
        Odp.Write(CShort(Typy.Length))
        For k As Integer = 0 To Typy.Length - 1
            Odp.Write(0)
            Odp.Write(CShort(1))
            Select Case Typy(k)
                Case 1 : Odp.Write(New Byte() {&H26, 8})
                Case 2 : Odp.Write(New Byte() {&H6D, 8})
                Case 3
                    Odp.Write(New Byte() {&HE7, &HFF, &HFF})
                    Odp.Write(Kolacja)
            End Select
            B_Varchar(Odp, Czytnik.GetName(k))
        Next
        For Each Wiersz As Object() In Wiersze
            Odp.Write(CByte(&HD1))
            For k As Integer = 0 To Typy.Length - 1
                Dim Wartosc As Object = Wiersz(k)
                If Wartosc Is DBNull.Value Then
                    If Typy(k) = 3 Then Odp.Write(-1L) Else Odp.Write(CByte(0))
                ElseIf Typy(k) = 1 Then
                    Odp.Write(CByte(8))
                    Odp.Write(Convert.ToInt64(Wartosc))
                ElseIf Typy(k) = 2 Then
                    Odp.Write(CByte(8))
                    Odp.Write(Convert.ToDouble(Wartosc))
                Else
                    ' Dates go out as nvarchar text in yyyy-MM-dd HH:mm:ss, unlike SQL Server,
                    ' which sends a datetime column in its own type.
                    Dim Tekst As Byte() = UCS2.GetBytes(IIf(TypeOf Wartosc Is DateTime, Format(Wartosc, "yyyy-MM-dd HH:mm:ss"), Convert.ToString(Wartosc, Globalization.CultureInfo.InvariantCulture)))
                    Odp.Write(CLng(Tekst.Length))
                    If Tekst.Length > 0 Then
                        Odp.Write(Tekst.Length)
                        Odp.Write(Tekst)
                    End If
                    Odp.Write(0)
                End If
            Next
        Next
        Done(Odp, &H11, Wiersze.Count)
    End Sub

    ''' <summary>
    ''' Rewrites the T-SQL forms that the program sends into SQLite's.
    ''' </summary>
    Private Function Przepisz(ByVal SQL As String) As String
        Dim Opcje As RegexOptions = RegexOptions.IgnoreCase Or RegexOptions.Singleline
        SQL = Regex.Replace(SQL, "\bSET\s+(ANSI_NULLS|QUOTED_IDENTIFIER|NOCOUNT)\s+(ON|OFF)\b", "", Opcje)
        SQL = Regex.Replace(SQL, "\bN'", "'")
        SQL = Regex.Replace(SQL, "(\[dbo\]|\bdbo)\.", "", Opcje)
        SQL = Regex.Replace(SQL, "\bsys\.objects\b", "sys_objects", Opcje)
        SQL = Regex.Replace(SQL, "\bOBJECT_ID\s*\(\s*'\[?(\w+)\]?'\s*\)", "'$1'", Opcje)
        SQL = Regex.Replace(SQL, "\bIF\s+not\s+EXISTS\s*\(.*?\)\s*CREATE\s+TABLE\b", "CREATE TABLE IF NOT EXISTS", Opcje)
        SQL = Regex.Replace(SQL, "\)\s*WITH\s*\([^)]*\)", ")", Opcje)
        SQL = Regex.Replace(SQL, "\bON\s+\[PRIMARY\]|\bCLUSTERED\b", "", Opcje)
        SQL = Regex.Replace(SQL, "\[?\bint\b\]?\s+IDENTITY\s*\(\s*\d+\s*,\s*\d+\s*\)", "INTEGER", Opcje)
        SQL = Regex.Replace(SQL, "\[(\w+)\]", "$1")
        SQL = Regex.Replace(SQL, "\bisnull\s*\(", "ifnull(", Opcje)
        SQL = Regex.Replace(SQL, "\bGETDATE\s*\(\s*\)", "datetime('now','localtime')", Opcje)
        ' TOP (n) becomes LIMIT n at the end of its own SELECT: before the parenthesis that closes
        ' the subquery, or at the end of the text.
        Do
            Dim Top As Match = Regex.Match(SQL, "\bTOP\s*\(\s*(\d+)\s*\)", Opcje Or RegexOptions.RightToLeft)
            If Not Top.Success Then Exit Do
            Dim Koniec As Integer = Top.Index + Top.Length
            Dim Glebokosc As Integer = 0
            Dim Tekst As Boolean = False
            While Koniec < SQL.Length
                Dim Znak As Char = SQL(Koniec)
                If Znak = "'"c Then Tekst = Not Tekst
                If Not Tekst AndAlso Znak = "("c Then Glebokosc += 1
                If Not Tekst AndAlso Znak = ")"c Then
                    If Glebokosc = 0 Then Exit While
                    Glebokosc -= 1
                End If
                Koniec += 1
            End While
            SQL = SQL.Substring(0, Top.Index) & SQL.Substring(Top.Index + Top.Length, Koniec - Top.Index - Top.Length) &
                  " LIMIT " & Top.Groups(1).Value & " " & SQL.Substring(Koniec)
        Loop
        Dim Wyzwalacz As Match = Regex.Match(SQL, "^\s*(CREATE|ALTER)\s+TRIGGER\s+(\w+)\s+ON\s+(\w+)", Opcje)
        If Wyzwalacz.Success Then SQL = Wyzwalacze(Wyzwalacz.Groups(2).Value, Wyzwalacz.Groups(3).Value, SQL)
        Return SQL
    End Function

    ''' <summary>
    ''' A trigger FOR INSERT, UPDATE becomes SQLite triggers named after it: one that does nothing,
    ''' under its own name, and for each live "If Update (col) insert into t Select … From inserted"
    ''' line one after insert and one after update of col, which insert the changed row's values.
    ''' </summary>
    Private Function Wyzwalacze(ByVal Nazwa As String, ByVal Tabela As String, ByVal SQL As String) As String
        Dim Wynik As New StringBuilder
        Using Polecenie As New SqliteCommand("SELECT name FROM sqlite_master WHERE type = 'trigger' AND (name = @n OR name LIKE @n || '\_%' ESCAPE '\')", Baza)
            Polecenie.Parameters.AddWithValue("@n", Nazwa)
            Using Czytnik As SqliteDataReader = Polecenie.ExecuteReader()
                While Czytnik.Read()
                    Wynik.Append("DROP TRIGGER """ & Czytnik.GetString(0) & """;" & vbLf)
                End While
            End Using
        End Using
        Wynik.Append("CREATE TRIGGER " & Nazwa & " AFTER INSERT ON " & Tabela & " WHEN 0 BEGIN SELECT 1; END;" & vbLf)
        For Each Linia As Match In Regex.Matches(SQL, "^\s*If\s+Update\s*\(\s*(\w+)\s*\)\s*insert\s+into\s+(\w+)\s+Select\s+(.*?)\s+From\s+inserted\s*$", RegexOptions.IgnoreCase Or RegexOptions.Multiline)
            Dim Kolumny As New List(Of String)
            Using Polecenie As New SqliteCommand("SELECT name FROM pragma_table_info(@t) WHERE NOT (pk = 1 AND type = 'INTEGER')", Baza)
                Polecenie.Parameters.AddWithValue("@t", Linia.Groups(2).Value)
                Using Czytnik As SqliteDataReader = Polecenie.ExecuteReader()
                    While Czytnik.Read()
                        Kolumny.Add(Czytnik.GetString(0))
                    End While
                End Using
            End Using
            ' Each SQLite trigger fires once per row and reads that row back from the table,
            ' unlike a SQL Server trigger, which fires once per statement and reads all its rows
            ' from inserted.
            Dim Cialo As String = " ON " & Tabela & " BEGIN INSERT INTO " & Linia.Groups(2).Value & " (" & String.Join(", ", Kolumny) & ") SELECT " &
                                  Linia.Groups(3).Value & " FROM " & Tabela & " WHERE rowid = NEW.rowid; END;" & vbLf
            Dim Kolumna As String = Linia.Groups(1).Value
            Wynik.Append("CREATE TRIGGER " & Nazwa & "_" & Kolumna & "_i AFTER INSERT" & Cialo)
            Wynik.Append("CREATE TRIGGER " & Nazwa & "_" & Kolumna & "_u AFTER UPDATE OF " & Kolumna & Cialo)
        Next
        Return Wynik.ToString
    End Function
End Module
