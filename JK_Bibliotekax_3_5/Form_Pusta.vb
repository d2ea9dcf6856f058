''' <summary>
''' Base window of the programs: the status bar at the bottom, with the button that opens the
''' options window, and the additional parameters that the options window lists.
''' </summary>
Public Class Form_Pusta
    Inherits Form
    Public JK_Status_Bar As New Panel
    Public TS_Lewy As New ToolStrip
    Public TSL_Status As New ToolStripLabel
    Public WithEvents TSB_Opcje As New ToolStripButton("Opcje")
    Public _Form_Opcje As New Form_Opcje
    ''' <summary>
    ''' Additional parameters as String() {label, value}; the value is the default, saved under the
    ''' label.
    ''' </summary>
    Public DGV_Par_Dodatkowe As New ArrayList

    Public Sub New()
        JK_Status_Bar.Dock = DockStyle.Bottom
        JK_Status_Bar.Height = 25
        TS_Lewy.Dock = DockStyle.Fill
        TS_Lewy.GripStyle = ToolStripGripStyle.Hidden
        TS_Lewy.Items.Add(TSB_Opcje)
        TS_Lewy.Items.Add(TSL_Status)
        JK_Status_Bar.Controls.Add(TS_Lewy)
        Controls.Add(JK_Status_Bar)
    End Sub

    Private Sub TSB_Opcje_Click(sender As Object, e As EventArgs) Handles TSB_Opcje.Click
        Pokaz_Opcje("")
    End Sub

    ''' <summary>
    ''' Shows the connection settings and DGV_Par_Dodatkowe in the options window; True when the
    ''' user saved them.
    ''' </summary>
    Public Function Pokaz_Opcje(ByVal Komunikat As String) As Boolean
        Dim Wiersze As New ArrayList(Par_Polaczenia)
        Wiersze.AddRange(DGV_Par_Dodatkowe)
        Return _Form_Opcje.Pokaz(Wiersze, Komunikat)
    End Function
End Class
