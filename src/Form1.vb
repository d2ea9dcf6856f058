' Runs a timed export of product records from a SQL Server database into an XML file and can
' upload that file by FTP. At startup Tabele makes sure the JK_Ztw change table and three change
' triggers exist, and Form1_Load restores the form's settings from JK_Rejestry. Timer1 calls
' Eksportuj_Dane every NumericUpDown1 seconds, while Timer2 counts down __czas for the status
' text. Button_ZapiszKontrole rewrites the triggers so that changes to the columns whose
' checkboxes are ticked add JK_Ztw rows with Ztw_Eksport 0. Eksportuj_Dane picks the products that
' are still unexported and match the configured custom field, writes them, then sets their flags
' to 1. The _load flag stops the change handlers from writing settings back while Form1_Load
' restores them.
Imports System.IO
Imports System.Net
Imports System.Text
Imports System.Math
Imports JK_Bibliotekax_3_5
Imports JK_Bibliotekax_3_5.JK_Module1
Imports System.Data.SqlClient
Public Class Form1
    ''' <summary>
    ''' Seconds left until the next automatic export, as shown in the status text. It is reset to
    ''' NumericUpDown1.Value after each export and on interval changes, and lowered by one on each
    ''' Timer2 tick.
    ''' </summary>
    Public __czas As Long
    ''' <summary>
    ''' Starts True and is set from _Czy_Wersja_Demo on load. It is rechecked with JK_Czy_Demo
    ''' before each export only while it is still True, so once it turns False it stays False. While
    ''' it is True the export query is limited to TOP (5).
    ''' </summary>
    Public demo As Boolean = True
    ''' <summary>
    ''' Stays True until Form1_Load has restored every control, so the change handlers that exit on
    ''' it don't write restored values back to JK_Rejestry. It is set to False only at the end of
    ''' Form1_Load.
    ''' </summary>
    Public _load As Boolean = True

    ''' <summary>
    ''' Restores the interval, the automation and FTP flags and the trigger-column checkboxes while
    ''' _load is True. It then clears _load and leaves both timers running only if automatic export
    ''' is ticked.
    ''' </summary>
    Private Sub Form1_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        JK_Status_Bar.Visible = True

        ' Sets the initial demo state. Timer1_Tick may clear it later but never sets it back.
        demo = _Czy_Wersja_Demo
        ' Stores under Parametry2 the current time text with 12345 appended, passed twice through
        ' JK_Kr. This file never reads Parametry2 back.
        JK_Rejestry.Rejestr_Zapisz("Parametry2", Module_JK_Funkcje.JK_Kr(Module_JK_Funkcje.JK_Kr(Now.ToString & 12345, True, ""), True, ""))


        ' The title gets a " demo" suffix while demo is True.
        Me.Text = "Eksport towarów Subiekt GT => XML 2 [ver." + My.Application.Info.Version.ToString + "]" + IIf(demo = True, " demo", "")

        ' Seeds Interwal with 3600 when it is absent. A first run therefore exports once an hour:
        ' Timer1.Interval becomes 3600 * 1000 = 3,600,000 ms.
        If JK_Rejestry.Rejestr_Czy_jest("Interwal") = False Then JK_Rejestry.Rejestr_Zapisz("Interwal", 3600)
        ' Setting Value raises ValueChanged, but that handler exits while _load is True, so the
        ' stored value is not rewritten. A stored value outside the control's Minimum to Maximum
        ' range makes this assignment throw.
        NumericUpDown1.Value = JK_Rejestry.Rejestr_Odczytaj("Interwal")

        Timer1.Interval = NumericUpDown1.Value * 1000
        __czas = NumericUpDown1.Value
        Timer1.Enabled = True

        ' Each checkbox is restored only when its key exists. A stored 1 means checked, any other
        ' value means unchecked, and a missing key keeps the designer default.
        If JK_Rejestry.Rejestr_Czy_jest("Automat") = True Then CB_Automat.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("Automat") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_FTP") = True Then CB_FTP.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_FTP") = 1, True, False)

        ' These boxes choose which tw__Towar columns the product trigger watches. They change the
        ' database only when Button_ZapiszKontrole is clicked.
        If JK_Rejestry.Rejestr_Czy_jest("CB_Symbol") = True Then CB_Symbol.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_Symbol") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_Nazwa") = True Then CB_Nazwa.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_Nazwa") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_OPIS") = True Then CB_OPIS.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_OPIS") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_OPIS_HTML") = True Then CB_OPIS_HTML.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_OPIS_HTML") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_VATs") = True Then CB_VATs.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_VATs") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_VATz") = True Then CB_VATz.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_VATz") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_WWW") = True Then CB_WWW.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_WWW") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_Producent") = True Then CB_Producent.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_Producent") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_Grupa") = True Then CB_Grupa.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_Grupa") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_EAN") = True Then CB_EAN.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_EAN") = 1, True, False)

        ' CB_Cn and CB_Wn pair with tc_CenaNetton and tc_IdWalutan in the tw_Cena trigger built by
        ' Button_ZapiszKontrole. For example, CB_C3 controls the tc_CenaNetto3 line.
        If JK_Rejestry.Rejestr_Czy_jest("CB_C1") = True Then CB_C1.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C1") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W1") = True Then CB_W1.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W1") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C2") = True Then CB_C2.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C2") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W2") = True Then CB_W2.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W2") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C3") = True Then CB_C3.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C3") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W3") = True Then CB_W3.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W3") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C4") = True Then CB_C4.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C4") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W4") = True Then CB_W4.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W4") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C5") = True Then CB_C5.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C5") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W5") = True Then CB_W5.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W5") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C6") = True Then CB_C6.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C6") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W6") = True Then CB_W6.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W6") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C7") = True Then CB_C7.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C7") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W7") = True Then CB_W7.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W7") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C8") = True Then CB_C8.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C8") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W8") = True Then CB_W8.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W8") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C9") = True Then CB_C9.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C9") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W9") = True Then CB_W9.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W9") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_C10") = True Then CB_C10.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_C10") = 1, True, False)
        If JK_Rejestry.Rejestr_Czy_jest("CB_W10") = True Then CB_W10.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_W10") = 1, True, False)
        ' CB_StanMag controls the st_Stan line of the tw_Stan stock trigger.
        If JK_Rejestry.Rejestr_Czy_jest("CB_StanMag") = True Then CB_StanMag.Checked = IIf(JK_Rejestry.Rejestr_Odczytaj("CB_StanMag") = 1, True, False)



        ' From here on the change handlers persist whatever the user edits.
        _load = False
        ' Both timers follow CB_Automat, overriding the Timer1.Enabled = True set above. With
        ' automation off, no export runs until Button1 is clicked.
        Timer1.Enabled = CB_Automat.Checked
        Timer2.Enabled = CB_Automat.Checked
        __czas = NumericUpDown1.Value


        TSL_Status.Visible = True
        ' The countdown text is set once here; after that Timer2 refreshes it on each tick.
        TSL_Status.Text = "Status " + IIf(CB_Automat.Checked, " - Kojejny eksport za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")

    End Sub
    ''' <summary>
    ''' Builds the list of extra parameters with their defaults and sets the cooperation flags. It
    ''' then calls Ustal_Connection and Tabele, all before Form1_Load runs.
    ''' </summary>
    Public Sub New()


        InitializeComponent()
        ' -----------------------------------
        DGV_Par_Dodatkowe = New ArrayList
        ' Each entry pairs a label with a default value. The labels are spelled exactly like the
        ' keys Eksportuj_Dane reads with Rejestr_Odczytaj, such as Adres FTP and Katalog FTP, so a
        ' label must not change without changing those reads.
        DGV_Par_Dodatkowe.Add(New String() {"Adres FTP", "ftp://ftp.serwer.example"})
        DGV_Par_Dodatkowe.Add(New String() {"Użytkownik FTP", "user"})
        DGV_Par_Dodatkowe.Add(New String() {"Hasło FTP", "haslo"})
        ' Eksportuj_Dane treats the default brak as "no FTP directory", so the file goes straight
        ' under the FTP address.
        DGV_Par_Dodatkowe.Add(New String() {"Katalog FTP", "brak"})
        DGV_Par_Dodatkowe.Add(New String() {"Tryb Passive <Tak/Nie>", "Tak"})
        ' Default folder for Towary.XML and LOG_Towary.TXT; Eksportuj_Dane appends the backslash.
        DGV_Par_Dodatkowe.Add(New String() {"Folder tymczasowy plików eksportu", "c:\export"})
        ' The default xxx is compared in upper case against XXX and means no custom field is
        ' chosen. With no field, the export filter becomes 1=0 and nothing is exported.
        DGV_Par_Dodatkowe.Add(New String() {"Jakie pole własne musi mieć towar aby go eksportować?", "xxx"})
        ' Compared as a quoted string literal with tw_PoleN of the matched custom field.
        DGV_Par_Dodatkowe.Add(New String() {"Jaką wartość musi mieć pole własne aby eksportować?", "Tak"})
        ' Musimy nazwy cen opisać aby było łatwiej wybrać z listy.

        DGV_Par_Dodatkowe.Add(New String() {"Nazwa ceny catalogue_price_netto", "Cena katalogowa podstawowa"})
        ' Both price names are trimmed, upper-cased and matched against twp_NazwaCeny1 to
        ' twp_NazwaCeny10 of tw_Parametr. The match decides which tc_CenaNetto column feeds each
        ' XML price.
        DGV_Par_Dodatkowe.Add(New String() {"Nazwa ceny buy_price_netto", "Cena Jalravia"})
        _Wspolpraca_Z_Optima = False
        _Wspolpraca_Z_Subiekt = True
        _Sprawdzac_Wersje = True
        Ustal_Connection(Me, True)
        ' Tabele runs on every start but creates JK_Ztw and the three triggers only when they
        ' don't exist yet. Trigger bodies saved earlier are therefore left as they are.
        Tabele()
        ' Ends the process at once when the form's Tag compares equal to False after
        ' Ustal_Connection. In that case neither Form1_Load nor any timer runs.
        If Me.Tag = False Then End


    End Sub

    ''' <summary>
    ''' Applies a new interval to Timer1 as seconds times 1000, so 60 gives 60,000 ms. It also
    ''' restarts the displayed countdown and persists the value as Interwal. It does nothing during
    ''' load.
    ''' </summary>
    Private Sub NumericUpDown1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumericUpDown1.ValueChanged
        If _load Then Exit Sub

        Timer1.Interval = NumericUpDown1.Value * 1000
        __czas = NumericUpDown1.Value
        JK_Rejestry.Rejestr_Zapisz("Interwal", NumericUpDown1.Value)
    End Sub

    Private Sub CheckBox1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If _load Then Exit Sub
        Timer1.Enabled = CB_Automat.Checked
        Timer2.Enabled = CB_Automat.Checked
        JK_Rejestry.Rejestr_Zapisz("Automat", IIf(CB_Automat.Checked, 1, 0))
        __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " + IIf(CB_Automat.Checked, " - Kojejny eksport za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub

    ''' <summary>
    ''' Shows the countdown first and then lowers it, so the text lags one step behind __czas.
    ''' Timer2 runs only while automatic export is on.
    ''' </summary>
    Private Sub Timer2_Tick(sender As System.Object, e As System.EventArgs) Handles Timer2.Tick
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " + IIf(CB_Automat.Checked, " - Kojejny eksport za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
        __czas -= 1
    End Sub

    ''' <summary>
    ''' Runs one export. Both timers are stopped first so no tick arrives while Eksportuj_Dane works
    ''' and calls Application.DoEvents. Afterwards they are restarted according to CB_Automat and
    ''' the countdown is reset.
    ''' </summary>
    Private Sub Timer1_Tick(sender As System.Object, e As System.EventArgs) Handles Timer1.Tick
        Me.Refresh()
        TS_Lewy.Refresh()
        Timer1.Enabled = False
        Timer2.Enabled = False


        ' Rechecked only while demo is True. A False result unlocks the full export for this run
        ' and every later one.
        If demo = True Then demo = JK_Czy_Demo()
        TS_Lewy.Refresh()
        Timer1.Enabled = False
        Timer2.Enabled = False
        ' Eksportuj_Dane re-enables Timer1 itself at its end. The two lines below set both timers
        ' again, which also brings back Timer2.
        Eksportuj_Dane(demo)


        Timer1.Enabled = CB_Automat.Checked
        Timer2.Enabled = CB_Automat.Checked

        ' The countdown restarts only when automation is on; otherwise the status shows the paused
        ' text.
        If CB_Automat.Checked = True Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " + IIf(CB_Automat.Checked, " - Kojejny eksport za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
    End Sub
    ''' <summary>
    ''' Writes an XML product entry for each qualifying product to Towary.XML and logs to
    ''' LOG_Towary.TXT. It then optionally uploads the file and flags the products in JK_Ztw. _demo
    ''' limits the export to five products.
    ''' </summary>
    Private Sub Eksportuj_Dane(ByVal _demo As Boolean)
        Dim typ As String = "Towary"
        Dim pole As String
        Dim Nr_Kolumny As Integer
        Dim nazwa_buy_price_netto As String
        Dim nazwa_catalog_price_netto As String
        Dim nr_catalog_price_netto As Integer
        Dim nr_buy_price_netto As Integer
        ' Folder for the XML and log files, read from the same key that the parameter list in New
        ' names.
        Dim Sciezka As String = JK_Rejestry.Rejestr_Odczytaj("Folder tymczasowy plików eksportu")
        Dim Select_Top As String
        Dim Dane_Select As DataTable
        Dim Where As String
        Dim SQL As String

        ' Appends a backslash unless the last backslash sits at position 1. For c:\export,
        ' InStrRev returns 3, so the folder becomes c:\export\.
        If InStrRev(Sciezka, "\") <> 1 Then Sciezka = Sciezka & "\"
        Dim Log As TextWriter
        ' StreamWriter overwrites the file here, so the log holds only the latest run.
        Log = New StreamWriter(Sciezka & "LOG_" & typ & ".TXT")


        Me.Refresh()
        ' The tray balloon and the log carry the same message; log lines are stamped yyyy-MM-dd
        ' HH:mm:ss.
        NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych...", ToolTipIcon.Info)
        Log.WriteLine(Format(Now(), "yyyy-MM-dd HH:mm:ss") & " ; " & "Rozpoczynam eksport danych...")
        TSL_Status.Text = "Eksportuję ..."
        TSL_Status.Visible = True
        TS_Lewy.Refresh()
        Timer1.Enabled = False
        ' Lets the form repaint the new status before the database work holds the UI thread.
        Application.DoEvents()


        ' Sprawdzamy które pole własne determinuje do eksportu
        Nr_Kolumny = 0
        ' The chosen field name is trimmed and upper-cased. XXX (the default) or an empty name
        ' skips the lookup and leaves Nr_Kolumny at 0.
        pole = JK_Rejestry.Rejestr_Odczytaj("Jakie pole własne musi mieć towar aby go eksportować?").ToString.ToUpper.Trim
        If pole <> "XXX" And pole <> "" Then
            ' Only the first row of tw_Parametr is read, so the table must have at least one row
            ' or Rows(0) throws.
            Dim DG_Select As DataTable = Tabela_Select("twp_Nazwa1, twp_Nazwa2, twp_Nazwa3, twp_Nazwa4, twp_Nazwa5, twp_Nazwa6, twp_Nazwa7, twp_Nazwa8", "tw_Parametr", "", "", False)
            For k As Integer = 0 To 7
                If DG_Select.Rows(0)(k).ToString.ToUpper.Trim = pole Then
                    ' Columns are numbered from 1 and the first match wins. A match in twp_Nazwa3
                    ' at k = 2 gives Nr_Kolumny 3, which later filters on tw_Pole3.
                    Nr_Kolumny = k + 1
                    Exit For
                End If
            Next
        End If

        nazwa_buy_price_netto = JK_Rejestry.Rejestr_Odczytaj("Nazwa ceny buy_price_netto").ToString.ToUpper.Trim
        nr_buy_price_netto = 0
        If Not nazwa_buy_price_netto = "" Then
            ' Same lookup over the ten price names. A match at k = 3 makes tc_CenaNetto4 the
            ' buy_price_netto column. No match leaves 0, and the column is left out of the select.
            Dim DG_Select As DataTable = Tabela_Select("twp_NazwaCeny1, twp_NazwaCeny2, twp_NazwaCeny3, twp_NazwaCeny4, twp_NazwaCeny5, twp_NazwaCeny6, twp_NazwaCeny7, twp_NazwaCeny8, twp_NazwaCeny9, twp_NazwaCeny10", "tw_Parametr", "", "", False)
            For k As Integer = 0 To 9
                If DG_Select.Rows(0)(k).ToString.ToUpper.Trim = nazwa_buy_price_netto Then
                    nr_buy_price_netto = k + 1
                    Exit For
                End If
            Next
        End If

        ' The catalogue price is resolved the same way; both prices may map to the same
        ' tc_CenaNetto column.
        nazwa_catalog_price_netto = JK_Rejestry.Rejestr_Odczytaj("Nazwa ceny catalogue_price_netto").ToString.ToUpper.Trim
        nr_catalog_price_netto = 0
        If Not nazwa_catalog_price_netto = "" Then
            Dim DG_Select As DataTable = Tabela_Select("twp_NazwaCeny1, twp_NazwaCeny2, twp_NazwaCeny3, twp_NazwaCeny4, twp_NazwaCeny5, twp_NazwaCeny6, twp_NazwaCeny7, twp_NazwaCeny8, twp_NazwaCeny9, twp_NazwaCeny10", "tw_Parametr", "", "", False)
            For k As Integer = 0 To 9
                If DG_Select.Rows(0)(k).ToString.ToUpper.Trim = nazwa_catalog_price_netto Then
                    nr_catalog_price_netto = k + 1
                    Exit For
                End If
            Next
        End If

        ' Builds the select list. It uses TOP (5) in demo and adds each price column only when its
        ' number is above 0. Stock is summed over tw_Stan, with isnull giving 0 when a product has
        ' no stock rows. Producent is the producer's first address name of type 1, or empty when
        ' there is none. VATz and VATs come from two joins of sl_StawkaVAT.
        Select_Top = IIf(_demo, " TOP (5) ", "") & " tw_CzasDostawy, tw_DostSymbol, tw_Charakter, tw_Id, tw_Symbol, tw_Nazwa, tw_Opis, tw_IdVatSp, tw_IdVatZak, tw_PodstKodKresk, tw_WWW, tw_Uwagi, grt_Nazwa, " &
                IIf(nr_catalog_price_netto > 0, " tc_CenaNetto" & nr_catalog_price_netto & " as catalogue_price_netto, ", "") &
                IIf(nr_buy_price_netto > 0, " tc_CenaNetto" & nr_buy_price_netto & " as buy_price_netto, ", "") &
                " isnull((SELECT  SUM(st_Stan) AS Expr1 FROM tw_Stan GROUP BY st_TowId HAVING (st_TowId = tw__Towar.tw_Id)),0) AS stan," &
                "isnull((SELECT TOP (1) adr__Ewid.adr_Nazwa FROM adr__Ewid RIGHT OUTER JOIN " &
                      "kh__Kontrahent ON adr__Ewid.adr_IdObiektu = kh__Kontrahent.kh_Id WHERE (adr__Ewid.adr_TypAdresu = 1) AND (kh__Kontrahent.kh_Id = tw__Towar.tw_IdProducenta)),'') AS Producent, sl_StawkaVAT.vat_Stawka as VATz, sl_StawkaVAT_1.vat_Stawka AS VATs"

        Where = ""

        If Nr_Kolumny > 0 Then
            ' Filters on tw_PoleN of the custom field, with the configured value as a literal.
            ' Single quotes are doubled, so O'Neil becomes 'O''Neil'.
            Where = " tw_Pole" & Nr_Kolumny & " = '" & JK_Rejestry.Rejestr_Odczytaj("Jaką wartość musi mieć pole własne aby eksportować?").ToString.Trim.Replace("'", "''") & "' "
        End If

        ' When no custom field matched, the filter is 1=0. The query then returns nothing and the
        ' run logs that there is no data.
        If Where.Trim = "" Then Where = "1=0"

        ' A product qualifies when it has no JK_Ztw rows at all, or at least one row with
        ' Ztw_Eksport = 0, and it also passes the custom-field filter. A product whose rows are
        ' all 1 is skipped.
        SQL = "( ( tw_Id not in (SELECT Ztw_twID FROM JK_Ztw GROUP BY Ztw_twID) ) or ( tw_Id in (SELECT Ztw_twID FROM JK_Ztw WHERE (Ztw_Eksport = 0) GROUP BY Ztw_twID) ) ) AND (" & Where & ")  "

        ' Inner joins drop any product that lacks a group, a tw_Cena row, or a matching purchase
        ' or sale VAT rate.
        Dane_Select = Tabela_Select(Select_Top,
                                               "sl_GrupaTw INNER JOIN tw__Towar ON sl_GrupaTw.grt_Id = tw__Towar.tw_IdGrupa INNER JOIN tw_Cena ON tw__Towar.tw_Id = tw_Cena.tc_IdTowar INNER JOIN sl_StawkaVAT ON tw__Towar.tw_IdVatZak = sl_StawkaVAT.vat_Id INNER JOIN sl_StawkaVAT AS sl_StawkaVAT_1 ON tw__Towar.tw_IdVatSp = sl_StawkaVAT_1.vat_Id",
                                               SQL, "", False)


        Me.Refresh()
        ' With no rows, no file is written. The previous Towary.XML is left as it is, and nothing
        ' is uploaded or flagged.
        If Dane_Select.Rows.Count > 0 Then
            ' Keeps the success text unless the FTP or flagging step fails.
            Dim Error_Komunikat As String = "Eksport przebiegł pomyślnie."
            Dim plik As TextWriter = Nothing

            Try

                Dim Linia As String
                ' Overwrites Towary.XML on each run. Encoding.UTF8 makes the writer emit a
                ' byte-order mark before the XML declaration.
                plik = New StreamWriter(Sciezka & typ & ".XML", False, System.Text.Encoding.UTF8)

                Linia = ""
                Linia += "<?xml version = ""1.0"" encoding = ""utf-8"" ?>" & vbCrLf
                Linia += "<root>" & vbCrLf
                ' 2010-03-17T11:29:30Z
                Linia += "<product_list generated = """ & Format(Now, "yyyy-MM-dd") & "T" & Format(Now, "HH:mm:ss") & "Z" & """ valid_to = """ & Format(Now, "yyyy-MM-dd") & "T" & Format(Now, "HH:mm:ss") & "Z" & """ > <!-- lista produktów-->" & vbCrLf
                plik.Write(Linia)
                Dim Opis As String


                For Each row As DataRow In Dane_Select.Rows

                    ' Per-product progress goes to the status strip, the tray balloon and the log.
                    TSL_Status.Text = "Eksportuję towar " & row("tw_Symbol")
                    TS_Lewy.Refresh()
                    NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Rozpoczynam eksport danych..." & vbCrLf & vbCrLf & "Eksportuję towar " & row("tw_Symbol"), ToolTipIcon.Info)
                    Log.WriteLine(Format(Now(), "yyyy-MM-dd HH:mm:ss") & " ; " & "Eksportuję towar " & row("tw_Symbol"))

                    ' STWÓRZ LINIĘ DO PLIKU i go zapisz

                    Opis = "<product>" & vbCrLf
                    ' SecurityElement.Escape turns &, <, >, quotes and apostrophes into entities,
                    ' so the text fields can't break the XML. The numbers below are formatted, not
                    ' escaped.
                    Opis = Opis & "<producer>" & System.Security.SecurityElement.Escape(row("Producent").ToString) & "</producer> <!-- nazwa producenta -->" & vbCrLf
                    Opis = Opis & "<catalogue_number>" & System.Security.SecurityElement.Escape(row("tw_DostSymbol").ToString) & "</catalogue_number> <!-- numer katalogowy producenta -->" & vbCrLf
                    Opis = Opis & "<ean>" & System.Security.SecurityElement.Escape(row("tw_PodstKodKresk").ToString) & "</ean> <!-- ean -->" & vbCrLf
                    ' Both price elements take their vat attribute from VATs, the sale rate.
                    ' Prices get two decimals with commas turned into dots, so 1234.5 formatted as
                    ' 1234,50 under a Polish culture is written as 1234.50. buy_price_netto exists
                    ' only when a price name matched; otherwise this lookup throws and the outer
                    ' Catch reports the run as failed.
                    Opis = Opis & "<buy_price_netto vat = """ & Format(row("VATs"), "#0") & """ currency = ""PLN"" >" & Format(row("buy_price_netto"), "#########0.00").Replace(",", ".") & "</buy_price_netto> <!-- cena zakupu netto w PLN dla firmy handlowej-->" & vbCrLf
                    Opis = Opis & "<catalogue_price_netto vat = """ & Format(row("VATs"), "#0") & """ currency = ""PLN"" >" & Format(row("catalogue_price_netto"), "#########0.00").Replace(",", ".") & "</catalogue_price_netto> <!-- sugerowana cena detaliczna netto -->" & vbCrLf
                    ' The discount is always written as 0.
                    Opis = Opis & "<discount>0</discount> <!-- rabat w % od sugerowanej ceny detalicznej netto dla firmy-->" & vbCrLf
                    ' Stock is rounded to a whole number, so 12.6 is written as 13.
                    Opis = Opis & "<storehouse_counter>" & Format(row("Stan"), "########0") & "</storehouse_counter> <!-- stan magazynowy -->" & vbCrLf
                    ' Availability is today plus tw_CzasDostawy days, so 7 gives the date a week
                    ' from now. A null tw_CzasDostawy makes CDbl throw, which fails the run.
                    Opis = Opis & "<availability_date>" & Format(Now.AddDays(CDbl(row("tw_CzasDostawy"))), "yyyy-MM-dd") & "</availability_date> <!-- przewidywana data dostepnosci produktu, jezeli stan magazynowy=0 -->" & vbCrLf
                    Opis = Opis & "</product>" & vbCrLf
                    plik.Write(Opis)
                    TS_Lewy.Refresh()
                Next


                Linia = "</product_list>" & vbCrLf
                Linia += "</root>" & vbCrLf
                plik.Write(Linia)


                ' The writer is closed before the upload because the upload reads the file back
                ' from disk. Setting it to Nothing keeps the outer Catch from closing it again.
                plik.Flush()
                plik.Close()
                plik = Nothing
                ' tu wyślemy FTP pliki
                Try
                    ' Reads the stored CB_FTP value rather than the checkbox;
                    ' CB_FTP_CheckedChanged keeps the two in step.
                    If JK_Rejestry.Rejestr_Odczytaj("CB_FTP") = 1 Then
                        Dim reqFTP As System.Net.FtpWebRequest
                        ' The URL is the FTP address, then a slash unless the address's last slash
                        ' is at position 1. Next comes the directory with its own slash unless it
                        ' is brak, then Towary.XML. A directory named dane has no slash (InStrRev
                        ' gives 0), so it becomes dane/.
                        reqFTP = CType(FtpWebRequest.Create(JK_Rejestry.Rejestr_Odczytaj("Adres FTP") + IIf(InStrRev(JK_Rejestry.Rejestr_Odczytaj("Adres FTP"), "/") = 1, "", "/") +
                                                            IIf(JK_Rejestry.Rejestr_Odczytaj("Katalog FTP").ToString.Trim <> "brak", JK_Rejestry.Rejestr_Odczytaj("Katalog FTP") + IIf(InStrRev(JK_Rejestry.Rejestr_Odczytaj("Katalog FTP"), "/") = 1, "", "/"), "") &
                                                            typ & ".XML"), System.Net.FtpWebRequest)

                        reqFTP.Credentials = New System.Net.NetworkCredential(JK_Rejestry.Rejestr_Odczytaj("Użytkownik FTP").ToString, JK_Rejestry.Rejestr_Odczytaj("Hasło FTP").ToString)

                        reqFTP.Method = System.Net.WebRequestMethods.Ftp.UploadFile
                        ' Setting Proxy to Nothing sends the request directly instead of through
                        ' the default proxy.
                        reqFTP.Proxy = Nothing
                        ' Uses passive mode only when the value upper-cases to exactly TAK. Any
                        ' other text, including TAK with surrounding spaces, uses active mode.
                        reqFTP.UsePassive = IIf(JK_Rejestry.Rejestr_Odczytaj("Tryb Passive <Tak/Nie>").ToString.ToUpper = "TAK", True, False)

                        Dim b1() As Byte
                        Dim strz As Stream
                        ' Reads the whole file into memory and writes it to the request stream in
                        ' one call; closing the stream ends the upload.
                        b1 = File.ReadAllBytes(Sciezka & typ & ".XML")

                        strz = reqFTP.GetRequestStream
                        strz.Write(b1, 0, b1.Length)
                        strz.Close()
                        strz.Dispose()
                    End If
                    ' Flags every JK_Ztw row of each product as exported, so it drops out of the
                    ' next run until a trigger adds a fresh 0 row. A product with no JK_Ztw rows
                    ' has nothing to flag and stays eligible on every run. The flags are set only
                    ' once the file is written and sent, so a failed export leaves them at 0.
                    For Each row As DataRow In Dane_Select.Rows
                        Tabela_WykonajPolecenie("update JK_Ztw set Ztw_Eksport=1 where Ztw_twID=" & row("tw_Id"), False)
                    Next
                    ' The success balloon shows for 1500 ms, while both failure balloons ask for
                    ' 150000 ms so the error stays visible longer.
                    NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & Error_Komunikat, ToolTipIcon.Info)
                    Log.WriteLine(Format(Now(), "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & Error_Komunikat)
                Catch ex As Exception
                    Error_Komunikat = "Eksport z błędami!" & vbCrLf & ex.Message
                    NotifyIcon1.ShowBalloonTip(150000, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & Error_Komunikat, ToolTipIcon.Info)
                    Log.WriteLine(Format(Now(), "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & Error_Komunikat)
                End Try

            Catch ex As Exception
                ' plik is still set only if the failure happened before it was closed above, so
                ' the file handle is released here.
                If plik IsNot Nothing Then plik.Close()
                Error_Komunikat = "Eksport z błędami!" & vbCrLf & ex.Message
                NotifyIcon1.ShowBalloonTip(150000, Me.Text, "Zakończono eksport danych." & vbCrLf & vbCrLf & Error_Komunikat, ToolTipIcon.Info)
                Log.WriteLine(Format(Now(), "yyyy-MM-dd HH:mm:ss") & " ; " & "Zakończono eksport danych." & Error_Komunikat)
            End Try

        Else
            ' Reached when the eligibility rule or the custom-field filter leaves no product.
            NotifyIcon1.ShowBalloonTip(1500, Me.Text, "Brak danych do eksportu.", ToolTipIcon.Info)
            Log.WriteLine(Format(Now(), "yyyy-MM-dd HH:mm:ss") & " ; " & "Brak danych do eksportu.")
        End If

        ' Reached after the data, error and no-data paths alike, so the log is flushed and closed
        ' here.
        Log.Flush()
        Log.Close()
        Log = Nothing
        ' Only Timer1 is restored here; Timer1_Tick brings back Timer2 after this returns.
        Timer1.Enabled = CB_Automat.Checked
        If CB_Automat.Checked = True Then __czas = NumericUpDown1.Value
        TSL_Status.Visible = True
        TSL_Status.Text = "Status " + IIf(CB_Automat.Checked, " - Kojejny eksport za " & __czas & " sekund.", " - oczekiwanie na eksport wstrzymane")
        TS_Lewy.Refresh()

    End Sub


    ''' <summary>
    ''' Click, DoubleClick and their mouse variants all restore the window. One click raises both
    ''' Click and MouseClick, so the restore runs twice.
    ''' </summary>
    Private Sub NotifyIcon1_Click(sender As System.Object, e As System.EventArgs) Handles NotifyIcon1.Click
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub
    Private Sub NotifyIcon1_DoubleClick(sender As System.Object, e As System.EventArgs) Handles NotifyIcon1.DoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub
    Private Sub NotifyIcon1_MouseClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub
    Private Sub NotifyIcon1_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseDoubleClick
        Me.Show()
        Me.WindowState = FormWindowState.Normal
    End Sub

    ''' <summary>
    ''' Hovering over the tray icon shows the remaining countdown, or the paused text when
    ''' automation is off.
    ''' </summary>
    Private Sub NotifyIcon1_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles NotifyIcon1.MouseMove
        NotifyIcon1.ShowBalloonTip(1000, Me.Text, IIf(CB_Automat.Checked, "Kojejny eksport za " & __czas & " sekund.", "Automatyczny eksport wstrzymany."), ToolTipIcon.Info)
    End Sub

    ''' <summary>
    ''' A minimized window leaves the taskbar so only the tray icon remains. The restore handlers
    ''' set Normal, which raises this event again and puts the window back on the taskbar.
    ''' </summary>
    Private Sub Form1_SizeChanged(sender As Object, e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = FormWindowState.Minimized Then
            Me.ShowInTaskbar = False
        Else
            Me.ShowInTaskbar = True
        End If
    End Sub

    ''' <summary>
    ''' Only persists Automat. The timers pick up the new state after the next export run, from
    ''' Timer1 or Button1, or at the next start.
    ''' </summary>
    Private Sub CB_Automat_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles CB_Automat.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz("Automat", IIf(CB_Automat.Checked, 1, 0))
    End Sub

    ''' <summary>
    ''' Eksportuj_Dane reads the stored CB_FTP value, so this change applies to the very next
    ''' upload.
    ''' </summary>
    Private Sub CB_FTP_CheckedChanged(sender As Object, e As EventArgs) Handles CB_FTP.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz("CB_FTP", IIf(CB_FTP.Checked, 1, 0))
    End Sub
    ''' <summary>
    ''' Runs a manual export through the same path as the timer, including the demo recheck and the
    ''' timer restart.
    ''' </summary>
    Private Sub Button1_Click(sender As System.Object, e As System.EventArgs) Handles Button1.Click
        Timer1_Tick(sender, e)
    End Sub

    ''' <summary>
    ''' Creates JK_Ztw and the three change triggers when they are missing.
    ''' </summary>
    Private Sub Tabele()
        Dim sql As String
        sql = ""
        sql = sql & "SET ANSI_NULLS ON" & vbCrLf
        sql = sql & "SET QUOTED_IDENTIFIER ON" & vbCrLf
        ' JK_Ztw holds one row per recorded change: the product id, the changed column name, the
        ' time, and an export bit that Eksportuj_Dane sets to 1.
        sql = sql & "IF not EXISTS (SELECT * FROM sys.objects WHERE object_id = OBJECT_ID(N'[dbo].[JK_Ztw]') AND type in (N'U'))" & vbCrLf
        sql = sql & "CREATE TABLE [dbo].[JK_Ztw](" & vbCrLf
        sql = sql & "[Ztw_ID] [int] IDENTITY(1,1) NOT NULL," & vbCrLf
        sql = sql & "[Ztw_twID] [int] NOT NULL," & vbCrLf
        sql = sql & "[Ztw_Pole] [nvarchar](50) NOT NULL," & vbCrLf
        sql = sql & "[Ztw_Data] [datetime] NOT NULL," & vbCrLf
        sql = sql & "[Ztw_Eksport] [bit] NOT NULL," & vbCrLf
        sql = sql & "CONSTRAINT [PK_JK_Ztw] PRIMARY KEY CLUSTERED " & vbCrLf
        sql = sql & "(" & vbCrLf
        sql = sql & "[Ztw_ID] Asc" & vbCrLf
        sql = sql & ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) ON [PRIMARY]" & vbCrLf
        sql = sql & ") ON [PRIMARY]" & vbCrLf
        ' The IF NOT EXISTS guard makes this statement a no-op when the table is already there.
        Tabela_WykonajPolecenie(sql, False)

        ' Dodawanie triggerów


        Dim Brak_Triggera_Stan As Boolean = Tabela_Select("*", "sys.objects", "object_id = OBJECT_ID(N'[dbo].[JK_Stan_InsertUpdate_Trigger]') AND type in (N'TR')", "", False).Rows.Count = 0
        ' Each new trigger has its insert line commented out with --, so a fresh database records
        ' no changes until Button_ZapiszKontrole alters the triggers.
        If Brak_Triggera_Stan = True Then
            Dim sql_tr As String
            sql_tr = ""
            sql_tr = sql_tr & "CREATE TRIGGER [dbo].[JK_Stan_InsertUpdate_Trigger]" & vbCrLf
            sql_tr = sql_tr & "ON [dbo].[tw_Stan] with encryption " & vbCrLf
            sql_tr = sql_tr & "FOR INSERT, UPDATE" & vbCrLf
            sql_tr = sql_tr & "AS" & vbCrLf
            sql_tr = sql_tr & "SET NOCOUNT ON" & vbCrLf
            sql_tr = sql_tr & " -- If Update (st_Stan) insert into dbo.JK_Ztw  Select st_TowId,'st_Stan',GETDATE() ,0  From inserted " & vbCrLf
            sql_tr = sql_tr & "SET NOCOUNT OFF" & vbCrLf
            ' CREATE TRIGGER must be the first statement in its batch, so each trigger goes out in
            ' its own Tabela_WykonajPolecenie call.
            Tabela_WykonajPolecenie(sql_tr, False)
        End If

        ' Because the existence check is by name, a trigger already saved by Button_ZapiszKontrole
        ' is not reset at startup.
        Dim Brak_Triggera_Cena As Boolean = Tabela_Select("*", "sys.objects", "object_id = OBJECT_ID(N'[dbo].[JK_Cena_InsertUpdate_Trigger]') AND type in (N'TR')", "", False).Rows.Count = 0
        If Brak_Triggera_Cena = True Then
            Dim sql_tr As String
            sql_tr = ""
            sql_tr = sql_tr & "CREATE TRIGGER [dbo].[JK_Cena_InsertUpdate_Trigger]" & vbCrLf
            sql_tr = sql_tr & "ON [dbo].[tw_Cena] with encryption " & vbCrLf
            sql_tr = sql_tr & "FOR INSERT, UPDATE" & vbCrLf
            sql_tr = sql_tr & "AS" & vbCrLf
            sql_tr = sql_tr & "SET NOCOUNT ON" & vbCrLf
            sql_tr = sql_tr & " -- If Update (tc_CenaNetto1) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto1',GETDATE() ,0  From inserted " & vbCrLf
            sql_tr = sql_tr & "SET NOCOUNT OFF" & vbCrLf
            Tabela_WykonajPolecenie(sql_tr, False)
        End If

        Dim Brak_Triggera_Towar As Boolean = Tabela_Select("*", "sys.objects", "object_id = OBJECT_ID(N'[dbo].[JK_Towar_InsertUpdate_Trigger]') AND type in (N'TR')", "", False).Rows.Count = 0
        ' The product trigger is created the same way, watching tw__Towar.
        If Brak_Triggera_Towar = True Then
            Dim sql_tr As String
            sql_tr = ""
            sql_tr = sql_tr & "CREATE TRIGGER [dbo].[JK_Towar_InsertUpdate_Trigger]" & vbCrLf
            sql_tr = sql_tr & "ON [dbo].[tw__Towar] with encryption " & vbCrLf
            sql_tr = sql_tr & "FOR INSERT, UPDATE" & vbCrLf
            sql_tr = sql_tr & "AS" & vbCrLf
            sql_tr = sql_tr & "SET NOCOUNT ON" & vbCrLf
            sql_tr = sql_tr & " -- If Update (tw_Symbol) insert into dbo.JK_Ztw  Select tw_Id,'tw_Symbol',GETDATE() ,0  From inserted " & vbCrLf
            sql_tr = sql_tr & "SET NOCOUNT OFF" & vbCrLf
            Tabela_WykonajPolecenie(sql_tr, False)
        End If
    End Sub

    ''' <summary>
    ''' Rewrites the three triggers from the current checkboxes. Each watched column gets an IF
    ''' UPDATE line that is live when its box is ticked and prefixed with -- otherwise. The triggers
    ''' must already exist, which Tabele ensures at startup.
    ''' </summary>
    Private Sub Button_ZapiszKontrole_Click(sender As System.Object, e As System.EventArgs) Handles Button_ZapiszKontrole.Click

        Dim sql_tr As String
        sql_tr = ""
        sql_tr = sql_tr & "ALTER TRIGGER [dbo].[JK_Stan_InsertUpdate_Trigger]" & vbCrLf
        sql_tr = sql_tr & "ON [dbo].[tw_Stan] with encryption " & vbCrLf
        sql_tr = sql_tr & "FOR INSERT, UPDATE" & vbCrLf
        sql_tr = sql_tr & "AS" & vbCrLf
        sql_tr = sql_tr & "SET NOCOUNT ON" & vbCrLf
        ' A live line inserts one JK_Ztw row with Ztw_Eksport 0 for each inserted or updated stock
        ' row, which makes that product eligible again in Eksportuj_Dane.
        sql_tr = sql_tr & IIf(CB_StanMag.Checked, "", " -- ") & "If Update (st_Stan) insert into dbo.JK_Ztw  Select st_TowId,'st_Stan',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & "SET NOCOUNT OFF" & vbCrLf
        Tabela_WykonajPolecenie(sql_tr, False)
        ' Stores TAK under the trigger's name after each ALTER; nothing in this file reads these
        ' keys.
        JK_Rejestry.Rejestr_Zapisz("JK_Stan_InsertUpdate_Trigger", "TAK")

        sql_tr = ""
        sql_tr = sql_tr & "ALTER TRIGGER [dbo].[JK_Cena_InsertUpdate_Trigger]" & vbCrLf
        sql_tr = sql_tr & "ON [dbo].[tw_Cena] with encryption " & vbCrLf
        sql_tr = sql_tr & "FOR INSERT, UPDATE" & vbCrLf
        sql_tr = sql_tr & "AS" & vbCrLf
        sql_tr = sql_tr & "SET NOCOUNT ON" & vbCrLf
        ' UPDATE(column) is true for every column on INSERT, so a new tw_Cena row adds one JK_Ztw
        ' row for each ticked price or currency line. With only CB_C2 ticked, an update that sets
        ' tc_CenaNetto2 adds a single row named tc_CenaNetto2.
        sql_tr = sql_tr & IIf(CB_C1.Checked, "", " -- ") & "If Update (tc_CenaNetto1) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto1',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W1.Checked, "", " -- ") & "If Update (tc_IdWaluta1) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta1',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C2.Checked, "", " -- ") & "If Update (tc_CenaNetto2) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto2',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W2.Checked, "", " -- ") & "If Update (tc_IdWaluta2) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta2',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C3.Checked, "", " -- ") & "If Update (tc_CenaNetto3) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto3',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W3.Checked, "", " -- ") & "If Update (tc_IdWaluta3) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta3',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C4.Checked, "", " -- ") & "If Update (tc_CenaNetto4) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto4',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W4.Checked, "", " -- ") & "If Update (tc_IdWaluta4) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta4',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C5.Checked, "", " -- ") & "If Update (tc_CenaNetto5) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto5',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W5.Checked, "", " -- ") & "If Update (tc_IdWaluta5) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta5',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C6.Checked, "", " -- ") & "If Update (tc_CenaNetto6) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto6',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W6.Checked, "", " -- ") & "If Update (tc_IdWaluta6) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta6',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C7.Checked, "", " -- ") & "If Update (tc_CenaNetto7) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto7',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W7.Checked, "", " -- ") & "If Update (tc_IdWaluta7) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta7',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C8.Checked, "", " -- ") & "If Update (tc_CenaNetto8) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto8',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W8.Checked, "", " -- ") & "If Update (tc_IdWaluta8) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta8',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C9.Checked, "", " -- ") & "If Update (tc_CenaNetto9) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto9',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W9.Checked, "", " -- ") & "If Update (tc_IdWaluta9) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta9',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_C10.Checked, "", " -- ") & "If Update (tc_CenaNetto10) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_CenaNetto10',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_W10.Checked, "", " -- ") & "If Update (tc_IdWaluta10) insert into dbo.JK_Ztw  Select tc_IdTowar,'tc_IdWaluta10',GETDATE() ,0  From inserted " & vbCrLf

        sql_tr = sql_tr & "SET NOCOUNT OFF" & vbCrLf
        ' Like the ALTER statements above, this one starts its own batch.
        Tabela_WykonajPolecenie(sql_tr, False)
        JK_Rejestry.Rejestr_Zapisz("JK_Cena_InsertUpdate_Trigger", "TAK")


        sql_tr = ""
        sql_tr = sql_tr & "ALTER TRIGGER [dbo].[JK_Towar_InsertUpdate_Trigger]" & vbCrLf
        sql_tr = sql_tr & "ON [dbo].[tw__Towar] with encryption " & vbCrLf
        sql_tr = sql_tr & "FOR INSERT, UPDATE" & vbCrLf
        sql_tr = sql_tr & "AS" & vbCrLf
        sql_tr = sql_tr & "SET NOCOUNT ON" & vbCrLf
        ' The tw__Towar trigger records the product's own tw_Id.
        sql_tr = sql_tr & IIf(CB_Symbol.Checked, "", " -- ") & "If Update (tw_Symbol) insert into dbo.JK_Ztw  Select tw_Id,'tw_Symbol',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_Nazwa.Checked, "", " -- ") & "If Update (tw_Nazwa) insert into dbo.JK_Ztw  Select tw_Id,'tw_Nazwa',GETDATE() ,0  From inserted " & vbCrLf


        sql_tr = sql_tr & IIf(CB_OPIS.Checked, "", " -- ") & "If Update (tw_Opis) insert into dbo.JK_Ztw  Select tw_Id,'tw_Opis',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_WWW.Checked, "", " -- ") & "If Update (tw_WWW) insert into dbo.JK_Ztw  Select tw_Id,'tw_WWW',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_Producent.Checked, "", " -- ") & "If Update (tw_IdProducenta) insert into dbo.JK_Ztw  Select tw_Id,'tw_IdProducenta',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_EAN.Checked, "", " -- ") & "If Update (tw_PodstKodKresk) insert into dbo.JK_Ztw  Select tw_Id,'tw_PodstKodKresk',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_VATs.Checked, "", " -- ") & "If Update (tw_IdVatSp) insert into dbo.JK_Ztw  Select tw_Id,'tw_IdVatSp',GETDATE() ,0  From inserted " & vbCrLf
        sql_tr = sql_tr & IIf(CB_VATz.Checked, "", " -- ") & "If Update (tw_IdVatZak) insert into dbo.JK_Ztw  Select tw_Id,'tw_IdVatZak',GETDATE() ,0  From inserted " & vbCrLf
        ' CB_Grupa watches tw_DomyslnaKategoria and CB_OPIS_HTML watches tw_Charakter, so these
        ' box names differ from the columns they control.
        sql_tr = sql_tr & IIf(CB_Grupa.Checked, "", " -- ") & "If Update (tw_DomyslnaKategoria) insert into dbo.JK_Ztw  Select tw_Id,'tw_DomyslnaKategoria',GETDATE() ,0  From inserted " & vbCrLf

        sql_tr = sql_tr & IIf(CB_OPIS_HTML.Checked, "", " -- ") & "If Update (tw_Charakter) insert into dbo.JK_Ztw  Select tw_Id,'tw_Charakter',GETDATE() ,0  From inserted " & vbCrLf

        sql_tr = sql_tr & "SET NOCOUNT OFF" & vbCrLf
        Tabela_WykonajPolecenie(sql_tr, False)
        JK_Rejestry.Rejestr_Zapisz("JK_Towar_InsertUpdate_Trigger", "TAK")



    End Sub
    ''' <summary>
    ''' Every box persists 1 or 0 under its own control name through the late-bound sender.name.
    ''' Form1_Load reads the same key, so renaming a control changes its stored key. Ticking a box
    ''' doesn't touch the triggers until Button_ZapiszKontrole is clicked.
    ''' </summary>
    Private Sub CB_Symbol_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Symbol.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_Nazwa_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Nazwa.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_OPIS_CheckedChanged(sender As Object, e As EventArgs) Handles CB_OPIS.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_OPIS_HTML_CheckedChanged(sender As Object, e As EventArgs) Handles CB_OPIS_HTML.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_VATs_CheckedChanged(sender As Object, e As EventArgs) Handles CB_VATs.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_VATz_CheckedChanged(sender As Object, e As EventArgs) Handles CB_VATz.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_WWW_CheckedChanged(sender As Object, e As EventArgs) Handles CB_WWW.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_Producent_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Producent.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_Grupa_CheckedChanged(sender As Object, e As EventArgs) Handles CB_Grupa.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_EAN_CheckedChanged(sender As Object, e As EventArgs) Handles CB_EAN.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub

    ''' <summary>
    ''' The price and currency boxes follow the same pattern, each saving 1 or 0 under its own name.
    ''' </summary>
    Private Sub CB_C1_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C1.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W1_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W1.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C2_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C2.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W2_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W2.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C3_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C3.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W3_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W3.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    ''' <summary>
    ''' CB_StanMag is saved the same way and drives the stock trigger line.
    ''' </summary>
    Private Sub CB_StanMag_CheckedChanged(sender As Object, e As EventArgs) Handles CB_StanMag.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C4_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C4.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub


    Private Sub CB_C5_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C5.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C6_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C6.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C7_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C7.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C8_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C8.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C9_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C9.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_C10_CheckedChanged(sender As Object, e As EventArgs) Handles CB_C10.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub

    ''' <summary>
    ''' The remaining currency boxes, CB_W4 to CB_W10, persist their state the same way.
    ''' </summary>
    Private Sub CB_W4_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W4.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W5_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W5.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W6_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W6.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W7_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W7.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W8_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W8.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W9_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W9.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub
    Private Sub CB_W10_CheckedChanged(sender As Object, e As EventArgs) Handles CB_W10.CheckedChanged
        If _load Then Exit Sub
        JK_Rejestry.Rejestr_Zapisz(sender.name, IIf(sender.Checked, 1, 0))
    End Sub


End Class
