Public Module Module_JK_Funkcje
    ''' <summary>
    ''' Encodes Tekst with Klucz (the built-in key when Klucz is ""): each character is XORed with
    ''' a character of the key and written as four hex digits. Only encoding is provided.
    ''' </summary>
    Public Function JK_Kr(ByVal Tekst As String, ByVal Koduj As Boolean, ByVal Klucz As String) As String
        If Klucz = "" Then Klucz = "JK_Bibliotekax_3_5"
        Dim Wynik As New System.Text.StringBuilder
        For i As Integer = 0 To Tekst.Length - 1
            Wynik.Append(Hex(AscW(Tekst(i)) Xor AscW(Klucz(i Mod Klucz.Length))).PadLeft(4, "0"c))
        Next
        Return Wynik.ToString
    End Function
End Module
