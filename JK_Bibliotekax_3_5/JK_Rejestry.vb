''' <summary>
''' Settings of the program: one key per program under HKCU\Software, a value per setting.
''' </summary>
Public Module JK_Rejestry
    Private ReadOnly Property Klucz() As RegistryKey
        Get
            Return Registry.CurrentUser.CreateSubKey("Software\" & Application.ProductName)
        End Get
    End Property

    Public Sub Rejestr_Zapisz(ByVal Nazwa As String, ByVal Wartosc As Object)
        Using k As RegistryKey = Klucz
            k.SetValue(Nazwa, Wartosc)
        End Using
    End Sub

    ''' <summary>
    ''' The saved value, or Nothing when there is none.
    ''' </summary>
    Public Function Rejestr_Odczytaj(ByVal Nazwa As String) As Object
        Using k As RegistryKey = Klucz
            Return k.GetValue(Nazwa)
        End Using
    End Function

    Public Function Rejestr_Czy_jest(ByVal Nazwa As String) As Boolean
        Return Rejestr_Odczytaj(Nazwa) IsNot Nothing
    End Function
End Module
