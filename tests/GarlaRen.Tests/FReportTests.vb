Imports GarlaRen
Imports Excel = Microsoft.Office.Interop.Excel

' The report window's own reports, run from the pool's report window.
Public Class FReportTests

    <Fact>
    Public Sub Emission()
        ' The carrier's name is what FindCell looks for below to reach this carrier's row on the
        ' sheet.
        Dim carrier = Unique("Träger")
        Dim ent = Insert("t_em_energie", "ent_id", "name", carrier, "kurzbez", "TR", "einheit", "kWh", "en_art", "W")
        ' The emission factor 0.2 applies to this carrier in 2020. With the 25000 consumed below,
        ' 25000 × 0.2 = 5000, and the assertion expects the sheet to show that as 5.0.
        Insert("t_em_emission", "id", "em_id", 5, "ent_id", ent, "jahr", 2020, "faktor", 0.2)
        Dim ebb = NewEbb()
        ' The fourth argument is the amount consumed, as SchnelleUebersicht reads it back under
        ' verbrauch. The expected 5.0 comes from 25000 × 0.2; it does not come from the 5000.
        Consumption(NewMeter(ebb, ent), ebb, 2020, 25000, 5000)
        Dim sheet = Run({ebb}, "cmdEmission", "Export erfolgreich.")
        Dim row = FindCell(sheet, carrier).Row
        ' The checked value is the cell where the carrier's row meets the column headed with the
        ' year.
        Dim col = FindCell(sheet, "2020").Col
        Assert.Equal(5.0, CDbl(Cell(sheet, row, col)))
        ' The label of the total line sits in the first column.
        Assert.Equal(1, FindCell(sheet, "Gesamt:").Col)
    End Sub

    <Fact>
    Public Sub EveryYearOfACarrierIsShown()
        Dim carrier = Unique("Träger")
        Dim ent = Insert("t_em_energie", "ent_id", "name", carrier, "kurzbez", "TR", "einheit", "kWh", "en_art", "W")
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, ent)
        ' Each year gets its own factor and its own consumption, both 25000 × 0.2. So the two year
        ' columns must each read 5.0 on the carrier's single row.
        For Each jahr In {2020, 2021}
            Insert("t_em_emission", "id", "em_id", 5, "ent_id", ent, "jahr", jahr, "faktor", 0.2)
            Consumption(z, ebb, jahr, 25000, 5000)
        Next
        Dim sheet = Run({ebb}, "cmdEmission", "Export erfolgreich.")
        Dim row = FindCell(sheet, carrier).Row
        Assert.Equal({5.0, 5.0}, {"2020", "2021"}.Select(Function(j) CDbl(Cell(sheet, row, FindCell(sheet, j).Col))))
    End Sub

    <Fact>
    Public Sub SchnelleUebersicht()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Consumption(z, ebb, 2020, 700, 140)
        ' The overview lists meters by zaehler_nr rather than by id, so the number is read back to
        ' pick the row.
        Dim nr = CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & z))
        Dim rows As DataTable = Nothing
        ' No buildings are ticked and no message is expected. The read callback opens the FReports
        ' viewer and takes the DataTable bound to its only grid.
        Run({}, "cmdZaehlerbericht", Nothing, 2020, read:=Sub(r)
                                                               Dim viewer = OpenForm(Of TORTERIO.BLL.DRARALIO.FReports)()
                                                               rows = DirectCast(All(Of DataGridView)(viewer).Single().DataSource, DataTable)
                                                           End Sub)
        ' Exactly one row must carry this meter number, and its verbrauch is the 700 booked for
        ' 2020.
        Dim found = rows.Select("zaehler_nr = '" & nr & "'").Single()
        Assert.Equal(700.0, CDbl(found("verbrauch")))
    End Sub

    <Fact>
    Public Sub Zaehlerabfrage()
        Dim gruppe = Unique("Gruppe"), typ = Unique("Typ")
        Dim ebb = NewEbb(NewTyp(typ, gruppe))
        ' The number typed into tbZaehler is the stored zaehler_nr of a new meter on ebb.
        Dim nr = CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & NewZaehler(ebb)))
        Dim shown As String = Nothing
        Run({}, "cmdZaehler", Nothing, prepare:=Sub(r) Field(Of TextBox)(r, "tbZaehler").Text = nr,
            read:=Sub(r) shown = Field(Of Label)(r, "lbZaehler").Text)
        ' Only the start of the label is checked: the building id and the group, then the type,
        ' each ended by a line feed (Chr(10)).
        Assert.StartsWith(ebb & " " & gruppe & Chr(10) & typ & Chr(10), shown)
    End Sub

    <Fact>
    Public Sub EbbAbfrage()
        Dim name = Unique("EBB"), typ = Unique("Typ")
        Dim ebb = NewEbb(NewTyp(typ, "Verwaltung"), name)
        Dim shown As String = Nothing
        Run({}, "cmdEBBID", Nothing, prepare:=Sub(r) Field(Of TextBox)(r, "tbEBBID").Text = CStr(ebb),
            read:=Sub(r) shown = Field(Of Label)(r, "lbEbbID").Text)
        ' For a building id the label shows the type, a line feed, then the building's name.
        Assert.Equal(typ & Chr(10) & name, shown)
    End Sub

    <Fact>
    Public Sub DoppelteBezugsgroessen()
        Dim ebb = NewEbb()
        ' These are two allocations of Bezugsgröße 1 to the same building, both from the same
        ' date, with amounts 800 and 850.
        Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 1, "ebb_id", ebb, "menge", 800.0, "datumvon", "201901010000")
        Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 1, "ebb_id", ebb, "menge", 850.0, "datumvon", "201901010000")
        Dim sheet = Run({}, "cmdBezugsgroessen", Nothing)
        Dim row = FindCell(sheet, CStr(ebb), 1).Row
        ' Both duplicates must reach the building's row. Columns 4 and 5 together give 800 + 850 =
        ' 1650, so neither allocation is lost.
        Assert.Equal(1650.0, CDbl(Cell(sheet, row, 4)) + CDbl(Cell(sheet, row, 5)))
        ' Column 6 keeps datumvon as the raw stored string.
        Assert.Equal("201901010000", Cell(sheet, row, 6))
    End Sub

    <Fact>
    Public Sub Ueberpruefungsreport()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        ' The meter stays open (empty datum_ende), its last consumption date is 31.12.2020, and
        ' consumption is booked for 2020 only.
        Execute("update t_em_zaehler set datum_ende = '', datum_lverbrauch = '20201231' where zaehler_id = @p0", z)
        Consumption(z, ebb, 2020, 100, 20)
        ' For 2020 to 2021, row 2 is 2020 with data present (Ja). Row 3 is 2021 without data
        ' (Nein) and names the meter in column 11.
        Dim sheet = Run({ebb}, "cmdUeberpruefungsreport", "Erfolgreich", 2020, 2021)
        Assert.Equal("Vorhanden J/N", Cell(sheet, 1, 2))
        Assert.Equal(2020, CInt(Cell(sheet, 2, 1)))
        Assert.Equal("Ja", Cell(sheet, 2, 2))
        Assert.Equal(2021, CInt(Cell(sheet, 3, 1)))
        Assert.Equal("Nein", Cell(sheet, 3, 2))
        Assert.Equal(CStr(z), CStr(Cell(sheet, 3, 11)))
    End Sub

    <Fact>
    Public Sub ReportEbb()
        Dim ebb = NewEbb()
        ' The property id is built as 900000 plus the building id mod 100000. For example,
        ' building 123456 gives 923456, so each building gets its own property row.
        Dim lieg = CStr(900000 + ebb Mod 100000)
        Execute("insert into t_liegenschaft (liegid, wirtschaftskoerper, strasse, hausnr, plz, ort) values (@p0, 'Amtshaus', 'Hauptplatz', '1', '4020', 'Linz')", lieg)
        ' The t_em_ebb_rkv row and the liegid set below both point the building at this property,
        ' whose id Grunddaten shows in column 1.
        Insert("t_em_ebb_rkv", "id", "ebb_id", ebb, "lieg_id", lieg, "obj_id", "1")
        Execute("update t_em_ebb set adrhg = 'Linz-Stadt-60 (bis 2017 Linz)', liegid = @p0, objid = '1', strasse = 'Hauptplatz 1', plz = '4020', ort = 'Linz' where ebb_id = @p1", lieg, ebb)
        Dim z = NewMeter(ebb, 1, gruppe:=1)
        Dim tarif = NewTarif(1)
        ' Two years are booked on one meter and tariff, giving one Grunddaten row per year: 2020
        ' in row 2 and 2021 in row 3.
        Consumption(z, ebb, 2020, 50000, 4000, tarif)
        Consumption(z, ebb, 2021, 52000, 4200, tarif)
        Dim sheet = Run({ebb}, "cmdReportEBB", "Erfolgreich", 2020, 2021)
        Dim book = Excel.Application.Last.Workbooks(1)
        Assert.Equal("Grunddaten", sheet.Name)
        Assert.Equal(lieg, CStr(Cell(sheet, 2, 1)))
        Assert.Equal(ebb, CInt(Cell(sheet, 2, 5)))
        Assert.Equal(2020, CInt(Cell(sheet, 2, 8)))
        ' Column 15 holds the 2020 amount, 50000.
        Assert.Equal(50000.0, CDbl(Cell(sheet, 2, 15)))
        Assert.Equal(2021, CInt(Cell(sheet, 3, 8)))
        Dim summen As Excel.Worksheet = book.Worksheets(2)
        ' Row 2, column 2 of the second sheet holds the other 2020 value passed to Consumption,
        ' 4000.
        Assert.Equal(4000.0, CDbl(Cell(summen, 2, 2)))
        ' The annual sums are SUMPRODUCTs over the matching Grunddaten rows.
        Assert.Equal({50000.0, 50000.0, 4000.0}, {Cell(summen, 2, 3), Cell(summen, 2, 7), Cell(summen, 2, 8)}.Select(Function(v) CDbl(v)))
        Dim gebaeude As Excel.Worksheet = book.Worksheets("Gebäudeübersicht")
        ' Row 20 of Gebäudeübersicht titles the building as its bezeichnung followed by its id in
        ' brackets.
        Assert.Equal(Scalar("select bezeichnung from t_em_ebb where ebb_id = " & ebb) & " (" & ebb & ")", Cell(gebaeude, 20, 1))
        ' Cell C42 holds the last report year as text.
        Assert.Equal("2021", CStr(Cell(gebaeude, 42, 3)))
        Assert.Equal(Scalar("select name from t_em_energie where ent_id = 1"), Cell(gebaeude, 63, 1))
        Assert.Equal(2021, CInt(Cell(book.Worksheets(4), 37, 1)))
    End Sub

    <Fact>
    Public Sub JahresvergleichExterneDatenfreigabe()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 1, gruppe:=1)
        ' The meter's start date 20150301 reappears as 01.03.2015 in column 19.
        Execute("update t_em_zaehler set datum_beginn = '20150301' where zaehler_id = @p0", z)
        ' There are two readings for 2020 (December 1234 inserted first, June 600 second) and one
        ' reading for 2019 (1000).
        Insert("t_em_energie_externe_eingabe", "autoid", "zaehler_id", z, "jahr", 2020, "ablesedatum", "15.12.2020", "zaehlerstand", 1234.0)
        Insert("t_em_energie_externe_eingabe", "autoid", "zaehler_id", z, "jahr", 2020, "ablesedatum", "01.06.2020", "zaehlerstand", 600.0)
        Insert("t_em_energie_externe_eingabe", "autoid", "zaehler_id", z, "jahr", 2019, "ablesedatum", "14.12.2019", "zaehlerstand", 1000.0)
        Dim book = RunExport({ebb}, "cmdJahresvergleich", 2020, 0, "Jahresvergleich", DialogResult.No)
        Dim sheet = book.Workbook.Worksheets(1)
        Assert.Equal("EBB ID", sheet.Cells(1, 4).Text)
        Assert.Equal(ebb, CInt(sheet.Cells(2, 4).Value))
        Assert.Equal("01.03.2015", sheet.Cells(2, 19).Text)
        ' Column 24 shows 1234, not the June reading 600 of the same year.
        Assert.Equal(1234.0, CDbl(sheet.Cells(2, 24).Value))
        ' Column 27 carries the 2019 reading.
        Assert.Equal(1000.0, CDbl(sheet.Cells(2, 27).Value))
        ' Row 3 being empty shows the building produced a single data row.
        Assert.Null(sheet.Cells(3, 4).Value)
    End Sub

    <Fact>
    Public Sub JahresvergleichDataQuality()
        ' A throwaway building supplies the number for a property id in the 800000 range, e.g.
        ' 123456 gives 823456. The real building is created next.
        Dim lieg = CStr(800000 + NewEbb() Mod 100000)
        Dim ebb = NewEbb()
        Execute("update t_em_ebb set liegid = @p0 where ebb_id = @p1", lieg, ebb)
        Execute("insert into t_liegenschaft (liegid, wirtschaftskoerper) values (@p0, 'Schule')", lieg)
        Execute("insert into t_items_area (rkv_id) values (@p0)", lieg & "-001-001")
        NewMeter(ebb, 10)
        Dim book = RunExport({}, "cmdJahresvergleichDataQuality", 2020, 0, "Jahresvergleich", DialogResult.No)
        Dim sheet = book.Workbook.Worksheets(1)
        ' Every data row from 2 to the sheet's last used row is scanned, keeping those whose
        ' column 4 is this building.
        Dim rows = Enumerable.Range(2, sheet.Dimension.End.Row - 1).Where(Function(r) CInt(sheet.Cells(r, 4).Value) = ebb).ToList()
        Assert.Single(rows)
        ' The building must appear once, with its property id in column 3.
        Assert.Equal(lieg, sheet.Cells(rows(0), 3).Text)
    End Sub

    ' The rules the report window's own reports rest on.

    <Fact>
    Public Sub ChecksTheYearsAndTheSelection()
        ' Two plain buildings are created for the selection, plus one building each under two
        ' types that share the group name gruppe.
        Dim ebbs = {NewEbb(), NewEbb()}
        Dim gruppe = Unique("Gruppe")
        Dim typ = NewTyp(gruppe, gruppe)
        NewEbb(typ) : NewEbb(NewTyp(Unique("Untertyp"), gruppe))
        ' Each wrong input returns no sheet and shows its own message. Here the start year lies
        ' after the end year.
        Assert.Null(Run({ebbs(0)}, "cmdReportEBB", "Startjahr muss kleinergleich dem Endjahr sein.", 2021, 2020))
        ' Here no building or type is ticked.
        Assert.Null(Run({}, "cmdReportEBB", "Bitte wählen Sie eine EBB-Bereich aus.", 2020, 2021))
        ' Here two buildings are ticked.
        Assert.Null(Run(ebbs, "cmdReportEBB", "Bitte nur einen EBB-auswählen", 2020, 2021))
        ' Here only the type typ is ticked, and the assertion shows it still counts as more than
        ' one building.
        Assert.Null(Run({}, "cmdReportEBB", "Bitte nur einen EBB-auswählen", 2020, 2021, typs:={typ}))
        Dim templates = TORTERIO.PlugInLib.PlugInManager.AppDataPath
        ' Pointing AppDataPath at the temp folder leaves the report without its template.
        TORTERIO.PlugInLib.PlugInManager.AppDataPath = IO.Path.GetTempPath()
        Try
            Assert.Null(Run({ebbs(0)}, "cmdReportEBB", "Keine Vorlage vorhanden!", 2020, 2021))
        Finally
            ' The path is restored in Finally, so a failing assertion cannot leave later tests
            ' without templates.
            TORTERIO.PlugInLib.PlugInManager.AppDataPath = templates
        End Try
    End Sub

    <Fact>
    Public Sub TickedTypeWithOneBuildingComesBeforeTickedBuildings()
        Dim typ = NewTyp(Unique("Typ"), "Verwaltung")
        Dim ebb = NewEbb(typ)
        Execute("update t_em_ebb set adrhg = 'Linz-Stadt-60 (bis 2017 Linz)', liegid = '0' where ebb_id = @p0", ebb)
        Consumption(NewMeter(ebb, 10), ebb, 2021, 3000, 600, NewTarif(10))
        ' Two fresh buildings are ticked besides the type, yet the report covers only the type's
        ' one building. Its id is in row 2, and row 3 is empty.
        Dim sheet = Run({NewEbb(), NewEbb()}, "cmdReportEBB", "Erfolgreich", 2021, 2021, typs:={typ})
        Assert.Equal(ebb, CInt(Cell(sheet, 2, 5)))
        Assert.Null(Cell(sheet, 3, 5))
    End Sub

    <Fact>
    Public Sub ChecksTheYearsAndTakesTheTickedTypes()
        Dim typ = NewTyp(Unique("Typ"), "Verwaltung")
        Dim ebb = NewEbb(typ)
        Dim z = NewMeter(ebb, 10)
        ' This is the same open meter as in Ueberpruefungsreport, but with no consumption booked
        ' at all.
        Execute("update t_em_zaehler set datum_ende = '', datum_lverbrauch = '20201231' where zaehler_id = @p0", z)
        Assert.Null(Run({ebb}, "cmdUeberpruefungsreport", "Startjahr muss kleinergleich dem Endjahr sein.", 2021, 2020))
        ' The ticked type's meter is reported although another building is ticked. For the single
        ' year 2021 it shows Nein in row 2, and there is no further row.
        Dim sheet = Run({NewEbb()}, "cmdUeberpruefungsreport", "Erfolgreich", 2021, 2021, typs:={typ})
        Assert.Equal(z, CInt(Cell(sheet, 2, 11)))
        Assert.Equal("Nein", Cell(sheet, 2, 2))
        Assert.Null(Cell(sheet, 3, 1))
    End Sub

    <Fact>
    Public Sub J28_UnknownNumbersAreSaid()
        Dim shown As New List(Of String)
        ' An unknown meter number gets a not-found text. For EBB ids, the negative id "-7" gets a
        ' not-found text too, while "x1", which is not a number, leaves the label empty.
        Run({}, "cmdZaehler", Nothing, prepare:=Sub(r) Field(Of TextBox)(r, "tbZaehler").Text = Unique("kein"),
            read:=Sub(r) shown.Add(Field(Of Label)(r, "lbZaehler").Text))
        Run({}, "cmdEBBID", Nothing, prepare:=Sub(r) Field(Of TextBox)(r, "tbEBBID").Text = "-7",
            read:=Sub(r) shown.Add(Field(Of Label)(r, "lbEbbID").Text))
        Run({}, "cmdEBBID", Nothing, prepare:=Sub(r) Field(Of TextBox)(r, "tbEBBID").Text = "x1",
            read:=Sub(r) shown.Add(Field(Of Label)(r, "lbEbbID").Text))
        Assert.Equal({"kein Zähler mit dieser Nr. Vorhanden", "Kein EBB-Bereich mit dieser ID gefunden", ""}, shown)
    End Sub

    <Fact>
    Public Sub NeedsTickedBuildings()
        Assert.Null(Run({}, "cmdJahresvergleich", "Bitte EBBs selektieren.", 2020))
    End Sub

    <Fact>
    Public Sub GroupSumsTheCarriersOfEachShortName()
        ' The group's short names WÄ,EL pair by position with the long names Wärme,Elektrisch.
        Dim gid = Insert("t_em_energie_gruppe_def", "id", "name", Unique("Gruppe"), "kbez", "WÄ,EL", "lbez", "Wärme,Elektrisch")
        Dim ebb = NewEbb()
        ' There are two WÄ carriers (20000 and 10000) and one EL carrier (5000), all at factor 0.5
        ' in 1996. WÄ gives 30000 × 0.5 = 15000, shown as 15.0; EL gives 2500, shown as 2.5; the
        ' total is 17.5.
        For Each item In {("WÄ", 20000.0), ("WÄ", 10000.0), ("EL", 5000.0)}
            Dim ent = Insert("t_em_energie", "ent_id", "name", Unique("Träger"), "kurzbez", item.Item1, "einheit", "kWh", "en_art", "W")
            Insert("t_em_energie_gruppe", "id", "gid", gid, "ent_id", ent, "kbez", item.Item1)
            Consumption(NewMeter(ebb, ent), ebb, 1996, item.Item2, 0)
            Insert("t_em_emission", "id", "em_id", 5, "ent_id", ent, "jahr", 1996, "faktor", 0.5)
        Next
        ' With the group chosen, the rows are the short names in column 1 rather than the single
        ' carriers.
        Dim sheet = Run({}, "cmdEmission", "Export erfolgreich.", prepare:=Sub(r) Field(Of ComboBox)(r, "cbgruppe").SelectedValue = gid)
        Dim col = FindCell(sheet, "1996").Col
        Assert.Equal(15.0, CDbl(Cell(sheet, FindCell(sheet, "WÄ", 1).Row, col)))
        Assert.Equal(2.5, CDbl(Cell(sheet, FindCell(sheet, "EL", 1).Row, col)))
        Assert.Equal(17.5, CDbl(Cell(sheet, FindCell(sheet, "Gesamt:", 1).Row, col)))
    End Sub

    <Fact>
    Public Sub ZusatzlicheFunktionen_Open()
        Dim ebb = NewEbb()
        Dim alt = NewMeter(ebb, 10)
        Dim neu = NewMeter(ebb, 10)
        ' The new meter is recorded as the old meter's successor.
        Execute("update t_em_zaehler set nachfolgezaehler = @p0 where zaehler_id = @p1", neu, alt)
        Run({}, "cmdNachfolgezaehler", "Zählersortierung erfolgreich")
        Dim sortierung = Function(z As Integer) CInt(Scalar("select sortierung from t_em_zaehler where zaehler_id = " & z))
        ' After sorting, the old meter's sortierung is exactly one past the new meter's.
        Assert.Equal(sortierung(neu) + 1, sortierung(alt))
        Dim name = CStr(Scalar("select bezeichnung from t_em_ebb where ebb_id = " & ebb))
        ' Answering No to the alignment question must leave the building's name unchanged.
        Run({}, "cmdAbgleich", "Wollen Sie einen Abgleich durchführen?" & vbNewLine & "Wenn es zu einem EBB nur eine RKV-ID gibt werden die DAten vom Wirtschaftskörper übernommen",
            answer:=DialogResult.No)
        Assert.Equal(name, Scalar("select bezeichnung from t_em_ebb where ebb_id = " & ebb))
    End Sub

    <Fact>
    Public Sub WeatherDependentHalfYearIsCorrectedByDegreeDays()
        Dim ort = Unique("Ort")
        ' The place is its own district and is marked as having monthly values (monatswerte 'JA').
        Execute("insert into t_em_hgt_orte (adrhg, bezirk, monatswerte) values (@p0, @p0, 'JA')", ort)
        ' The annual value is 3500 degree days, and January to June add up to
        ' 600+500+400+250+100+50 = 1900.
        Insert("t_em_hgt", "id", "adrhg", ort, "jahr", 2021, "hgt", 3500.0, "jan", 600.0, "feb", 500.0, "mar", 400.0, "apr", 250.0, "mai", 100.0,
               "jun", 50.0, "jul", 0.0, "aug", 0.0, "sep", 100.0, "okt", 300.0, "nov", 500.0, "dez", 700.0)
        Dim ebb = NewEbb()
        Execute("update t_em_ebb set adrhg = @p0, liegid = '0' where ebb_id = @p1", ort, ebb)
        Dim z = NewMeter(ebb, 1, gruppe:=1)
        Execute("update t_em_zaehler set wetterabhaengig = true where zaehler_id = @p0", z)
        ' One weather-dependent reading of 19000 covers only January to June 2021.
        Insert("t_em_verbrauch", "vb_id", "zaehler_id", z, "ebb_id", ebb, "versorger_id", 2, "tarif_id", NewTarif(1), "jahr", 2021,
               "zeit_von", "20210101", "zeit_bis", "20210630", "gmeh", 19000.0, "gmko", 1900.0, "gmkonetto", 1500.0)
        Dim sheet = Run({ebb}, "cmdReportEBB", "Erfolgreich", 2021, 2021)
        ' The year amount is 19000 × 3500 / 1900 = 35000, and the factor is 3500 / 1900 ≈ 1.842.
        Assert.Equal(35000.0, CDbl(Cell(sheet, 2, FindCell(sheet, "Korrekturmenge Jahr").Col)), 2)
        Assert.Equal(3500.0 / 1900.0, CDbl(Cell(sheet, 2, FindCell(sheet, "Korrekturfaktor").Col)), 4)
    End Sub

    <Fact>
    Public Sub MetersOfOneCarrierAreCorrectedOneByOne()
        Dim ebb = NewEbb()
        Execute("update t_em_ebb set adrhg = 'Linz-Stadt-60 (bis 2017 Linz)', liegid = '0' where ebb_id = @p0", ebb)
        Dim tarif = NewTarif(10)
        ' Meter a covers 2021 in two halves, meter b only January to June (scaled to 365 days).
        For Each z In {(NewMeter(ebb, 10), {"0101", "0630", "0701", "1231"}, 1000.0), (NewMeter(ebb, 10), {"0101", "0331", "0401", "0630"}, 300.0)}
            ' Weather correction is off, so only the scaling by days can change the amounts.
            Execute("update t_em_zaehler set wetterabhaengig = false where zaehler_id = @p0", z.Item1)
            For i = 0 To 2 Step 2
                Insert("t_em_verbrauch", "vb_id", "zaehler_id", z.Item1, "ebb_id", ebb, "versorger_id", 2, "tarif_id", tarif, "jahr", 2021,
                       "zeit_von", "2021" & z.Item2(i), "zeit_bis", "2021" & z.Item2(i + 1), "gmeh", z.Item3, "gmko", 0.0, "gmkonetto", 0.0)
            Next
        Next
        Dim sheet = Run({ebb}, "cmdReportEBB", "Erfolgreich", 2021, 2021)
        Dim col = FindCell(sheet, "Korrekturmenge Jahr").Col
        ' Meter a's two readings of 1000 cover the whole year and stay 2000. Meter b's 300 + 300
        ' over the 181 days from 1 January to 30 June become 600 × 365 / 181 ≈ 1209.9. Rows 2 to 5
        ' hold the four readings and sum to ≈ 3209.9.
        Assert.Equal(2000.0 + 600.0 * 365 / 181, Enumerable.Range(2, 4).Sum(Function(r) CDbl(Cell(sheet, r, col))), 1)
    End Sub

    <Fact>
    Public Sub DegreeDaysOverSeveralYearsCountEachYearOnce()
        Dim ort = Unique("Ort")
        Execute("insert into t_em_hgt_orte (adrhg, bezirk, monatswerte) values (@p0, @p0, 'JA')", ort)
        For jahr = 2020 To 2023
            Insert("t_em_hgt", "id", "adrhg", ort, "jahr", jahr, "hgt", 3500.0, "jan", 600.0, "feb", 500.0, "mar", 400.0, "apr", 250.0, "mai", 100.0,
                   "jun", 50.0, "jul", 0.0, "aug", 0.0, "sep", 100.0, "okt", 300.0, "nov", 500.0, "dez", 700.0)
        Next
        Dim ebb = NewEbb()
        Execute("update t_em_ebb set adrhg = @p0, liegid = '0' where ebb_id = @p1", ort, ebb)
        Dim tarif = NewTarif(1)
        ' 1.1.2020–31.1.2021: all of 2020 and January 2021. 1.2.2020–15.1.2023: February to December 2020,
        ' the whole years 2021 and 2022, and 15/31 of January 2023.
        For Each p In {(2021, "20200101", "20210131"), (2023, "20200201", "20230115")}
            Dim z = NewMeter(ebb, 1, gruppe:=1)
            ' Both meters are weather-dependent, so each reading gets a degree-day factor.
            Execute("update t_em_zaehler set wetterabhaengig = true where zaehler_id = @p0", z)
            Insert("t_em_verbrauch", "vb_id", "zaehler_id", z, "ebb_id", ebb, "versorger_id", 2, "tarif_id", tarif, "jahr", p.Item1,
                   "zeit_von", p.Item2, "zeit_bis", p.Item3, "gmeh", 19000.0, "gmko", 1900.0, "gmkonetto", 1500.0)
        Next
        Dim sheet = Run({ebb}, "cmdReportEBB", "Erfolgreich", 2021, 2023)
        Dim col = FindCell(sheet, "Korrekturfaktor").Col
        ' The first reading spans 2020 (3500) and January 2021 (600), so its factor is 3500 / 4100
        ' ≈ 0.854. Its row is found by the year in column 8, the Grunddaten year column.
        Assert.Equal(3500.0 / (3500.0 + 600.0), CDbl(Cell(sheet, FindCell(sheet, "2021", 8).Row, col)), 4)
        ' The second reading spans February to December 2020 (3500 − 600 = 2900), the whole of
        ' 2021 and 2022 (3500 each), and 15/31 of January 2023 (≈ 290.3). Each year counts once,
        ' so the factor is 3500 / ≈ 10190.3 ≈ 0.343.
        Assert.Equal(3500.0 / (2900.0 + 3500.0 + 3500.0 + 600.0 * 15 / 31), CDbl(Cell(sheet, FindCell(sheet, "2023", 8).Row, col)), 4)
    End Sub

End Class
