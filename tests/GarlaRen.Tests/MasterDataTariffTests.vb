Imports GarlaRen

' Tariff articles, tariff models and article prices (tree nodes 9–28) with the dialogs they open.
Public Class MasterDataTariffTests

    ''' <summary>
    ''' Inserts an article in group 10 (unless given) with factor 1.0 and returns its artikel_id,
    ''' which the tests use to find the row in grids and queries. The name from Unique is what later
    ''' lookups by name rely on to match exactly this row.
    ''' </summary>
    Private Shared Function NewArtikel(Optional gruppe As Integer = 10) As Integer
        Return TestData.Insert("t_em_artikel", "artikel_id", "gruppe", gruppe, "kurzname", Unique("A"), "name", Unique("Artikel"), "faktor", 1.0)
    End Function

    ''' <summary>
    ''' Inserts a tariff model with fo_vergleich 1.0 and returns its tarif_id. That starting factor
    ''' of 1.0 is the value the factor test later expects to survive a change that is answered with
    ''' "No".
    ''' </summary>
    Private Shared Function NewTarif(Optional gruppe As Integer = 10) As Integer
        Return TestData.Insert("t_em_tarif", "tarif_id", "gruppe", gruppe, "tarifabkuerz", Unique("T"), "bezeichnung", Unique("Tarif"), "fo_vergleich", 1.0)
    End Function

    ''' <summary>
    ''' Selects by value, not by display text, so callers pass ids for bound combos such as the
    ''' article and tariff lists. DirectCast throws InvalidCastException for any control that is not
    ''' a ComboBox.
    ''' </summary>
    Private Shared Sub Pick(combo As Control, value As Object)
        DirectCast(combo, ComboBox).SelectedValue = value
    End Sub

    ''' <summary>
    ''' Walks one article through the whole grid: a refused add, an accepted add, a cell edit with
    ''' save, the documents window, the edit dialog, and the delete with its confirmation.
    ''' </summary>
    <Fact>
    Public Sub TarifArtikelAddEditDelete()
        Dim main As EMMain = Nothing
        ' main comes back ByRef so that CloseMain can close it at the end and assert that no
        ' handler failed.
        Dim view = OpenNode(12, main)
        Dim g = Grid(view)
        Dim name = Unique("Artikel")
        Using d As New Dialogs()
            ' Only tbAdd is filled here, so the view refuses the row, and Messages holds exactly
            ' that one warning.
            Add(view, name)
            Assert.Equal({"Kurzbezeichnung muss ausgefüllt werden"}, d.Messages)
            ' The area picked in the filter combo becomes the new row's bereich, which is checked
            ' below as "Landesstellen".
            Pick(Field(Of ComboBox)(view, "cmbBereichsFilter"), "Landesstellen")
            ' "S13" goes into tbZweiteTb, the short name the first attempt lacked. Last() is used
            ' because the earlier warning is still in Messages.
            Add(view, name, "S13")
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select artikel_id from t_em_artikel where name = '" & name & "'"))
        ' The || concatenation puts group and area into one string; "10 Landesstellen" shows the
        ' default group 10 and the area taken from the filter.
        Assert.Equal("10 Landesstellen", Query("select gruppe || ' ' || bereich from t_em_artikel where artikel_id = " & id).Rows(0)(0))
        ' The row is found by id rather than by position, so the grid's other articles and its
        ' order do not matter.
        Dim row = RowOf(g, "colID", id)
        Assert.Equal("Landesstellen", g.Rows(row).Cells("colBereich").Value)

        ' The edit only reaches t_em_artikel after Save, which the query below reads back.
        EditCell(g, row, "colKurz", "S13b")
        Save(view)
        Assert.Equal("S13b", Scalar("select kurzname from t_em_artikel where artikel_id = " & id))
        ' The documents window is closed by its handler. Single() fails if the click opened no
        ' window or more than one, and the title carries the article id.
        Using d = Answer(DialogResult.OK, Sub(f) f.Close())
            ClickCell(g, "colDokArtikel", RowOf(g, "colID", id))
            Assert.Equal("Dokumente Energie-Artikel-" & id, d.Forms.Single().Text)
        End Using
        ' cmdExit leaves FArtikelEdit without changes, so the delete below still finds the same
        ' row.
        Using d = Answer(DialogResult.OK, Sub(f) Field(Of Button)(f, "cmdExit").PerformClick())
            ClickCell(g, "colEdit", RowOf(g, "colID", id))
            Assert.IsType(Of FArtikelEdit)(d.Forms.Single())
        End Using
        ' Yes answers the delete confirmation; the count query below proves the row left the
        ' table.
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_artikel where artikel_id = " & id))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub TarifModelleAddEditAssignDelete()
        Dim main As EMMain = Nothing
        ' Runs the same cycle for tariff models and adds the assignment link, the assigned-article
        ' count and a delete that also removes summation rows.
        Dim view = OpenNode(19, main)
        Dim g = Grid(view)
        Dim name = Unique("Tarif")
        Using d As New Dialogs()
            Add(view, name)
            ' The first attempt has no abbreviation in tbZweiteTb, so only this warning is
            ' expected.
            Assert.Equal({"Abkürzung muss ausgefüllt werden!"}, d.Messages)
            Add(view, name, "S14")
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select tarif_id from t_em_tarif where bezeichnung = '" & name & "'"))
        ' The row only matches when crdat is set, so Rows(0) throws if creation time was not
        ' stored. The 1 between group and abbreviation is the cruid written on insert.
        Assert.Equal("10 1 S14", Query("select gruppe || ' ' || cruid || ' ' || tarifabkuerz from t_em_tarif where tarif_id = " & id & " and crdat is not null").Rows(0)(0))
        EditCell(g, RowOf(g, "colID", id), "colKurzName", "S14b")
        Save(view)
        Assert.Equal("S14b", Scalar("select tarifabkuerz from t_em_tarif where tarif_id = " & id))

        ' The link cell's text counts the assignments in t_em_tarif_artikel, 0 for a fresh model.
        Dim link = g.Rows(RowOf(g, "colID", id)).Cells("lnkSpalte")
        Assert.Equal("0 Artikel zugewiesen", link.FormattedValue)
        ' ClickCell returns with FModellAddArtikel still open, so no Dialogs handler answers it
        ' and OpenForm picks it up instead.
        ClickCell(g, "lnkSpalte", link.RowIndex)
        Dim modell = OpenForm(Of FModellAddArtikel)()
        ' m_TarifID must hold the clicked model's id, since the form's assignments belong to it.
        Assert.Equal(id, Field(Of Integer)(modell, "m_TarifID"))
        ' The assignment is written straight to the table, not through the form. The count rising
        ' from 0 to 1 after cmdExit shows that the model grid reloads when the form closes.
        TestData.Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", id, "artikel_id", NewArtikel(), "posnr", 10, "mefaktor", 1.0, "vmenge", 0, "vartikel", 0)
        Field(Of Button)(modell, "cmdExit").PerformClick()
        Application.DoEvents()
        Assert.Equal("1 Artikel zugewiesen", g.Rows(RowOf(g, "colID", id)).Cells("lnkSpalte").FormattedValue)

        Using d = Answer(DialogResult.OK, Sub(f) Field(Of Button)(f, "cmdExit").PerformClick())
            ClickCell(g, "colEdit", RowOf(g, "colID", id))
            Assert.IsType(Of FModellEdit)(d.Forms.Single())
        End Using
        ' A summation row for this tariff exists before the delete, so the last assertion checks
        ' that deleting a model also clears t_em_artikelaufsummierungen.
        TestData.Insert("t_em_artikelaufsummierungen", "autoid", "tarifrefid", id, "artikelrefid", 1, "zugewartikelid", 1, "mengekosten", "Menge")
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_tarif where tarif_id = " & id))
        Assert.Equal(0L, Scalar("select count(*) from t_em_artikelaufsummierungen where tarifrefid = " & id))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub ArtikelPreiseAddFilterEditDelete()
        Dim artikel = NewArtikel()
        Dim tarif = NewTarif()
        Dim kurz = CStr(Scalar("select kurzname from t_em_artikel where artikel_id = " & artikel))
        Dim main As EMMain = Nothing
        Dim view = OpenNode(26, main)
        Dim g = Grid(view)
        ' Add(view) passes no text, so it only clicks "hinzufügen", which opens FArtikelPreisEdit
        ' for this handler. The price is typed with a decimal comma and read back below as 0.25.
        Using d = Answer(DialogResult.OK, Sub(f)
                                                    Assert.IsType(Of FArtikelPreisEdit)(f)
                                                    Pick(Field(Of ComboBox)(f, "cbArtikel"), artikel)
                                                    Pick(Field(Of ComboBox)(f, "cbTarif"), tarif)
                                                    Field(Of DateTimePicker)(f, "dtp1").Value = New Date(2019, 1, 1)
                                                    Field(Of DateTimePicker)(f, "dtp2").Value = New Date(2019, 12, 31)
                                                    Field(Of TextBox)(f, "tbPreis").Text = "0,25"
                                                    Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                End Sub)
            Add(view)
        End Using
        Dim preis = Query("select * from t_em_tarif_preise where artikel_id = " & artikel).Rows.Cast(Of DataRow).Single()
        ' Dates are stored as yyyyMMddHHmm text, so 1 Jan 2019 becomes "201901010000". The dialog
        ' stores group 10 and supplier 0 here, and preisfaktor 1.0 without any input.
        Assert.Equal({"201901010000", "201912310000", "10", CStr(tarif), "0"}, {preis("zeit_von"), preis("zeit_bis"), preis("gruppe"), preis("tarif_id"), preis("versorger_id")}.Select(Function(v) CStr(v)))
        Assert.Equal(0.25, CDbl(preis("preis")))
        Assert.Equal(1.0, CDbl(preis("preisfaktor")))

        ' Setting the text of cbAdresse to the article's short name narrows the grid to this one
        ' price.
        Field(Of ComboBox)(view, "cbAdresse").Text = kurz
        Assert.Equal(1, g.Rows.Count)
        Assert.Equal("01.01.2019", g.Rows(0).Cells("colZeitVon").FormattedValue)
        ' The price covers only 2019, so choosing year 2018 empties the grid and 2019 brings the
        ' row back.
        Pick(Field(Of ComboBox)(view, "cmbJahr"), "2018")
        Assert.Equal(0, g.Rows.Count)
        Pick(Field(Of ComboBox)(view, "cmbJahr"), "2019")
        Assert.Equal(1, g.Rows.Count)

        Using d = Answer(DialogResult.OK, Sub(f)
                                                    ' The edit dialog opens prefilled with the stored
                                                    ' end date. "0,3" is then saved as 0.3.
                                                    Assert.Equal(New Date(2019, 12, 31), Field(Of DateTimePicker)(f, "dtp2").Value.Date)
                                                    Field(Of TextBox)(f, "tbPreis").Text = "0,3"
                                                    Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                End Sub)
            ClickCell(g, "colEdit", 0)
        End Using
        Assert.Equal(0.3, CDbl(Scalar("select preis from t_em_tarif_preise where artikel_id = " & artikel)))
        Using d As New Dialogs(DialogResult.Yes)
            ' Index 0 is safe here because the filters leave only this price in the grid.
            ClickCell(g, "colDelete", 0)
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_tarif_preise where artikel_id = " & artikel))
        Assert.Equal(0, g.Rows.Count)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub ArtikelBearbeitenUndDuplizieren()
        Dim artikel = NewArtikel()
        Dim name = CStr(Scalar("select name from t_em_artikel where artikel_id = " & artikel))
        Dim main As EMMain = Nothing
        Dim view = OpenNode(12, main)
        Dim g = Grid(view)
        Using d = Answer(DialogResult.OK, Sub(f)
                                                    ' A factor of "1,5" is stored as 1.5. The query
                                                    ' below turns the database's dot into a comma to
                                                    ' compare it, and kWh, 20 and ME contain no dots to
                                                    ' disturb that.
                                                    Field(Of TextBox)(f, "tbFaktor").Text = "1,5"
                                                    Pick(Field(Of ComboBox)(f, "cbEingabe"), "kWh")
                                                    Pick(Field(Of ComboBox)(f, "cbMwst"), "20")
                                                    Pick(Field(Of ComboBox)(f, "cbArt"), "ME")
                                                    Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                End Sub)
            ClickCell(g, "colEdit", RowOf(g, "colID", artikel))
        End Using
        Assert.Equal("1,5 kWh 20 ME", CStr(Query("select faktor::text || ' ' || mengeneinheit || ' ' || mwst || ' ' || art from t_em_artikel where artikel_id = " & artikel).Rows(0)(0)).Replace(".", ","))
        ' The grid cell changes without another click, so the view reloads after the dialog
        ' closes.
        Assert.Equal("kWh", g.Rows(RowOf(g, "colID", artikel)).Cells("colMenge").Value)

        Dim messages As List(Of String) = Nothing
        Using d = Answer(DialogResult.OK, Sub(f)
                                                    ' "Ja" in cmbCopyArtikel makes the save write a new
                                                    ' article named after the original plus "
                                                    ' (Duplikat)", which the query below finds.
                                                    Field(Of ComboBox)(f, "cmbCopyArtikel").Text = "Ja"
                                                    Field(Of TextBox)(f, "tbFaktor").Text = "1.5"
                                                    Pick(Field(Of ComboBox)(f, "cbMwst"), "Bitte wählen")
                                                    ' The click runs inside the handler of an already
                                                    ' answered window, so Inner is needed to catch any
                                                    ' message box. The assertion below expects none.
                                                    messages = Inner(Sub() Field(Of Button)(f, "cmdAbschliessen").PerformClick())
                                                End Sub)
            ClickCell(g, "colEdit", RowOf(g, "colID", artikel))
        End Using
        Assert.Empty(messages)
        ' MwSt left on "Bitte wählen" is stored as 0; the factor typed with a dot is 1.5.
        Assert.Equal("1.5 0", Query("select faktor || ' ' || mwst from t_em_artikel where gruppe = 10 and name = '" & name & " (Duplikat)'").Rows(0)(0))

        ' A factor of 0 is refused and nothing is written: the dialog stays open on "Abschließen" and on closing with saving; closing without saving closes it.
        Dim offen As New List(Of Boolean)
        Using d = Answer(DialogResult.OK, Sub(f)
                                                    Field(Of TextBox)(f, "tbFaktor").Text = "0"
                                                    Field(Of TextBox)(f, "tbBezeichnung").Text = "nicht gespeichert"
                                                    Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                    ' DialogResult staying None means the click did not
                                                    ' close the form, because the zero factor was
                                                    ' refused.
                                                    offen.Add(f.DialogResult = DialogResult.None)
                                                    ' Answering Yes to the closing question asks to save
                                                    ' first. The zero factor fails again, so the form is
                                                    ' still open afterwards.
                                                    Inner(Sub() Field(Of Button)(f, "cmdExit").PerformClick(), DialogResult.Yes)
                                                    offen.Add(f.DialogResult = DialogResult.None)
                                                    ' No closes without saving, so the name typed in
                                                    ' tbBezeichnung never reaches the table.
                                                    Inner(Sub() Field(Of Button)(f, "cmdExit").PerformClick(), DialogResult.No)
                                                End Sub)
            ClickCell(g, "colEdit", RowOf(g, "colID", artikel))
        End Using
        Assert.Equal({True, True}, offen)
        Assert.Equal(name, Scalar("select name from t_em_artikel where artikel_id = " & artikel))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub PreisVonBisPruefungUndDuplikat()
        Dim artikel = NewArtikel()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(26, main)
        Dim messages As List(Of String) = Nothing
        ' The first save has dtp1 on 1 Feb 2022 and dtp2 on 31 Jan 2022. Inner collects the
        ' refusal, and the same form is then fixed and finished.
        Using d = Answer(DialogResult.OK, Sub(f)
                                                    Pick(Field(Of ComboBox)(f, "cbArtikel"), artikel)
                                                    Field(Of DateTimePicker)(f, "dtp1").Value = New Date(2022, 2, 1)
                                                    Field(Of DateTimePicker)(f, "dtp2").Value = New Date(2022, 1, 31)
                                                    Field(Of TextBox)(f, "tbPreis").Text = "1"
                                                    messages = Inner(Sub() Field(Of Button)(f, "cmdSave").PerformClick())
                                                    Field(Of DateTimePicker)(f, "dtp2").Value = New Date(2022, 6, 30)
                                                    ' With "Ja" in cbDuplizieren, finishing writes a
                                                    ' second price. It starts on 1 Jul 2022, the day
                                                    ' after the 30 Jun end, and has no end, as the two
                                                    ' rows below show.
                                                    Field(Of ComboBox)(f, "cbDuplizieren").Text = "Ja"
                                                    Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                End Sub)
            Add(view)
        End Using
        Assert.Equal({"Datum ab ist größer als Datum bis"}, messages)
        Dim preise = Query("select zeit_von, zeit_bis from t_em_tarif_preise where artikel_id = " & artikel & " order by zeit_von").Rows
        Assert.Equal(2, preise.Count)
        Assert.Equal("202202010000-202206300000", preise(0)(0) & "-" & preise(0)(1))
        Assert.Equal("202207010000-", preise(1)(0) & "-" & preise(1)(1))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub TarifmodellFaktorRueckfrageUndDuplikat()
        Dim tarif = NewTarif()
        Dim artikel = NewArtikel()
        ' mefaktor 0.5 and vmenge 1 on the assignment give the duplicate below something to copy.
        TestData.Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", tarif, "artikel_id", artikel, "posnr", 10, "mefaktor", 0.5, "vmenge", 1, "vartikel", 0)
        TestData.Insert("t_em_artikelaufsummierungen", "autoid", "tarifrefid", tarif, "artikelrefid", artikel, "zugewartikelid", artikel, "mengekosten", "Kosten", "cruid", 1)
        Dim name = CStr(Scalar("select bezeichnung from t_em_tarif where tarif_id = " & tarif))
        Dim main As EMMain = Nothing
        Dim view = OpenNode(19, main)
        Dim g = Grid(view)
        Dim messages As List(Of String) = Nothing
        Using d = Answer(DialogResult.No, Sub(f)
                                              Field(Of TextBox)(f, "tbFaktor").Text = "2"
                                              ' Saving factor 2 asks two questions, both answered
                                              ' No: the first starts with "Der Faktor wurde
                                              ' geändert.", the second offers to restore the old
                                              ' value. The text box keeps "2", yet fo_vergleich
                                              ' stays 1.0 in the table.
                                              messages = Inner(Sub() Field(Of Button)(f, "cmdSave").PerformClick(), DialogResult.No)
                                              Assert.Equal("2", Field(Of TextBox)(f, "tbFaktor").Text)
                                              ' cmdExit answered No closes without saving, which
                                              ' is why the factor check after the Using block
                                              ' still reads 1.0.
                                              Inner(Sub() Field(Of Button)(f, "cmdExit").PerformClick(), DialogResult.No)
                                          End Sub)
            ClickCell(g, "colEdit", RowOf(g, "colID", tarif))
        End Using
        Assert.StartsWith("Der Faktor wurde geändert.", messages(0))
        Assert.Equal("Wollen Sie den ursprünglichen Wert wiederherstellen?", messages(1))
        Assert.Equal(1.0, CDbl(Scalar("select fo_vergleich from t_em_tarif where tarif_id = " & tarif)))

        Using d = Answer(DialogResult.Yes, Sub(f)
                                                     Field(Of TextBox)(f, "tbFaktor").Text = "2,5"
                                                     Pick(Field(Of ComboBox)(f, "cmbBereich"), "Landesstellen")
                                                     ' With both questions answered Yes, "2,5" is stored
                                                     ' as 2.5 together with the chosen area.
                                                     Inner(Sub() Field(Of Button)(f, "cmdAbschliessen").PerformClick(), DialogResult.Yes)
                                                 End Sub)
            ClickCell(g, "colEdit", RowOf(g, "colID", tarif))
        End Using
        Assert.Equal("2.5 Landesstellen", Query("select fo_vergleich || ' ' || bereich from t_em_tarif where tarif_id = " & tarif).Rows(0)(0))

        Using d = Answer(DialogResult.Yes, Sub(f)
                                                     Field(Of ComboBox)(f, "cbDuplizieren").SelectedItem = "Ja"
                                                     Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                 End Sub)
            ClickCell(g, "colEdit", RowOf(g, "colID", tarif))
        End Using
        ' The copy is found by name alone, so the original's unique name keeps the match to a
        ' single row.
        Dim copy = CInt(Scalar("select tarif_id from t_em_tarif where bezeichnung = '" & name & " (Duplikat)'"))
        ' posnr 10 and vmenge 1 come from the assignment inserted at the start of this test. The
        ' summation row's "Kosten" must reappear under the copy's id too.
        Assert.Equal("10 1 1", Query("select posnr || ' ' || mefaktor || ' ' || vmenge from t_em_tarif_artikel where tarif_id = " & copy & " and artikel_id = " & artikel).Rows(0)(0))
        Assert.Equal("Kosten", Scalar("select mengekosten from t_em_artikelaufsummierungen where tarifrefid = " & copy))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub ModellArtikelZusammenstellen()
        Dim tarif = NewTarif()
        Dim a1 = NewArtikel(), a2 = NewArtikel()
        ' The selection grid shows articles as "kurzname - name", so this string is what the
        ' handler looks for in colArtikel.
        Dim name1 = CStr(Scalar("select kurzname || ' - ' || name from t_em_artikel where artikel_id = " & a1))
        Dim main As EMMain = Nothing
        Dim view = OpenNode(19, main)
        Dim g = Grid(view)
        ClickCell(g, "lnkSpalte", RowOf(g, "colID", tarif))
        Dim modell = OpenForm(Of FModellAddArtikel)()
        Dim artikelGrid = Field(Of DataGridView)(modell, "dgArtikel")

        Using d = Answer(DialogResult.OK, Sub(f)
                                                    ' The selection window holds one grid and one
                                                    ' "Übernehmen" button, so Single() finds them
                                                    ' without field names. Taking a row puts that
                                                    ' article into cbAdd, as checked below.
                                                    Dim auswahl = All(Of DataGridView)(f).Single()
                                                    auswahl.CurrentCell = auswahl.Rows(RowOf(auswahl, "colArtikel", name1)).Cells("colArtikel")
                                                    All(Of Button)(f).Single(Function(b) b.Text = "Übernehmen").PerformClick()
                                                End Sub)
            Field(Of Button)(modell, "cmdAuswahl").PerformClick()
        End Using
        Assert.Equal(a1, CInt(Field(Of ComboBox)(modell, "cbAdd").SelectedValue))
        Field(Of Button)(modell, "cmdAdd").PerformClick()
        Pick(Field(Of ComboBox)(modell, "cbAdd"), a2)
        Field(Of Button)(modell, "cmdAdd").PerformClick()
        ' Positions are handed out in steps of 10, so the two adds give 10 and 20 with mefaktor 1
        ' and vmenge 0. The join's comma makes "10 1 0,20 1 0".
        Assert.Equal("10 1 0,20 1 0", String.Join(",", Query("select posnr || ' ' || mefaktor || ' ' || vmenge from t_em_tarif_artikel where tarif_id = " & tarif & " order by posnr").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))))
        ' The model grid updates while FModellAddArtikel is still open, not only when it closes.
        Assert.Equal("2 Artikel zugewiesen", g.Rows(RowOf(g, "colID", tarif)).Cells("lnkSpalte").FormattedValue)

        Using d As New Dialogs()
            ' Row 1 is the second article, at position 20. Setting it to 10 collides with the
            ' first, so the save is refused with a message and nothing is written.
            EditCell(artikelGrid, 1, "colPosnr", "10")
            Field(Of Button)(modell, "cmdSave").PerformClick()
            Assert.Equal({"Speicherung nicht erfolgt(Posnr. doppelt)."}, d.Messages)
        End Using
        EditCell(artikelGrid, 1, "colPosnr", "15")
        ' "Ja" in the combo column colVerbrauchsmenge is stored as vmenge 1.
        EditCell(artikelGrid, 1, "colVerbrauchsmenge", "Ja")
        Field(Of Button)(modell, "cmdSave").PerformClick()
        Assert.Equal("15 1", Query("select posnr || ' ' || vmenge from t_em_tarif_artikel where tarif_id = " & tarif & " and artikel_id = " & a2).Rows(0)(0))
        ' Saving the list also stamps the tariff with change user 1, and the row only matches when
        ' chdat is set.
        Assert.Equal(1, CInt(Scalar("select chuid from t_em_tarif where tarif_id = " & tarif & " and chdat is not null")))

        Using d As New Dialogs(DialogResult.Yes)
            ' Row 0 is the first article (position 10). Answering Yes leaves only the second, as
            ' the join below shows.
            ClickCell(artikelGrid, "colDelete", 0)
            Assert.Equal({"Wollen Sie den Artikel wirklich löschen?"}, d.Messages)
        End Using
        Assert.Equal(CStr(a2), String.Join(",", Query("select artikel_id from t_em_tarif_artikel where tarif_id = " & tarif).Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0)))))
        Field(Of Button)(modell, "cmdExit").PerformClick()
        Assert.Equal("1 Artikel zugewiesen", g.Rows(RowOf(g, "colID", tarif)).Cells("lnkSpalte").FormattedValue)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub D14_AufsummierungUndZaehlerzuweisung()
        Dim tarif = NewTarif()
        Dim a1 = NewArtikel(), a2 = NewArtikel()
        TestData.Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", tarif, "artikel_id", a1, "posnr", 10, "mefaktor", 1.0, "vmenge", 1, "vartikel", 0)
        TestData.Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", tarif, "artikel_id", a2, "posnr", 20, "mefaktor", 1.0, "vmenge", 0, "vartikel", 0)
        ' A meter on a new EBB is tied to this tariff, so the assignment window below has exactly
        ' one entry to list.
        Dim zaehler = TestData.NewZaehler(TestData.NewEbb(), 10, tarif)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(19, main)
        ClickCell(Grid(view), "lnkSpalte", RowOf(Grid(view), "colID", tarif))
        Dim modell = OpenForm(Of FModellAddArtikel)()
        Dim artikelGrid = Field(Of DataGridView)(modell, "dgArtikel")

        ' The handler adds the second article as "Menge", deletes it with Yes, then clicks cmdAdd
        ' again; the combos still hold the same choices. Because of this, the query below finds
        ' exactly one row and proves the delete removed the first one from the table.
        Using d = Answer(DialogResult.Yes, Sub(f)
                                                     Assert.IsType(Of FArtikelaufsummierung)(f)
                                                     Pick(Field(Of ComboBox)(f, "cbAdd"), a2)
                                                     Field(Of ComboBox)(f, "cbMengeOrKosten").SelectedItem = "Menge"
                                                     Field(Of Button)(f, "cmdAdd").PerformClick()
                                                     Dim summen = Field(Of DataGridView)(f, "dgArtikel")
                                                     Assert.Equal(1, summen.Rows.Count)
                                                     Inner(Sub() ClickCell(summen, "colDelete", 0), DialogResult.Yes)
                                                     Assert.Equal(0, summen.Rows.Count)
                                                     Field(Of Button)(f, "cmdAdd").PerformClick()
                                                     Field(Of Button)(f, "cmdClose").PerformClick()
                                                 End Sub)
            ClickCell(artikelGrid, "colArtikelaufsummierung", RowOf(artikelGrid, "colArtikelID", a1))
        End Using
        ' cruid 1 is the creating user written by the summation window.
        Assert.Equal(CStr(a2) & " Menge 1", Query("select zugewartikelid || ' ' || mengekosten || ' ' || cruid from t_em_artikelaufsummierungen where tarifrefid = " & tarif & " and artikelrefid = " & a1).Rows.Cast(Of DataRow).Single()(0))

        Field(Of Button)(modell, "cmdZuweisung").PerformClick()
        ' FZuweisungenTarifZaehler opens modeless, so it is fetched with OpenForm instead of a
        ' Dialogs handler, and its grid shows each meter as "name / number".
        Dim zuweisung = OpenForm(Of FZuweisungenTarifZaehler)()
        Dim zaehlerName = CStr(Scalar("select zaehler_name || ' / ' || zaehler_nr from t_em_zaehler where zaehler_id = " & zaehler))
        Assert.Equal({zaehlerName}, Field(Of DataGridView)(zuweisung, "dgDaten").Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colZaehler").Value)))
        ' Both modeless windows are closed here, since CloseMain closes only the main window.
        zuweisung.Close()
        modell.Close()
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub PreismodellInsFolgejahr()
        Dim messages As List(Of String) = Nothing
        Dim tarif = NewTarif()
        Dim a1 = NewArtikel(), a2 = NewArtikel()
        TestData.Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", tarif, "artikel_id", a1, "posnr", 10, "mefaktor", 1.0, "vmenge", 1, "vartikel", 0)
        TestData.Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", tarif, "artikel_id", a2, "posnr", 20, "mefaktor", 1.0, "vmenge", 0, "vartikel", 0)
        ' The first price covers 2015 only, with supplier 3. The second runs from 2014 with no end
        ' date.
        TestData.Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", a1, "tarif_id", tarif, "versorger_id", 3, "zaehler_id", 0,
                        "zeit_von", "201501010000", "zeit_bis", "201512310000", "preis", 0.2)
        TestData.Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", a2, "tarif_id", tarif, "versorger_id", 0, "zaehler_id", 0,
                        "zeit_von", "201401010000", "zeit_bis", "", "preis", 9.0)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(26, main)
        Using d = Answer(DialogResult.OK, Sub(f)
                                                    Pick(Field(Of ComboBox)(f, "cmbTarifmodell"), tarif)
                                                    ' With year 2015 chosen, the grid shows both
                                                    ' articles, and the first row's start formats as
                                                    ' "1.1.2015".
                                                    Field(Of NumericUpDown)(f, "tbJahrVon").Value = 2015
                                                    Dim artikel = Field(Of DataGridView)(f, "dgArtikel")
                                                    Assert.Equal(2, artikel.Rows.Count)
                                                    Assert.Equal("1.1.2015", artikel.Rows(0).Cells("colDatumVon").FormattedValue)
                                                    ' The new price is typed with a decimal comma and
                                                    ' stored as 0.22 in the row for 2016.
                                                    EditCell(artikel, 0, "colPreis", "0,22")
                                                    messages = Inner(Sub() Field(Of Button)(f, "cmdSave").PerformClick())
                                                    Field(Of Button)(f, "cmdClose").PerformClick()
                                                End Sub)
            Field(Of Button)(view, "cmdPreisModellkopieren").PerformClick()
        End Using
        Assert.Equal({"Speichern erfolgreich"}, messages)
        ' Single() requires exactly one 2016 row for this tariff. It belongs to the first article
        ' and runs from 1 Jan to 31 Dec 2016, with supplier 0 and group 10, although the source
        ' row has supplier 3.
        Dim neu = Query("select artikel_id, zeit_von, zeit_bis, preis, versorger_id from t_em_tarif_preise where tarif_id = " & tarif & " and zeit_von like '2016%'").Rows.Cast(Of DataRow).Single()
        Assert.Equal({CStr(a1), "201601010000", "201612310000", "0", "10"}, {neu(0), neu(1), neu(2), neu(4), CStr(Scalar("select gruppe from t_em_tarif_preise where zeit_von like '2016%' and tarif_id = " & tarif))}.Select(Function(v) CStr(v)))
        Assert.Equal(0.22, CDbl(neu(3)))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub LookupListeBearbeiten()
        Dim artikel = NewArtikel()
        Dim kurz = "L" & Guid.NewGuid().ToString("N").Substring(0, 6)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(12, main)
        Dim messages As New List(Of String)
        ' The handler adds the same short value twice. The first click succeeds and the second
        ' reports "Eintrag schon vorhanden", and both messages are kept in order.
        Dim lookupBox = Sub(f As Form)
                            Dim lookup = All(Of LookupBearbeiten)(f).Single()
                            Dim kurzBox = Field(Of TextBox)(lookup, "tbLookupShort")
                            Dim langBox = Field(Of TextBox)(lookup, "tbLookupLong")
                            For i = 1 To 2
                                kurzBox.Text = kurz
                                langBox.Text = "Testeinheit"
                                messages.AddRange(Inner(Sub() Field(Of Button)(lookup, "cmdAddLookup").PerformClick()))
                            Next
                            Dim grid = Field(Of DataGridView)(lookup, "dgLookup")
                            EditCell(grid, RowOf(grid, "colWiShort", kurz), "colWiLong", "Testeinheit neu")
                            Field(Of Button)(lookup, "cmdSave").PerformClick()
                            ' This assertion fails inside a dialog handler. Safely keeps the
                            ' failure in ThreadErrors and closes the window, and the test checks
                            ' ThreadErrors after the Using block.
                            Assert.Equal("Testeinheit neu", Scalar("select long from t_em_lookup where type = 'Mengeneh' and short = '" & kurz & "'"))
                            messages.AddRange(Inner(Sub() ClickCell(grid, "colDelLookup", RowOf(grid, "colWiShort", kurz)), DialogResult.Yes))
                            Field(Of Button)(lookup, "cmdSave").PerformClick()
                            Field(Of Button)(lookup, "cmdExit").PerformClick()
                        End Sub
        Using d = Answer(DialogResult.OK, Sub(f)
                                              ' pbEingabe_Click is called on the article form to
                                              ' open LookupBearbeiten as a nested dialog, answered
                                              ' by lookupBox. The query above shows that list to
                                              ' be type "Mengeneh".
                                              Inner(Sub() Invoke(f, "pbEingabe_Click", f, EventArgs.Empty), onForm:=lookupBox)
                                              ' The deleted entry must also be gone from
                                              ' cbEingabe, so the article form reloads its list
                                              ' after the lookup dialog closes.
                                              Assert.DoesNotContain(kurz, Field(Of ComboBox)(f, "cbEingabe").Items.Cast(Of DataRowView).Select(Function(r) CStr(r("short"))))
                                              ' Leaving the article form brings up its closing
                                              ' question. Answering No closes it without saving,
                                              ' and that question is the fourth expected message.
                                              messages.AddRange(Inner(Sub() Field(Of Button)(f, "cmdExit").PerformClick(), DialogResult.No))
                                          End Sub)
            ClickCell(Grid(view), "colEdit", RowOf(Grid(view), "colID", artikel))
        End Using
        ' ThreadErrors is checked before the messages, so a failed assertion inside a handler is
        ' reported as such and not as missing messages.
        Assert.Empty(ThreadErrors)
        Assert.Equal({"Speicherung erfolgreich", "Eintrag schon vorhanden", "Wollen Sie den Lookupwert wirklich löschen?",
                      "Änderungen wurden noch nicht gespeichert. Wollen Sie vor dem Schließen speichern? "}, messages)
        Assert.Equal(0L, Scalar("select count(*) from t_em_lookup where short = '" & kurz & "'"))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub LookupAendernUndLoeschenLaesstAndereListeStehen()
        Dim kurz = "L" & Guid.NewGuid().ToString("N").Substring(0, 6)
        TestData.Insert("t_em_lookup", "id", "type", "ME_VERGLEICH", "short", kurz, "long", "Vergleich")
        TestData.Insert("t_em_lookup", "id", "type", "Mengeneh", "short", kurz, "long", "Menge")
        ' Watch() is called directly because OpenNode, which otherwise calls it, is not used here.
        Watch()
        Dim lookup As New LookupBearbeiten(Ds, "Mengeneh")
        Dim f = Show(lookup)
        Dim grid = Field(Of DataGridView)(lookup, "dgLookup")
        EditCell(grid, RowOf(grid, "colWiShort", kurz), "colWiLong", "Menge neu")
        Field(Of Button)(lookup, "cmdSave").PerformClick()
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(grid, "colDelLookup", RowOf(grid, "colWiShort", kurz))
        End Using
        Field(Of Button)(lookup, "cmdSave").PerformClick()
        f.Close()
        Assert.Empty(ThreadErrors)
        ' Only the other type's row remains, still with "Vergleich", so both the edit and the
        ' delete were limited to the list's own type.
        Assert.Equal({"ME_VERGLEICH|Vergleich"}, Query("select type || '|' || long from t_em_lookup where short = '" & kurz & "'").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
    End Sub

    <Fact>
    Public Sub PreisfilterGueltigkeitLieferantUndAllgemeinePreise()
        Dim artikel = NewArtikel()
        Dim tarif = NewTarif()
        Dim versorger = TestData.Insert("t_em_versorger", "versorger_id", "name", Unique("Versorger"))
        Dim kurz = CStr(Scalar("select kurzname from t_em_artikel where artikel_id = " & artikel))
        Dim allgemein = TestData.Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", artikel, "versorger_id", 0, "tarif_id", 0, "zaehler_id", 0,
                                        "zeit_von", "201501010000", "zeit_bis", "201512310000", "preis", 0.1)
        Dim offen = TestData.Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", artikel, "versorger_id", versorger, "tarif_id", tarif, "zaehler_id", 0,
                                    "zeit_von", "201601010000", "zeit_bis", "", "preis", 0.2)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(26, main)
        Dim g = Grid(view)
        Field(Of ComboBox)(view, "cbAdresse").Text = kurz
        Dim ids = Function() g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("colID").Value)).ToList()
        Assert.Equal({allgemein, offen}.OrderBy(Function(i) i), ids().OrderBy(Function(i) i))
        Dim grau = g.Rows(RowOf(g, "colID", allgemein))
        ' The value is read only to raise the grid's CellFormatting before the row colour is
        ' checked. The general price is expected in light grey.
        Dim unused = grau.Cells("colPreis").FormattedValue
        Assert.Equal(Drawing.Color.LightGray, grau.DefaultCellStyle.BackColor)
        ' The open price has an empty zeit_bis and shows no end date.
        Assert.Equal("", g.Rows(RowOf(g, "colID", offen)).Cells("colZeitBis").FormattedValue)

        Field(Of CheckBox)(view, "chkGueltigeAnzeigen").Checked = True
        ' The 2015 price has ended, so showing valid prices only leaves the open one.
        Assert.Equal({offen}, ids())
        Field(Of CheckBox)(view, "chkGueltigeAnzeigen").Checked = False
        ' The supplier filter is given the supplier's name. The general price has supplier 0 and
        ' drops out.
        Field(Of ComboBox)(view, "cbGruppe").Text = CStr(Scalar("select name from t_em_versorger where versorger_id = " & versorger))
        Assert.Equal({offen}, ids())
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub PreiseZumArtikelImModell()
        Dim tarif = NewTarif(), fremd = NewTarif()
        Dim artikel = NewArtikel()
        TestData.Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", tarif, "artikel_id", artikel, "posnr", 10, "mefaktor", 1.0, "vmenge", 1, "vartikel", 0)
        Dim eigen = TestData.Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", artikel, "tarif_id", tarif, "versorger_id", 0, "zaehler_id", 0,
                                    "zeit_von", "202001010000", "zeit_bis", "", "preis", 0.2)
        Dim alt = TestData.Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", artikel, "tarif_id", fremd, "versorger_id", 0, "zaehler_id", 0,
                                  "zeit_von", "201501010000", "zeit_bis", "201512310000", "preis", 0.1)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(19, main)
        ClickCell(Grid(view), "lnkSpalte", RowOf(Grid(view), "colID", tarif))
        Dim modell = OpenForm(Of FModellAddArtikel)()
        Dim preise = Field(Of DataGridView)(modell, "dgPreise")
        Dim ids = Function() preise.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(DirectCast(r.DataBoundItem, DataRowView)("preis_id"))).ToList()
        ' With the tariff filter on by default, only the price of the open model shows. Turning it
        ' off adds the other tariff's 2015 price after it.
        Assert.Equal({eigen}, ids())
        Field(Of CheckBox)(modell, "chkFilterTarif").Checked = False
        Assert.Equal({eigen, alt}, ids())
        Field(Of CheckBox)(modell, "chkFilterNurGueltige").Checked = True
        Assert.Equal({eigen}, ids())
        Field(Of CheckBox)(modell, "chkFilterNurGueltige").Checked = False

        Using Answer(DialogResult.OK, Sub(f)
                                          ' The price dialog opened from the model comes with its
                                          ' filter checked and cmbArtikelFilter set to the model's
                                          ' tarif_id.
                                          Assert.True(Field(Of CheckBox)(f, "chkFilter").Checked)
                                          Assert.Equal(tarif, CInt(Field(Of ComboBox)(f, "cmbArtikelFilter").SelectedValue))
                                          Pick(Field(Of ComboBox)(f, "cbArtikel"), artikel)
                                          Pick(Field(Of ComboBox)(f, "cbTarif"), tarif)
                                          Field(Of DateTimePicker)(f, "dtp1").Value = New Date(2019, 1, 1)
                                          Field(Of TextBox)(f, "tbPreis").Text = "0,15"
                                          Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                      End Sub)
            Field(Of Button)(modell, "cmdAddPreis").PerformClick()
        End Using
        ' Both filters are off at this point, so the two inserted prices and the new one all show,
        ' three in all.
        Assert.Equal(3, ids().Count)
        Using d = Answer(DialogResult.Yes)
            ' The row index is taken from the current id list, because adding a price reloads the
            ' grid.
            ClickCell(preise, "colDelete", ids().IndexOf(alt))
            Assert.Equal({"Wollen Sie den Preis wirklich löschen?"}, d.Messages)
        End Using
        Assert.DoesNotContain(alt, ids())
        Assert.Equal(0L, Scalar("select count(*) from t_em_tarif_preise where preis_id = " & alt))
        modell.Close()
        CloseMain(main)
    End Sub

End Class
