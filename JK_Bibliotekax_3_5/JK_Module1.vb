''' <summary>
''' The database connection of the program and the queries that run over it.
''' </summary>
Public Module JK_Module1
    Public _Wspolpraca_Z_Optima As Boolean
    Public _Wspolpraca_Z_Subiekt As Boolean
    Public _Sprawdzac_Wersje As Boolean
    ''' <summary>
    ''' The answer of JK_Czy_Demo from when the connection opened.
    ''' </summary>
    Public _Czy_Wersja_Demo As Boolean = True
    Private _Polaczenie As String = ""
    ''' <summary>
    ''' The connection settings shown first in the options window, label and default value.
    ''' </summary>
    Friend Par_Polaczenia As String()() = {New String() {"Serwer SQL", ""}, New String() {"Baza danych", ""},
                                           New String() {"Użytkownik SQL", "sa"}, New String() {"Hasło SQL", ""}}

    ''' <summary>
    ''' Saves the defaults of _Forma.DGV_Par_Dodatkowe that are not in the registry yet, then opens
    ''' the saved connection. When it does not open and _Pokaz is True, the options window is shown
    ''' and the connection tried again with what the user saved. _Forma.Tag tells whether it opened.
    ''' </summary>
    Public Sub Ustal_Connection(ByVal _Forma As Form_Pusta, ByVal _Pokaz As Boolean)
        For Each Wiersz As String() In _Forma.DGV_Par_Dodatkowe
            If JK_Rejestry.Rejestr_Czy_jest(Wiersz(0)) = False Then JK_Rejestry.Rejestr_Zapisz(Wiersz(0), Wiersz(1))
        Next
        Do
            Dim Budowa As New SqlConnectionStringBuilder
            Budowa.DataSource = "" & JK_Rejestry.Rejestr_Odczytaj("Serwer SQL")
            Budowa.InitialCatalog = "" & JK_Rejestry.Rejestr_Odczytaj("Baza danych")
            Budowa.UserID = "" & JK_Rejestry.Rejestr_Odczytaj("Użytkownik SQL")
            Budowa.Password = "" & JK_Rejestry.Rejestr_Odczytaj("Hasło SQL")
            Budowa.ConnectTimeout = 5
            _Polaczenie = Budowa.ConnectionString
            Try
                Using Polaczenie As New SqlConnection(_Polaczenie)
                    Polaczenie.Open()
                End Using
                _Forma.Tag = True
                _Czy_Wersja_Demo = JK_Czy_Demo()
                Exit Sub
            Catch ex As Exception
                _Forma.Tag = False
                If _Pokaz = False OrElse _Forma.Pokaz_Opcje(ex.Message) = False Then Exit Sub
            End Try
        Loop
    End Sub

    ''' <summary>
    ''' Runs SELECT Kolumny FROM Z [WHERE Gdzie] [ORDER BY Sortuj]. On an error the table is empty
    ''' and the error is shown only when _Pokaz is True.
    ''' </summary>
    Public Function Tabela_Select(ByVal Kolumny As String, ByVal Z As String, ByVal Gdzie As String, ByVal Sortuj As String, ByVal _Pokaz As Boolean) As DataTable
        Dim Tabela As New DataTable
        Dim SQL As String = "SELECT " & Kolumny & " FROM " & Z & IIf(Gdzie.Trim = "", "", " WHERE " & Gdzie) & IIf(Sortuj.Trim = "", "", " ORDER BY " & Sortuj)
        Try
            Using Polaczenie As New SqlConnection(_Polaczenie), Adapter As New SqlDataAdapter(SQL, Polaczenie)
                Adapter.Fill(Tabela)
            End Using
        Catch ex As Exception
            If _Pokaz Then MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
        Return Tabela
    End Function

    ''' <summary>
    ''' Executes SQL; an error is shown only when _Pokaz is True.
    ''' </summary>
    Public Sub Tabela_WykonajPolecenie(ByVal SQL As String, ByVal _Pokaz As Boolean)
        Try
            Using Polaczenie As New SqlConnection(_Polaczenie), Polecenie As New SqlCommand(SQL, Polaczenie)
                Polaczenie.Open()
                Polecenie.ExecuteNonQuery()
            End Using
        Catch ex As Exception
            If _Pokaz Then MsgBox(ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' True unless the registry holds this computer's licence key.
    ''' </summary>
    Public Function JK_Czy_Demo() As Boolean
        Return "" & JK_Rejestry.Rejestr_Odczytaj("Klucz licencji") <> Module_JK_Funkcje.JK_Kr(Environment.MachineName, True, "")
    End Function
End Module
