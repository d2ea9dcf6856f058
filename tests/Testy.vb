''' <summary>
''' The jobs of the program, run through Form1, the library and the SQL Server stand-in.
''' </summary>
Public Class Testy
    ''' <summary>
    ''' Price slots, the custom field "Eksport" in slot 2, groups and VAT rates, with the settings
    ''' that point the export at them.
    ''' </summary>
    Private Sub Ustaw_Eksport(ByVal S As Srodowisko)
        ' Custom slot 2 is named Eksport, price slots 1 and 2 are Detaliczna and Zakupu, and VAT
        ' id 1 is 23 while id 2 is 8.
        S.Sql("INSERT INTO tw_Parametr (twp_Nazwa2, twp_NazwaCeny1, twp_NazwaCeny2) VALUES ('Eksport', 'Detaliczna', 'Zakupu');" &
              "INSERT INTO sl_GrupaTw VALUES (1, 'Ogólna'); INSERT INTO sl_StawkaVAT VALUES (1, 23), (2, 8);")
        ' The saved names " eksport " and "zakupu" differ from the database's Eksport and Zakupu
        ' in case and surrounding spaces, so the export tests expect Form1 to match them
        ' regardless of both.
        JK_Rejestry.Rejestr_Zapisz("Jakie pole własne musi mieć towar aby go eksportować?", " eksport ")
        JK_Rejestry.Rejestr_Zapisz("Jaką wartość musi mieć pole własne aby eksportować?", "Tak")
        JK_Rejestry.Rejestr_Zapisz("Nazwa ceny catalogue_price_netto", "Detaliczna")
        JK_Rejestry.Rejestr_Zapisz("Nazwa ceny buy_price_netto", "zakupu")
    End Sub

    ''' <summary>
    ''' Products T1..T<Ile> with the custom field "Tak", prices 20 and 12.5, and stock 4.
    ''' </summary>
    Private Sub Dodaj_Towary(ByVal S As Srodowisko, ByVal Ile As Integer)
        For Id As Integer = 1 To Ile
            ' Each product gets group 1, VAT ids 1 (23), 'Tak' in tw_Pole2 for custom slot 2,
            ' price 1 = 20, price 2 = 12.5 and one stock row of 4; ids start at 1 on each call.
            S.Sql("INSERT INTO tw__Towar (tw_Id, tw_Symbol, tw_IdGrupa, tw_IdVatSp, tw_IdVatZak, tw_Pole2) VALUES (" & Id & ", 'T" & Id & "', 1, 1, 1, 'Tak');" &
                  "INSERT INTO tw_Cena (tc_IdTowar, tc_CenaNetto1, tc_CenaNetto2) VALUES (" & Id & ", 20, 12.5); INSERT INTO tw_Stan VALUES (" & Id & ", 4);")
        Next
    End Sub

    <Fact>
    Public Sub Start_tworzy_JK_Ztw_i_wyzwalacze_i_przywraca_ustawienia()
        ' Srodowisko has just emptied the registry, so these values, written before the window is
        ' made, are the only settings its Load can restore.
        Using S As New Srodowisko
            JK_Rejestry.Rejestr_Zapisz("CB_C1", 1)
            JK_Rejestry.Rejestr_Zapisz("Interwal", 120)
            JK_Rejestry.Rejestr_Zapisz("Automat", 1)
            Dim F As Form1 = S.Okno()
            ' sqlite_master lists tables and triggers alike and the inner ORDER BY sorts the
            ' names, so the three triggers and JK_Ztw are expected in alphabetical order after
            ' Form1's load.
            Assert.Equal("JK_Cena_InsertUpdate_Trigger|JK_Stan_InsertUpdate_Trigger|JK_Towar_InsertUpdate_Trigger|JK_Ztw",
                         S.Sql("SELECT group_concat(name, '|') FROM (SELECT name FROM sqlite_master WHERE name LIKE 'JK%' ORDER BY name);"))
            Assert.StartsWith("Eksport towarów Subiekt GT => XML 2 [ver.", F.Text)
            ' Srodowisko leaves no Klucz licencji in the registry, so JK_Czy_Demo returns True and
            ' the title is expected to end in demo.
            Assert.EndsWith(" demo", F.Text)
            Assert.True(F.CB_C1.Checked)
            Assert.False(F.CB_C2.Checked)
            Assert.True(F.CB_Automat.Checked)
            ' NumericUpDown.Value is a Decimal, hence 120D.
            Assert.Equal(120D, F.NumericUpDown1.Value)
            Assert.Contains("120 sekund", F.TSL_Status.Text)
            Assert.True(F.JK_Status_Bar.Visible)
            ' Nothing was saved for this setting, so "xxx" is expected as its default, written on
            ' load.
            Assert.Equal("xxx", JK_Rejestry.Rejestr_Odczytaj("Jakie pole własne musi mieć towar aby go eksportować?"))
        End Using
    End Sub

    <Fact>
    Public Sub Polaczenie_bez_serwera_zostawia_Tag_False()
        Using S As New Srodowisko
            ' Nothing is expected to listen on port 1, so Open fails and, with _Pokaz False,
            ' Ustal_Connection returns without the options window and leaves Tag False.
            JK_Rejestry.Rejestr_Zapisz("Serwer SQL", "127.0.0.1,1")
            Dim F As New Form_Pusta
            Ustal_Connection(F, False)
            Assert.False(F.Tag)
        End Using
    End Sub

    <Fact>
    Public Sub Okno_opcji_zapisuje_ustawienia_i_laczy_ponownie_a_anulowane_konczy()
        Using S As New Srodowisko
            JK_Rejestry.Rejestr_Zapisz("Serwer SQL", "127.0.0.1,1")
            Dim F As New Form_Pusta
            ' Ustal_Connection writes this default to the registry before the window shows, so the
            ' window lists it from there.
            F.DGV_Par_Dodatkowe.Add(New String() {"Adres FTP", "ftp://127.0.0.1"})
            Dim W As Form_Opcje = F._Form_Opcje
            ' Minimized beforehand so the recorded state shows Pokaz bringing the window back to
            ' Normal.
            W.WindowState = FormWindowState.Minimized
            Dim Widziane As New List(Of String)
            AddHandler W.VisibleChanged,
                Sub()
                    If Not W.Visible Then Exit Sub
                    ' Par_Polaczenia fills rows 0 to 3, so row 4 is Adres FTP and RowCount 5 is
                    ' four connection settings plus it.
                    Widziane.Add(W.WindowState.ToString & " " & W.DGV_Opcje.RowCount & " " & W.DGV_Opcje.Rows(4).Cells(0).Value & "=" & W.DGV_Opcje.Rows(4).Cells(1).Value)
                    ' BeginInvoke runs the clicks from ShowDialog's message loop, after this
                    ' handler returns; the first showing saves the server's address, any later one
                    ' cancels.
                    W.BeginInvoke(Sub()
                                      If Widziane.Count = 1 Then
                                          W.DGV_Opcje.Rows(0).Cells(1).Value = S.Serwer
                                          W.Button_Zapisz.PerformClick()
                                      Else
                                          W.Button_Anuluj.PerformClick()
                                      End If
                                  End Sub)
                End Sub
            ' Port 1 fails, the window opens and Zapisz makes Pokaz_Opcje True, so the loop
            ' rebuilds the connection string from the saved address and opens it; the window shows
            ' only once.
            Ustal_Connection(F, True)
            Assert.True(F.Tag)
            Assert.Equal({"Normal 5 Adres FTP=ftp://127.0.0.1"}, Widziane)
            Assert.Equal(S.Serwer, JK_Rejestry.Rejestr_Odczytaj("Serwer SQL"))
            Assert.Equal("ftp://127.0.0.1", JK_Rejestry.Rejestr_Odczytaj("Adres FTP"))

            ' With port 1 saved again the window reopens, Anuluj gives Cancel, Pokaz_Opcje returns
            ' False and Ustal_Connection stops with Tag False after the second showing.
            JK_Rejestry.Rejestr_Zapisz("Serwer SQL", "127.0.0.1,1")
            Ustal_Connection(F, True)
            Assert.False(F.Tag)
            Assert.Equal(2, Widziane.Count)
        End Using
    End Sub

    <Fact>
    Public Sub Eksport_teraz_zapisuje_towary_o_polu_wlasnym_z_cenami_stanem_i_producentem()
        Using S As New Srodowisko
            Ustaw_Eksport(S)
            ' Contractor 7 has two address rows and 'Producent SA' is expected from the one with 1
            ' in the second column; B2 has 'Nie' in tw_Pole2, so only A1 qualifies.
            S.Sql("INSERT INTO kh__Kontrahent VALUES (7); INSERT INTO adr__Ewid VALUES (7, 2, 'Inny'), (7, 1, 'Producent SA');" &
                  "INSERT INTO tw__Towar (tw_Id, tw_Symbol, tw_PodstKodKresk, tw_DostSymbol, tw_CzasDostawy, tw_IdGrupa, tw_IdVatSp, tw_IdVatZak, tw_IdProducenta, tw_Pole2)" &
                  " VALUES (1, 'A1', '5901234', 'K-1', 3, 1, 1, 2, 7, 'Tak'), (2, 'B2', '', '', 0, 1, 1, 1, NULL, 'Nie');" &
                  "INSERT INTO tw_Cena (tc_IdTowar, tc_CenaNetto1, tc_CenaNetto2) VALUES (1, 20, 12.5), (2, 1, 1);" &
                  "INSERT INTO tw_Stan VALUES (1, 2), (1, 3.5);")
            Dim F As Form1 = S.Okno()
            Dim X As String = S.Eksport(F)
            Assert.Contains("<producer>Producent SA</producer>", X)
            Assert.Contains("<catalogue_number>K-1</catalogue_number>", X)
            Assert.Contains("<ean>5901234</ean>", X)
            ' Both prices are expected with vat 23, the rate of tw_IdVatSp = 1, though tw_IdVatZak
            ' = 2 points at 8; 12.5 is expected as 12.50.
            Assert.Contains("<buy_price_netto vat = ""23"" currency = ""PLN"" >12.50</buy_price_netto>", X)
            Assert.Contains("<catalogue_price_netto vat = ""23"" currency = ""PLN"" >20.00</catalogue_price_netto>", X)
            ' The stock rows 2 and 3.5 sum to 5.5, expected as 6.
            Assert.Contains("<storehouse_counter>6</storehouse_counter>", X)
            ' tw_CzasDostawy 3 is expected as today plus 3 days.
            Assert.Contains("<availability_date>" & Format(Now.AddDays(3), "yyyy-MM-dd") & "</availability_date>", X)
            ' Splitting on <product> gives one piece more than the tags, so 2 pieces mean exactly
            ' one product.
            Assert.Equal(1, X.Split({"<product>"}, StringSplitOptions.None).Length - 1)
            Assert.Contains("Eksportuję towar A1", S.Log)
            Assert.DoesNotContain("B2", S.Log)

            S.Sql("UPDATE adr__Ewid SET adr_Nazwa = 'Kowalski & Syn <PL>'; UPDATE tw__Towar SET tw_DostSymbol = 'K&1';")
            Dim Xml As New Xml.XmlDocument
            ' LoadXml throws on a bare & or <, so this load checks that the export escapes them,
            ' and InnerText gives the text back unescaped.
            Xml.LoadXml(S.Eksport(F))
            Assert.Equal("Kowalski & Syn <PL>", Xml.SelectSingleNode("//producer").InnerText)
            Assert.Equal("K&1", Xml.SelectSingleNode("//catalogue_number").InnerText)

            ' Hurtowa names no price slot in tw_Parametr, so the export is expected to log an
            ' error.
            JK_Rejestry.Rejestr_Zapisz("Nazwa ceny buy_price_netto", "Hurtowa")
            S.Eksport(F)
            Assert.Contains("Eksport z błędami!", S.Log)
        End Using
    End Sub

    <Fact>
    Public Sub Eksport_pomija_towary_oznaczone_w_JK_Ztw_i_oznacza_wyeksportowane()
        Using S As New Srodowisko
            Ustaw_Eksport(S)
            Dodaj_Towary(S, 3)
            Dim F As Form1 = S.Okno()
            ' Inserted after the window has created JK_Ztw: product 1 has a row still at 0,
            ' product 2 only a row at 1, product 3 none, so only T2 is expected to be left out.
            S.Sql("INSERT INTO JK_Ztw (Ztw_twID, Ztw_Pole, Ztw_Data, Ztw_Eksport) VALUES (1, 'p', '2026-01-01', 1), (1, 'p', '2026-01-01', 0), (2, 'p', '2026-01-01', 1);")
            S.Eksport(F)
            Assert.Contains("T1", S.Log)
            Assert.DoesNotContain("T2", S.Log)
            Assert.Contains("T3", S.Log)
            ' The export is expected to set each 0 to 1, so the next run leaves out T1 while T3,
            ' with no row in JK_Ztw, goes out again.
            Assert.Equal("0", S.Sql("SELECT count(*) FROM JK_Ztw WHERE Ztw_Eksport = 0;"))
            S.Eksport(F)
            Assert.DoesNotContain("T1", S.Log)
            Assert.Contains("T3", S.Log)
        End Using
    End Sub

    <Fact>
    Public Sub Eksport_demo_najwyzej_5_towarow_a_bez_pola_wlasnego_nic()
        Using S As New Srodowisko
            Ustaw_Eksport(S)
            Dodaj_Towary(S, 6)
            Dim F As Form1 = S.Okno()
            ' With no licence key the program is in demo, so six qualifying products are expected
            ' to give 5.
            Assert.Equal(5, S.Eksport(F).Split({"<product>"}, StringSplitOptions.None).Length - 1)
            ' xxx names no custom slot, so nothing qualifies, no Towary.XML is written and Eksport
            ' returns "".
            JK_Rejestry.Rejestr_Zapisz("Jakie pole własne musi mieć towar aby go eksportować?", "xxx")
            Assert.Equal("", S.Eksport(F))
            Assert.Contains("Brak danych do eksportu.", S.Log)
        End Using
    End Sub

    <Fact>
    Public Sub Eksport_wysyla_na_FTP_a_blad_wysylki_loguje()
        Using S As New Srodowisko
            Ustaw_Eksport(S)
            Dodaj_Towary(S, 1)
            Dim Ftp As String = Path.Combine(S.Folder, "ftp")
            Directory.CreateDirectory(Path.Combine(Ftp, "sklep"))
            ' Uruchom puts a free port in {0} and waits until pyftpdlib listens; -w allows uploads
            ' and the ftp folder is the root, so Katalog FTP sklep is its subfolder.
            Dim Port As Integer = S.Uruchom("/usr/bin/python3", "-m pyftpdlib -i 127.0.0.1 -p {0} -w -u jan -P tajne -d """ & Ftp & """")
            JK_Rejestry.Rejestr_Zapisz("Adres FTP", "ftp://127.0.0.1:" & Port)
            JK_Rejestry.Rejestr_Zapisz("Użytkownik FTP", "jan")
            JK_Rejestry.Rejestr_Zapisz("Hasło FTP", "tajne")
            JK_Rejestry.Rejestr_Zapisz("Katalog FTP", "sklep")
            Dim F As Form1 = S.Okno()
            F.CB_FTP.Checked = True
            S.Eksport(F)
            Assert.Equal(File.ReadAllBytes(Path.Combine(S.Folder, "Towary.XML")), File.ReadAllBytes(Path.Combine(Ftp, "sklep", "Towary.XML")))
            Assert.Contains("Eksport przebiegł pomyślnie.", S.Log)

            JK_Rejestry.Rejestr_Zapisz("Hasło FTP", "złe")
            ' A row at 0 makes T1 pending; after the upload fails on the wrong password the local
            ' file still holds T1 but the row is expected to stay 0.
            S.Sql("INSERT INTO JK_Ztw (Ztw_twID, Ztw_Pole, Ztw_Data, Ztw_Eksport) VALUES (1, 'p', '2026-01-01', 0);")
            Assert.Contains("T1", S.Eksport(F))
            Assert.Contains("Eksport z błędami!", S.Log)
            Assert.Equal("0", S.Sql("SELECT Ztw_Eksport FROM JK_Ztw;"))
        End Using
    End Sub

    <Fact>
    Public Sub Automat_eksportuje_co_interwal_i_zapisuje_zmieniony_interwal()
        Using S As New Srodowisko
            Ustaw_Eksport(S)
            Dodaj_Towary(S, 1)
            JK_Rejestry.Rejestr_Zapisz("Automat", 1)
            ' A 3 second interval lets an automatic export happen within the 8 second wait below.
            JK_Rejestry.Rejestr_Zapisz("Interwal", 3)
            Dim F As Form1 = S.Okno()
            Dim Plik As String = Path.Combine(S.Folder, "Towary.XML")
            Dim Status As New List(Of String)
            Dim Koniec As Date = Now.AddSeconds(8)
            While Not File.Exists(Plik) AndAlso Now < Koniec
                ' Each distinct status text is kept once, in order, so the first two entries show
                ' the countdown from 3 to 2 seconds.
                If Not Status.Contains(F.TSL_Status.Text) Then Status.Add(F.TSL_Status.Text)
                S.Czekaj(0.05)
            End While
            Assert.Contains("T1", File.ReadAllText(Plik))
            Assert.Equal("Status  - Kojejny eksport za 3 sekund.", Status(0))
            Assert.Equal("Status  - Kojejny eksport za 2 sekund.", Status(1))

            F.NumericUpDown1.Value = 7
            ' The new interval is expected in the registry at once and in the timer as 7 × 1000 =
            ' 7000 ms.
            Assert.Equal("7", JK_Rejestry.Rejestr_Odczytaj("Interwal").ToString)
            Assert.Equal(7000, F.Timer1.Interval)
        End Using
    End Sub

    <Fact>
    Public Sub Kontrola_zmian_przywraca_towar_po_zmianie_zaznaczonego_pola()
        Using S As New Srodowisko
            Ustaw_Eksport(S)
            Dim F As Form1 = S.Okno()
            F.CB_C1.Checked = True
            F.CB_StanMag.Checked = True
            ' The watched fields are saved before the product exists, so the triggers SerwerSQL
            ' built already fire on Dodaj_Towary's inserts.
            F.Button_ZapiszKontrole.PerformClick()
            Dodaj_Towary(S, 1)
            ' Two rows at 0 for product 1 are expected from those triggers.
            Assert.Equal("0|0", S.Sql("SELECT group_concat(Ztw_Eksport, '|') FROM JK_Ztw WHERE Ztw_twID = 1;"))
            Assert.Contains("T1", S.Eksport(F))
            ' The first export set both rows to 1, so nothing is pending and no file is written.
            Assert.Equal("", S.Eksport(F))
            S.Sql("UPDATE tw_Cena SET tc_CenaNetto2 = 99 WHERE tc_IdTowar = 1;")
            ' With CB_C2 unchecked a change of price 2 is expected to bring nothing back, while
            ' the stock and price 1 changes below each do.
            Assert.Equal("", S.Eksport(F))
            S.Sql("UPDATE tw_Stan SET st_Stan = 9 WHERE st_TowId = 1;")
            Assert.Contains("<storehouse_counter>9</storehouse_counter>", S.Eksport(F))
            S.Sql("UPDATE tw_Cena SET tc_CenaNetto1 = 30 WHERE tc_IdTowar = 1;")
            Assert.Contains(">30.00</catalogue_price_netto>", S.Eksport(F))

            F.Close()
            ' A new window over the same registry is expected to restore the saved checkboxes.
            Dim Po_Restarcie As Form1 = S.Okno()
            Assert.True(Po_Restarcie.CB_C1.Checked)
            Assert.False(Po_Restarcie.CB_C2.Checked)
        End Using
    End Sub

    <Fact>
    Public Sub Ikona_w_zasobniku_przywraca_ukryte_okno()
        Using S As New Srodowisko
            Dim F As Form1 = S.Okno()
            F.Hide()
            ' NotifyIcon has no public way to raise DoubleClick, so its non-public OnDoubleClick
            ' is invoked by reflection, as a double click on the tray icon would.
            F.NotifyIcon1.GetType().GetMethod("OnDoubleClick", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(F.NotifyIcon1, {EventArgs.Empty})
            Assert.True(F.Visible)
            Assert.Equal(FormWindowState.Normal, F.WindowState)
        End Using
    End Sub
End Class
