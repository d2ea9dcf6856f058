''' <summary>
''' The options window: one row per setting, label and value. Zapisz writes each value to the
''' registry under its label.
''' </summary>
Public Class Form_Opcje
    Inherits Form
    Public Label_Komunikat As New Label
    Public DGV_Opcje As New DataGridView
    Public WithEvents Button_Zapisz As New Button
    Public Button_Anuluj As New Button

    Public Sub New()
        Text = "Opcje"
        Label_Komunikat.Dock = DockStyle.Top
        Label_Komunikat.ForeColor = Color.Red
        DGV_Opcje.Dock = DockStyle.Fill
        DGV_Opcje.AllowUserToAddRows = False
        DGV_Opcje.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill
        DGV_Opcje.Columns.Add("Parametr", "Parametr")
        DGV_Opcje.Columns.Add("Wartosc", "Wartość")
        DGV_Opcje.Columns(0).ReadOnly = True
        DGV_Opcje.Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        Button_Zapisz.Text = "Zapisz"
        Button_Zapisz.Dock = DockStyle.Bottom
        Button_Anuluj.Text = "Anuluj"
        Button_Anuluj.Dock = DockStyle.Bottom
        Button_Anuluj.DialogResult = DialogResult.Cancel
        Controls.Add(DGV_Opcje)
        Controls.Add(Label_Komunikat)
        Controls.Add(Button_Zapisz)
        Controls.Add(Button_Anuluj)
        CancelButton = Button_Anuluj
    End Sub

    ''' <summary>
    ''' Lists Wiersze (String() {label, default}) with their saved values and shows the window,
    ''' brought back to Normal in the middle of the screen; True when the user saved.
    ''' </summary>
    Public Function Pokaz(ByVal Wiersze As ArrayList, ByVal Komunikat As String) As Boolean
        DGV_Opcje.Rows.Clear()
        For Each Wiersz As String() In Wiersze
            DGV_Opcje.Rows.Add(Wiersz(0), IIf(JK_Rejestry.Rejestr_Czy_jest(Wiersz(0)), JK_Rejestry.Rejestr_Odczytaj(Wiersz(0)), Wiersz(1)))
        Next
        Label_Komunikat.Text = Komunikat
        WindowState = FormWindowState.Normal
        StartPosition = FormStartPosition.CenterScreen
        ClientSize = New Size(560, 400)
        Return ShowDialog() = DialogResult.OK
    End Function

    Private Sub Button_Zapisz_Click(sender As Object, e As EventArgs) Handles Button_Zapisz.Click
        DGV_Opcje.EndEdit()
        For Each Wiersz As DataGridViewRow In DGV_Opcje.Rows
            JK_Rejestry.Rejestr_Zapisz(Wiersz.Cells(0).Value, "" & Wiersz.Cells(1).Value)
        Next
        DialogResult = DialogResult.OK
    End Sub
End Class
