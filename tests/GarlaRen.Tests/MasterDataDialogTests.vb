Imports GarlaRen

' The master-data dialogs as their openers show them: FGrpZuw, FEmissionVersorger, FHgtMonat and
' FHgt_Copy from the tree's views; FHGTOrtZuw, FBezugsgroessen, FEnergieMassnahmen and ucColor from
' the building pool; FJahrAuswahl from "Preise nachziehen".
Public Class MasterDataDialogTests

    <Fact>
    Public Sub KurzzeichenEinerGruppePflegen()
        ' The group definition starts with the single short name A and no long name.
        Dim gid = TestData.Insert("t_em_energie_gruppe_def", "id", "name", Unique("Obergruppe"), "beschr", "D02", "kbez", "A")
        Dim main As EMMain = Nothing
        ' main is filled by OpenNode so that CloseMain can close it at the end.
        Dim view = OpenNode(29, main)
        Dim messages As New List(Of String)
        ' The callback works on the dialog that the colEdit click at the end of this block opens.
        Using Answer(DialogResult.Yes, Sub(f)
                                           Dim g = Field(Of DataGridView)(f, "dgGruppe")
                                           ' The one existing entry shows as A with an empty long
                                           ' text.
                                           Assert.Equal("A|", g.Rows(0).Cells("colAbk").Value & "|" & g.Rows(0).Cells("colLang").Value)
                                           ' B/Beta is new. b/anders clashes with B although its
                                           ' case differs. C has no long text.
                                           For Each entry In {({"B", "Beta"}), ({"b", "anders"}), ({"C", ""})}
                                               Field(Of TextBox)(f, "tbadd").Text = entry(0)
                                               Field(Of TextBox)(f, "tbLangtext").Text = entry(1)
                                               ' Inner collects every message box text shown while
                                               ' the click runs.
                                               messages.AddRange(Inner(Sub() Field(Of Button)(f, "cmdAdd").PerformClick()))
                                           Next
                                           ' Only A and B/Beta reached the grid; the two rejected
                                           ' entries were not added.
                                           Assert.Equal({"A|", "B|Beta"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("colAbk").Value & "|" & r.Cells("colLang").Value))
                                           EditCell(g, 0, "colLang", "Alpha neu")
                                           Field(Of Button)(f, "cmdSave").PerformClick()
                                           ' Deleting B first asks for confirmation, which Yes
                                           ' answers.
                                           messages.AddRange(Inner(Sub() ClickCell(g, "colDelete", RowOf(g, "colAbk", "B")), DialogResult.Yes))
                                           Field(Of Button)(f, "cmdExit").PerformClick()
                                       End Sub)
            ClickCell(Grid(view), "colEdit", RowOf(Grid(view), "colID", gid))
        End Using
        ' The messages come in click order: the duplicate, the empty long text, then the delete
        ' question.
        Assert.Equal({"Eintrag schon vorhanden. ", "Beide Eingabefelder müssen ausgefüllt sein. ", "Wollen Sie den Eintrag wirklich löschen?"}, messages)
        ' Only A remains stored, now with the edited long text, so B's deletion reached the
        ' database.
        Assert.Equal("A|Alpha neu", Query("select kbez || '|' || lbez from t_em_energie_gruppe_def where id = " & gid).Rows(0)(0))
        ' The tree view's grid shows the refreshed short names.
        Assert.Equal("A", Grid(view).Rows(RowOf(Grid(view), "colID", gid)).Cells("colKurzBez").Value)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub EinheitenListeUndBelegteEinheit()
        ' The unit list holds kWh, and the row below uses kWh once, for carrier 1.
        Dim eid = TestData.Insert("t_em_energie_einheiten_def", "id", "name", Unique("Einheit"), "beschr", "D02", "einheit", "kWh")
        TestData.Insert("t_em_energie_einheiten", "id", "eid", eid, "ent_id", 1, "einheit", "kWh", "faktor", 1.0)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(31, main)
        Using Answer(DialogResult.OK, Sub(f)
                                          Assert.Equal("Einheitenzuweisung", Field(Of Label)(f, "lbueberschrift").Text)
                                          Field(Of TextBox)(f, "tbadd").Text = "MWh"
                                          Field(Of TextBox)(f, "tbLangtext").Text = "Megawattstunden"
                                          Field(Of Button)(f, "cmdAdd").PerformClick()
                                          Dim g = Field(Of DataGridView)(f, "dgGruppe")
                                          ' The units are listed in order. The new MWh is appended
                                          ' after kWh.
                                          Assert.Equal({"kWh", "MWh"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colAbk").Value)))
                                          ' ColCnt is the number of uses: kWh is used once by the
                                          ' row inserted above, and MWh not at all.
                                          Assert.Equal({"1", "0"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("ColCnt").Value)))
                                          Field(Of Button)(f, "cmdExit").PerformClick()
                                      End Sub)
            ClickCell(Grid(view), "colEdit", RowOf(Grid(view), "colID", eid))
        End Using
        ' With only Add and Exit clicked, the stored list is comma-joined, kWh,MWh.
        Assert.Equal("kWh,MWh", Scalar("select einheit from t_em_energie_einheiten_def where id = " & eid))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub EinheitenBehaltenIhreLangbezeichnung()
        ' lbez holds the long names in the same order as einheit.
        Dim eid = TestData.Insert("t_em_energie_einheiten_def", "id", "name", Unique("Einheit"), "beschr", "D02", "einheit", "kWh", "lbez", "Kilowattstunden")
        Dim main As EMMain = Nothing
        Dim view = OpenNode(31, main)
        Using Answer(DialogResult.OK, Sub(f)
                                          Field(Of TextBox)(f, "tbadd").Text = "MWh"
                                          Field(Of TextBox)(f, "tbLangtext").Text = "Megawattstunden"
                                          Field(Of Button)(f, "cmdAdd").PerformClick()
                                          Dim g = Field(Of DataGridView)(f, "dgGruppe")
                                          Assert.Equal({"kWh|Kilowattstunden", "MWh|Megawattstunden"}, g.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("colAbk").Value & "|" & r.Cells("colLang").Value))
                                          Field(Of Button)(f, "cmdExit").PerformClick()
                                      End Sub)
            ClickCell(Grid(view), "colEdit", RowOf(Grid(view), "colID", eid))
        End Using
        ' Both lists grow together, so position n in einheit matches position n in lbez.
        Assert.Equal("kWh,MWh|Kilowattstunden,Megawattstunden", Scalar("select einheit || '|' || lbez from t_em_energie_einheiten_def where id = " & eid))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub EmissionsfaktorJeVersorger()
        Dim em = TestData.Insert("t_em_emission_def", "id", "name", Unique("Emission"), "beschr", "D03", "einheit", "kg/kWh")
        Dim versorger = TestData.Insert("t_em_versorger", "versorger_id", "name", Unique("Versorger"))
        Dim zaehler = TestData.NewZaehler(TestData.NewEbb(), 2)
        ' The meter ties the new supplier to carrier 6, the row whose colEdit opens the dialog
        ' below.
        TestData.Execute("update t_em_zaehler set versorger_id = @p0, energietraeger = 6 where zaehler_id = @p1", versorger, zaehler)
        ' A factor of another emission for the same supplier, carrier and year is not this emission's.
        Dim em2 = TestData.Insert("t_em_emission_def", "id", "name", Unique("Emission"), "beschr", "D03", "einheit", "kg/kWh")
        TestData.Insert("t_em_emission_versorger", "id", "ent_id", 6, "versorger_id", versorger, "em_id", em2, "jahr", 2011, "faktor", 0.9)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(34, main)
        ' The view is set to this emission and to the year 2011 before any row is edited.
        Field(Of ComboBox)(view, "cbGruppe").SelectedValue = em
        Field(Of ComboBox)(view, "cbAdresse").SelectedItem = 2011
        ' This reads every factor stored for this emission, supplier, carrier 6 and 2011. It
        ' returns a list, so a duplicated row would show.
        Dim faktor = Function() Query("select faktor from t_em_emission_versorger where em_id = " & em & " and versorger_id = " & versorger & " and ent_id = 6 and jahr = 2011").Rows.Cast(Of DataRow).Select(Function(r) CDbl(r(0))).ToList()
        Dim setFaktor = Sub(f As Form, wert As String, button As String)
                            Dim g = Field(Of DataGridView)(f, "dgEnergietraeger")
                            EditCell(g, RowOf(g, "colVersorgerID", versorger), "colFaktor", wert)
                            Field(Of Button)(f, button).PerformClick()
                        End Sub
        Dim messages As New List(Of String)
        ' Each value gets a fresh dialog. 0,3 and 0,35 use the decimal comma, abc is invalid, and
        ' an empty value comes last.
        For Each wert In {"0,3", "0,35", "abc", ""}
            Using Answer(DialogResult.OK, Sub(f)
                                              ' The dialog heading ends with the chosen year and
                                              ' the emission's name.
                                              Assert.EndsWith("Jahr 2011, Emission " & CStr(Scalar("select name from t_em_emission_def where id = " & em)), Field(Of Label)(f, "lbueberschrift").Text)
                                              ' The supplier appears once in the grid, although
                                              ' em2 also has a factor for it.
                                              Assert.Equal(1, Field(Of DataGridView)(f, "dgEnergietraeger").Rows.Cast(Of DataGridViewRow).Count(Function(r) CInt(r.Cells("colVersorgerID").Value) = versorger))
                                              messages.AddRange(Inner(Sub() setFaktor(f, wert, "cmdSave")))
                                              Field(Of Button)(f, "cmdExit").PerformClick()
                                          End Sub)
                ClickCell(Grid(view), "colEdit", RowOf(Grid(view), "colID", 6))
            End Using
            ' The first save stores 0.3 as one row.
            If wert = "0,3" Then Assert.Equal({0.3}, faktor())
            ' The second save replaces it: one row with 0.35, not two rows.
            If wert = "0,35" Then Assert.Equal({0.35}, faktor())
        Next
        ' Only abc raises a message; the empty value is saved silently.
        Assert.Equal({"Fehler beim speichern. Ungültiger Faktor: abc"}, messages)
        ' Saving an empty factor leaves no stored row for this emission.
        Assert.Empty(faktor())
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub D05_MonatswerteUndOrtKopieren()
        Dim adresse = Unique("HGT")
        For jahr = 2014 To 2016
            ' One address gets three years, each with hgt 3000 + year (e.g. 5015 for 2015) and
            ' monthly values 1 to 12.
            TestData.Insert("t_em_hgt", "id", "adrhg", adresse, "ort", adresse, "jahr", jahr, "hgt", 3000 + jahr, "bundesland", "OÖ",
                            "jan", 1.0, "feb", 2.0, "mar", 3.0, "apr", 4.0, "mai", 5.0, "jun", 6.0, "jul", 7.0, "aug", 8.0, "sep", 9.0, "okt", 10.0, "nov", 11.0, "dez", 12.0)
        Next
        Dim neu = Unique("HGT")
        Dim main As EMMain = Nothing
        Dim view = OpenNode(5, main)
        Field(Of ComboBox)(view, "cbAdresse").SelectedValue = adresse
        ' The year filter 2015 makes row 0 of the view that year's row.
        Field(Of ComboBox)(view, "cbGruppe").SelectedValue = "2015"
        Dim messages As New List(Of String)
        Dim copy = Sub(f As Form)
                       Assert.Equal(adresse, Field(Of TextBox)(f, "tbOrt").Text)
                       ' With no new address entered, the copy first asks for confirmation and
                       ' then asks for an address.
                       messages.AddRange(Inner(Sub() Field(Of Button)(f, "Button1").PerformClick(), DialogResult.Yes))
                       Field(Of TextBox)(f, "tbNeuerOrt").Text = adresse
                       ' A new name equal to the existing address is refused as already present.
                       messages.AddRange(Inner(Sub() Field(Of Button)(f, "Button1").PerformClick(), DialogResult.Yes))
                       Field(Of TextBox)(f, "tbNeuerOrt").Text = neu
                       Field(Of NumericUpDown)(f, "vonJahr").Value = 2014
                       Field(Of NumericUpDown)(f, "bisJahr").Value = 2015
                       ' A fresh name with the years 2014 to 2015 succeeds, and 2016 stays out of
                       ' the copy.
                       messages.AddRange(Inner(Sub() Field(Of Button)(f, "Button1").PerformClick(), DialogResult.Yes))
                       Field(Of Button)(f, "Button2").PerformClick()
                   End Sub
        Using Answer(DialogResult.OK, Sub(f)
                                          ' The 2015 row opens with March 3, May 5 and December
                                          ' 12.
                                          Assert.Equal("3,5,12", Field(Of TextBox)(f, "tbMar").Text & "," & Field(Of TextBox)(f, "tbMai").Text & "," & Field(Of TextBox)(f, "tbDezember").Text)
                                          ' Save stays disabled until a value changes, and it is
                                          ' disabled again after saving.
                                          Assert.False(Field(Of Button)(f, "cmdSave").Enabled)
                                          Field(Of TextBox)(f, "tbMar").Text = "3,5"
                                          Field(Of Button)(f, "cmdSave").PerformClick()
                                          Assert.False(Field(Of Button)(f, "cmdSave").Enabled)
                                          ' The copy form opens from inside the edit dialog and is
                                          ' handled by copy.
                                          Inner(Sub() Field(Of Button)(f, "cmdCopyHGT").PerformClick(), onForm:=copy)
                                          Field(Of Button)(f, "cmdExit").PerformClick()
                                      End Sub)
            ClickCell(Grid(view), "colEdit", 0)
        End Using
        Assert.Equal(3.5, CDbl(Scalar("select mar from t_em_hgt where adrhg = '" & adresse & "' and jahr = 2015")))
        ' Only 2015 was edited; 2014 keeps March 3.
        Assert.Equal(3.0, CDbl(Scalar("select mar from t_em_hgt where adrhg = '" & adresse & "' and jahr = 2014")))
        Assert.Equal({"Wollen Sie die Daten wirklich kopieren?", "Bitte füllen Sie eine neue HGT-Adresse aus",
                      "Wollen Sie die Daten wirklich kopieren?", "Es gibt bereits eine Adresse mit dieser Bezeichnung (" & adresse & ")",
                      "Wollen Sie die Daten wirklich kopieren?", "Das Anlegen der neuen Adresse war erfolgreich."}, messages)
        ' Each row becomes one space-joined string. Convert.ToString uses the current culture, so
        ' 3.5 reads as 3,5.
        Dim kopiert = Query("select jahr, ort, hgt, mar, bundesland, externalsource from t_em_hgt where adrhg = '" & neu & "' order by jahr").Rows.Cast(Of DataRow).
            Select(Function(r) String.Join(" ", r.ItemArray.Select(Function(v) Convert.ToString(v)))).ToList()
        ' The copy carries 2015's saved 3,5, the original hgt values and Bundesland, and sets
        ' externalsource to FromCopy.
        Assert.Equal({"2014 " & neu & " 5014 3 OÖ FromCopy", "2015 " & neu & " 5015 3,5 OÖ FromCopy"}, kopiert)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub HgtOrtNachBundeslandUndBezirk()
        Watch()
        Dim land = Unique("Land")
        Dim orte = {Unique("Ort"), Unique("Ort"), Unique("Ort")}
        ' Two places lie in one Land (Nord and Süd), and a third lies in another Land, also Nord.
        TestData.Insert("t_em_hgt", "id", "adrhg", orte(0), "ort", orte(0), "jahr", 2015, "bundesland", land, "bezirk", "Nord")
        TestData.Insert("t_em_hgt", "id", "adrhg", orte(1), "ort", orte(1), "jahr", 2015, "bundesland", land, "bezirk", "Süd")
        TestData.Insert("t_em_hgt", "id", "adrhg", orte(2), "ort", orte(2), "jahr", 2015, "bundesland", Unique("Land"), "bezirk", "Nord")
        Dim typ = NewEbbTyp()
        Dim pool = OpenPool()
        ' This simulates a right click on the building type's node before its context-menu entry
        ' cmsAdd is clicked.
        Invoke(Tree(pool), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(NodeOf(Of EbbTypNode)(pool, typ), MouseButtons.Right, 1, 0, 0))
        Dim listed As New List(Of String)
        Dim messages As New List(Of String)
        Dim zuweisung = Sub(f As Form)
                            Dim g = Field(Of DataGridView)(f, "dgZuweisung")
                            Field(Of ComboBox)(f, "cmbBundesland").SelectedValue = land
                            ' Choosing the Land limits the districts to its own, listed after the
                            ' placeholder.
                            Assert.Equal({"Bitte wählen", "Nord", "Süd"}, Field(Of ComboBox)(f, "cmbBezirk").Items.Cast(Of DataRowView).Select(Function(r) CStr(r("bezirk"))))
                            ' Of the test's places, only the two in the chosen Land are listed, in
                            ' name order. The other Land's Nord place is not.
                            listed.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colOrt").Value)).Where(Function(o) orte.Contains(o)))
                            Field(Of ComboBox)(f, "cmbBezirk").SelectedValue = "Süd"
                            listed.Add("|")
                            ' With Süd chosen, the grid lists just the Süd place.
                            listed.AddRange(g.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells("colOrt").Value)))
                            ' Assigning row 0 reports success, and the building dialog's cbHgt
                            ' then holds that place.
                            messages.AddRange(Inner(Sub() ClickCell(g, "colZuw", 0)))
                        End Sub
        Using Answer(DialogResult.OK, Sub(f)
                                          messages.AddRange(Inner(Sub() Field(Of Button)(f, "cmdHGTZuw").PerformClick(), onForm:=zuweisung))
                                          listed.Add(CStr(Field(Of ComboBox)(f, "cbHgt").SelectedValue))
                                          f.Close()
                                      End Sub)
            Field(Of ToolStripMenuItem)(pool, "cmsAdd").PerformClick()
        End Using
        ' The expected list is the two places sorted, the divider, the Süd place alone, and the
        ' Süd place again as the value of cbHgt.
        Assert.Equal(orte.Take(2).OrderBy(Function(o) o).Concat({"|", orte(1), orte(1)}), listed)
        Assert.Equal({"Zuweisung erfolgreich"}, messages)
        Assert.Empty(ThreadErrors)
        Close(pool)
    End Sub

    <Fact>
    Public Sub BezugsgroessenBearbeitenUndLoeschen()
        Watch()
        Dim liegid = NewLiegenschaft()
        Dim ebb = NewEbbOnProperty(NewEbbTyp(), liegid)
        ' gross 500 m², net 350 m², of which 275 m² heated, and a second property with gross 300 m², net 150 m²:
        ' Bezugsgröße 1 prefills 800 / 500 * 275
        Dim geschoss = liegid & "-001-001"
        TestData.Execute("insert into qrr_geschossflaeche (rkv_id, geschossflaeche) values (@p0, '500')", geschoss)
        ' The first storey has rooms of 275 m² and 75 m².
        TestData.Execute("insert into qrr_raum (rkv_id, flaeche) values (@p0, 275), (@p1, 75)", geschoss & "-0001", geschoss & "-0002")
        Dim liegid2 = NewLiegenschaft()
        TestData.Insert("t_em_ebb_rkv", "id", "ebb_id", ebb, "lieg_id", liegid2, "obj_id", "001")
        TestData.Execute("insert into qrr_geschossflaeche (rkv_id, geschossflaeche) values (@p0, '300')", liegid2 & "-001-001")
        TestData.Execute("insert into qrr_raum (rkv_id, flaeche) values (@p0, 150)", liegid2 & "-001-001-0001")
        TestData.Execute("insert into t_items_area (rkv_id) values (@p0)", liegid2 & "-001-001-0001")
        TestData.Execute("insert into t_items_area (rkv_id) values (@p0), (@p1)", geschoss & "-0001", geschoss & "-0002")
        ' Only the 275 m² room gets a 100 % energy-area share, so the 75 m² room stays out of the
        ' heated area.
        TestData.Execute("insert into t_em_energieflaechen (rkv_id, bereichsid, percent) values (@p0, 1, 100)", geschoss & "-0001")
        ' Bezugsgröße 6 has two entries: 2020 with an end date, and 2021 open-ended.
        Dim erste = TestData.Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 6, "ebb_id", ebb, "menge", 3.0, "datumvon", "202001010000", "datumbis", "202012310000")
        Dim zweite = TestData.Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 6, "ebb_id", ebb, "menge", 3.2, "datumvon", "202101010000", "datumbis", "")
        Dim typ = CInt(Scalar("select typ_id from t_em_ebb where ebb_id = " & ebb))
        Dim pool = OpenPool()
        ' This is the pool grid of the building's type, whose colCnt cell opens the dialog.
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Dim messages As New List(Of String)
        Using Answer(DialogResult.OK, Sub(f)
                                          Dim g = Field(Of DataGridView)(f, "dgBezug")
                                          Field(Of ComboBox)(f, "cbBezug").SelectedValue = 1
                                          ' The prefilled amount shows two decimals and a decimal
                                          ' comma.
                                          Assert.Equal("440,00", Field(Of TextBox)(f, "tbMenge").Text)
                                          ' The stored datumvon 202001010000 appears in the grid
                                          ' as the date 01.01.2020.
                                          Assert.Equal("01.01.2020", CStr(g.Rows(RowOf(g, "colID", erste)).Cells("colCalendar").Value))
                                          EditCell(g, RowOf(g, "colID", erste), "colMenge", "3,4")
                                          EditCell(g, RowOf(g, "colID", erste), "colKommentar", "Zubau")
                                          Field(Of Button)(f, "cmdSave").PerformClick()
                                          messages.AddRange(Inner(Sub() ClickCell(g, "colDelete", RowOf(g, "colID", zweite)), DialogResult.Yes))
                                          ' The deleted entry leaves the grid at once.
                                          Assert.Equal(-1, RowOf(g, "colID", zweite))
                                          Field(Of Button)(f, "cmdExit").PerformClick()
                                      End Sub)
            ClickCell(grid, "colCnt", RowOf(grid, "colEbbId", ebb))
        End Using
        Assert.Equal({"Wollen Sie den Eintrag wirklich löschen?"}, messages)
        ' The edit is stored (read back as 3.4 with a point) together with the comment, and both
        ' dates are unchanged.
        Assert.Equal("3.4 Zubau 202001010000 202012310000", Query("select menge || ' ' || kommentar || ' ' || datumvon || ' ' || datumbis from t_em_zuw_bezgr_ebb where id = " & erste).Rows(0)(0))
        Assert.Equal(0L, Scalar("select count(*) from t_em_zuw_bezgr_ebb where id = " & zweite))
        Assert.Empty(ThreadErrors)
        Close(pool)
    End Sub

    <Fact>
    Public Sub JahrAuswahlUmsHeutigeJahr()
        Watch()
        Dim main = Plugin.Open()
        Dim jahre As List(Of String) = Nothing
        Using Answer(DialogResult.Cancel, Sub(f)
                                              jahre = Field(Of ComboBox)(f, "cmbJahr").Items.Cast(Of String).ToList()
                                              f.Close()
                                          End Sub)
            Field(Of Button)(main, "btnPreisCalc").PerformClick()
        End Using
        ' The list holds 21 years as strings, from ten before to ten after the current year.
        Assert.Equal(Enumerable.Range(Today.Year - 10, 21).Select(Function(j) CStr(j)), jahre)
        Assert.Empty(ThreadErrors)
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub MassnahmenBearbeitenSpeichernLoeschen()
        Watch()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim zaehler = TestData.NewZaehler(ebb)
        Dim massnahme = TestData.Insert("t_em_massnahmen_liegenschaft", "autoid", "ebbid", ebb, "massnahme", "Dämmung")
        ' One measure is edited and the other is deleted.
        Dim weg = TestData.Insert("t_em_massnahmen_liegenschaft", "autoid", "ebbid", ebb, "massnahme", "verworfen")
        Dim pool = OpenPool()
        Dim meters = OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebb))
        Dim nr = CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & zaehler))
        Dim messages As New List(Of String)
        Dim pickMeter = Sub(f As Form)
                            Dim auswahl = All(Of DataGridView)(f).Single()
                            auswahl.CurrentCell = auswahl.Rows(RowOf(auswahl, "colZaehlerNr", nr)).Cells("colZaehlerNr")
                            All(Of Button)(f).Single(Function(b) b.Text = "Übernehmen").PerformClick()
                        End Sub
        Using Answer(DialogResult.OK, Sub(f)
                                          Dim g = Field(Of DataGridView)(f, "dgMassnahmen")
                                          ' Adding a measure while its text is empty is refused.
                                          messages.AddRange(Inner(Sub() Field(Of Button)(f, "cmdAddMassnahme").PerformClick()))
                                          ' An edit made before a measure is deleted is kept for the save.
                                          EditCell(g, RowOf(g, "colAutoID", massnahme), "colRang", "1")
                                          messages.AddRange(Inner(Sub() ClickCell(g, "colDelete", RowOf(g, "colAutoID", weg)), DialogResult.Yes))
                                          Dim row = RowOf(g, "colAutoID", massnahme)
                                          EditCell(g, row, "colJahr", "2024")
                                          EditCell(g, row, "colEinsparpotential", "1250,5")
                                          EditCell(g, row, "colKategorie", "Gebäudehülle")
                                          ' The meter picker is answered by selecting the meter's
                                          ' row and clicking Übernehmen.
                                          Inner(Sub() ClickCell(g, "colImgZaehler", row), onForm:=pickMeter)
                                          ' The meter cell shows the chosen meter's number and
                                          ' name joined by " / ".
                                          Assert.Equal(nr & " / " & CStr(Scalar("select zaehler_name from t_em_zaehler where zaehler_id = " & zaehler)), g.Rows(row).Cells("colZaehlerID").FormattedValue)
                                          EditCell(g, row, "colAnmerkung", "Nordseite")
                                          ' Closing with unsaved changes asks to save them first,
                                          ' and Yes stores them.
                                          messages.AddRange(Inner(Sub() Field(Of Button)(f, "Button1").PerformClick(), DialogResult.Yes))
                                      End Sub)
            Field(Of Button)(meters, "cmdMassnahmen").PerformClick()
        End Using
        ' The expected messages are the add refusal, the delete question, the unsaved-data
        ' question and the save confirmation.
        Assert.Equal({"Die Massnahme muss ausgefüllt werden.", "Wollen Sie die Massnahme wirklich löschen?",
                      "Daten wurden noch nicht gespeichert." & vbCrLf & "Wollen Sie die Daten vorher speichern?", "Speichern erfolgreich"}, messages)
        Dim saved = Query("select rang, jahr, einsparpotential, kategorie, zaehlerid, anmerkung, chuid from t_em_massnahmen_liegenschaft where autoid = " & massnahme).Rows(0)
        ' The rang 1 set before the delete survived the save, and zaehlerid is the picked meter.
        Assert.Equal({"1", "2024", "1250,5", "Gebäudehülle", CStr(zaehler), "Nordseite", "1"}, saved.ItemArray.Select(Function(v) Convert.ToString(v)))
        Assert.Equal(0L, Scalar("select count(*) from t_em_massnahmen_liegenschaft where autoid = " & weg))
        Assert.Empty(ThreadErrors)
        Close(pool)
    End Sub

    <Fact>
    Public Sub FarbenDerVerbrauchseingabe()
        Watch()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim zaehler = TestData.NewZaehler(ebb)
        Dim pool = OpenPool()
        Dim meters = OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebb))
        Dim zaehlerGrid = Field(Of DataGridView)(meters, "dgZaehler")
        Dim verbrauch As FVerbrauch = Nothing
        Using New Dialogs()
            ' The colDatum cell of the meter's row opens its consumption list, in which cmdAdd
            ' opens the entry form.
            ClickCell(zaehlerGrid, "colDatum", RowOf(zaehlerGrid, "colZaehlerID", zaehler))
            verbrauch = All(Of FVerbrauch)(meters).Single()
            Field(Of Button)(verbrauch, "cmdAdd").PerformClick()
        End Using
        ' The entry form is looked up among the children of the consumption list's parent.
        Dim eingabe = All(Of FVerbrauchEdit)(verbrauch.Parent).Single()
        Dim chosen = Drawing.Color.FromArgb(255, 10, 120, 200)
        Dim shown As Drawing.Color
        Dim messages As New List(Of String)
        Using Answer(DialogResult.OK, Sub(f)
                                          Dim farben = All(Of ucColor)(f).Single()
                                          ' The defaults are set first, so only color1 differs
                                          ' from them afterwards.
                                          Field(Of Button)(farben, "cmdDefaultColorSetzen").PerformClick()
                                          ' The colour dialog is preset, so the pick returns
                                          ' exactly this colour.
                                          Field(Of ColorDialog)(farben, "ColorDialog1").Color = chosen
                                          Inner(Sub() Field(Of Button)(farben, "cmdFarbauswahl1").PerformClick())
                                          shown = Field(Of TextBox)(farben, "tbFarbe1").BackColor
                                          Field(Of Button)(farben, "cmdSave").PerformClick()
                                          ' Saving disables save until the next change.
                                          Assert.False(Field(Of Button)(farben, "cmdSave").Enabled)
                                          messages.AddRange(Inner(Sub() Field(Of Button)(farben, "cmdExit").PerformClick()))
                                      End Sub)
            Field(Of Button)(eingabe, "cmdColorDlg").PerformClick()
        End Using
        Assert.Equal(chosen.ToArgb(), shown.ToArgb())
        ' Closing after the save reports that the form must be reloaded.
        Assert.Equal({"Formular muss neu geladen werden."}, messages)
        Dim row = Query("select color1, color2, selectedcolor from t_em_color where uid = 1").Rows(0)
        ' color1 is stored as the HTML form of the pick. color2 and selectedcolor read Cornsilk
        ' and White after the default button.
        Assert.Equal({Drawing.ColorTranslator.ToHtml(chosen), "Cornsilk", "White"}, row.ItemArray.Select(Function(v) CStr(v)))
        Assert.Empty(ThreadErrors)
        Close(pool)
    End Sub

    <Fact>
    Public Sub LeserSiehtMassnahmenOhneAendern()
        Watch()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim massnahme = TestData.Insert("t_em_massnahmen_liegenschaft", "autoid", "ebbid", ebb, "massnahme", "Dämmung")
        ' The pool is opened without write rights.
        Dim pool = OpenPool(allowWrite:=False)
        Dim meters = OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebb))
        Dim state As New List(Of Boolean)
        Using Answer(DialogResult.OK, Sub(f)
                                          Dim g = Field(Of DataGridView)(f, "dgMassnahmen")
                                          state.Add(g.Columns.Contains("colDelete"))
                                          state.Add(Field(Of Button)(f, "cmdAddMassnahme").Enabled)
                                          EditCell(g, RowOf(g, "colAutoID", massnahme), "colAnmerkung", "gelesen")
                                          state.Add(Field(Of Button)(f, "cmdSave").Enabled)
                                          Field(Of Button)(f, "Button1").PerformClick()
                                      End Sub)
            Field(Of Button)(meters, "cmdMassnahmen").PerformClick()
        End Using
        ' In read-only mode there is no delete column, add is disabled, and an edit does not
        ' enable save.
        Assert.Equal({False, False, False}, state)
        ' Closing through Button1 stored nothing, so anmerkung is still NULL.
        Assert.True(IsDBNull(Scalar("select anmerkung from t_em_massnahmen_liegenschaft where autoid = " & massnahme)))
        Assert.Empty(ThreadErrors)
        Close(pool)
    End Sub

    <Fact>
    Public Sub VersorgerdetailsUndArtikelnamen()
        Dim versorger = TestData.Insert("t_em_versorger", "versorger_id", "name", Unique("Versorger"), "name2", "Netz GmbH")
        Dim name = CStr(Scalar("select name from t_em_versorger where versorger_id = " & versorger))
        Dim artikel = TestData.Insert("t_em_artikel", "artikel_id", "gruppe", 10, "kurzname", Unique("A"), "name", "Arbeit")
        Dim main As EMMain = Nothing
        Dim view = OpenNode(6, main)
        Dim errors As New List(Of String)
        Dim messages As New List(Of String)
        Using Answer(DialogResult.OK, Sub(f)
                                          Dim provider = Field(Of ErrorProvider)(f, "Error1")
                                          ' The dialog shows the stored name2 in tbZusatz.
                                          Assert.Equal("Netz GmbH", Field(Of TextBox)(f, "tbZusatz").Text)
                                          Field(Of TextBox)(f, "tbFirmenname").Text = ""
                                          ' An empty company name puts an error on tbFirmenname.
                                          Field(Of Button)(f, "cmdSave").PerformClick()
                                          errors.Add(provider.GetError(Field(Of TextBox)(f, "tbFirmenname")))
                                          Field(Of TextBox)(f, "tbFirmenname").Text = name
                                          Field(Of ComboBox)(f, "cbPlz").Text = "40A0"
                                          ' A postcode with a letter puts an error on cbPlz.
                                          Field(Of Button)(f, "cmdSave").PerformClick()
                                          errors.Add(provider.GetError(Field(Of ComboBox)(f, "cbPlz")))
                                          Field(Of ComboBox)(f, "cbPlz").Text = "4020"
                                          ' The factor is typed with a decimal comma and read back
                                          ' from the database as 1,05.
                                          Field(Of TextBox)(f, "tbGasHeizwertanpassungsfaktor").Text = "1,05"
                                          Field(Of ComboBox)(f, "cbBranche").SelectedValue = "Netzbetreiber"
                                          Field(Of Button)(f, "cmdSave").PerformClick()

                                          ' Adding an article with none chosen and no supplier
                                          ' text is refused.
                                          messages.AddRange(Inner(Sub() Field(Of Button)(f, "cmdHinzufuegen").PerformClick()))
                                          Field(Of ComboBox)(f, "cbArtikelname").SelectedValue = artikel
                                          ' Choosing the article prefills the supplier text,
                                          ' ending with " / Arbeit".
                                          Assert.EndsWith(" / Arbeit", Field(Of TextBox)(f, "tbArtikelnameDesVersorgers").Text)
                                          Field(Of TextBox)(f, "tbArtikelnameDesVersorgers").Text = "Arbeitspreis HT"
                                          Field(Of Button)(f, "cmdHinzufuegen").PerformClick()
                                          Dim g = Field(Of DataGridView)(f, "dgArtikel")
                                          ' The article text is renamed in the grid after adding,
                                          ' and the save stores the new name.
                                          EditCell(g, RowOf(g, "colWiLong", "Arbeitspreis HT"), "colWiLong", "Arbeitspreis Hochtarif")
                                          Field(Of Button)(f, "cmdSave").PerformClick()
                                          Field(Of Button)(f, "cmdExit").PerformClick()
                                      End Sub)
            ClickCell(Grid(view), "colEdit", RowOf(Grid(view), "colID", versorger))
        End Using
        Assert.Equal({"Firmenname muss eingegeben werden.", "PLZ muss numerisch sein"}, errors)
        Assert.Equal({"Artikelname des Versorgers muss ausgefüllt sein und ein Artikelname muss ausgewählt werden."}, messages)
        Dim saved = Query("select name, name2, plz, branche, gasheizwertverbrauchsanpassungsfaktor from t_em_versorger where versorger_id = " & versorger).Rows(0)
        Assert.Equal({name, "Netz GmbH", "4020", "Netzbetreiber", "1,05"}, saved.ItemArray.Select(Function(v) Convert.ToString(v)))
        Assert.Equal("Arbeitspreis Hochtarif", Scalar("select av_name from t_em_artikel_text where versorger_id = " & versorger & " and artikel_id = " & artikel))
        ' The view's grid shows the saved Branche.
        Assert.Equal("Netzbetreiber", Grid(view).Rows(RowOf(Grid(view), "colID", versorger)).Cells("colBranche").Value)

        Using Answer(DialogResult.Yes, Sub(f)
                                           Dim g = Field(Of DataGridView)(f, "dgArtikel")
                                           messages.AddRange(Inner(Sub() ClickCell(g, "colDelete", 0), DialogResult.Yes))
                                           Assert.Equal(0, g.Rows.Count)
                                           Field(Of Button)(f, "cmdExit").PerformClick()
                                       End Sub)
            ' The lnkSpalte cell opens the supplier's article list.
            ClickCell(Grid(view), "lnkSpalte", RowOf(Grid(view), "colID", versorger))
        End Using
        Assert.Equal("Wollen Sie wirklich löschen?", messages.Last())
        ' The confirmed delete removed the supplier's article text from the database.
        Assert.Equal(0L, Scalar("select count(*) from t_em_artikel_text where versorger_id = " & versorger))
        CloseMain(main)
    End Sub

End Class
