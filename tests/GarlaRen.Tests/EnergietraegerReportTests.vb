Imports System.IO
Imports GarlaRen
Imports OfficeOpenXml
Imports Excel = Microsoft.Office.Interop.Excel

' The reports of the tab "Reports Energieträger", run from the pool's report window.
Public Class EnergietraegerReportTests

    <Fact>
    Public Sub ReportEbb()
        Dim p = TraegerPool.Create()
        Dim report = OpenReport({p.Ebb})
        Try
            TraegerPool.Run(report, 2020, 2021, "cmdReport")
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Dim r = TraegerPool.Row(ws, p.Name, p.TypName)
            ' 2020 from column 85 (amount, cost, emission), 2021 from column 88.
            Assert.Equal({"kWh", "JA"}, {TraegerPool.Cell(ws, r, 3), TraegerPool.Cell(ws, r, 6)})
            Assert.Equal({1000.0, 100.0, 0.2, 2000.0, 200.0, 0.4}, TraegerPool.Numbers(ws, r, 85, 6))
            Assert.Equal(p.EbbName, TraegerPool.Cell(TraegerPool.Sheet("Poolübersicht"), 7, 1))
            Assert.Equal(0, ws.Visible)
            Assert.Contains("Bericht fertigestellt", Field(Of TextBox)(OpenForm(Of FProgress)(), "tbAusgabe").Text)
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    ''' <summary>A unit chosen: a seeded carrier's amount is divided by its heating value (Heizöl: 10 kWh/l) and multiplied by the unit's factor.</summary>
    <Fact>
    Public Sub SeededCarrierInTheChosenUnit()
        Dim p = TraegerPool.Create()
        Dim eid = Insert("t_em_energie_einheiten_def", "id", "name", Unique("Einheit"), "beschr", "J13", "einheit", "MJ")
        Insert("t_em_energie_einheiten", "id", "eid", eid, "ent_id", 2, "einheit", "MJ", "faktor", 3.6)
        Execute("insert into t_em_emission (em_id, ent_id, jahr, faktor) select 5, 2, 2020, 300 where not exists (select 1 from t_em_emission where ent_id = 2 and jahr = 2020)")
        p.AddZaehler(p.Ebb, 2, 1000)
        Dim report = OpenReport({p.Ebb})
        Try
            Field(Of ComboBox)(report, "cbEinheit").SelectedValue = eid
            TraegerPool.Run(report, 2020, 2020, "cmdReport")
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Assert.Equal(360.0, CDbl(TraegerPool.Cell(ws, TraegerPool.Row(ws, "Heizöl", p.TypName), 85)), 6)
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub Knotenreport()
        Dim p = TraegerPool.Create()
        Dim report = OpenReport(New Integer() {}, {p.Typ})
        Try
            TraegerPool.Run(report, 2021, 2021, "cmdReportTypen")
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Dim r = TraegerPool.Row(ws, p.Name, p.TypName)
            Assert.Null(TraegerPool.Cell(ws, r, 85))
            Assert.Equal(2000.0, CDbl(TraegerPool.Cell(ws, r, 88)))
            Assert.Equal(p.TypName, TraegerPool.Cell(TraegerPool.Sheet("Poolübersicht"), 7, 1))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub ReportGebaeudepool()
        Dim p = TraegerPool.Create()
        ' Heated floor area 200 m² and storey height 3 m: the reference volume is 200 × 3 × 1.15.
        Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 1, "ebb_id", p.Ebb, "menge", 200.0, "datumvon", "201901010000", "datumbis", "")
        Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 6, "ebb_id", p.Ebb, "menge", 3.0, "datumvon", "201901010000", "datumbis", "")
        Dim report = OpenReport(New Integer() {})
        Try
            TraegerPool.Run(report, 2020, 2020, "cmdReportAlleBereiche")
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Assert.Equal(1000.0, CDbl(TraegerPool.Cell(ws, TraegerPool.Row(ws, p.Name, p.TypName), 85)))
            Dim bri = TraegerPool.Sheet("Grunddaten_BRI")
            Assert.Equal(690.0, CDbl(TraegerPool.Cell(bri, TraegerPool.Row(bri, p.Name, p.TypName), 85)), 6)
            Dim pool = TraegerPool.Sheet("Poolübersicht")
            Assert.Contains(p.TypName, Enumerable.Range(7, 200).Select(Function(z) Convert.ToString(TraegerPool.Cell(pool, z, 1))))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub EnergietraegerDetail()
        Dim p = TraegerPool.Create()
        p.AddLeistung()
        Dim report = OpenReport({p.Ebb})
        Try
            TraegerPool.Run(report, 2020, 2020, "cmdEnergietraegerDetail", Sub(f) TraegerPool.Tick(f, "dgEnergietraeger", "colID", p.Energie))
            Dim ws = TraegerPool.Sheet(1)
            ' Supplier, type group, type, building, meter, kW share, amount, unit, cost, cent per unit, amount per kW, year, carrier.
            Assert.Equal({"Standardversorger", p.TypName, p.TypName, p.EbbName}, Enumerable.Range(1, 4).Select(Function(c) TraegerPool.Cell(ws, 3, c)))
            Assert.Equal({50.0, 1000.0}, TraegerPool.Numbers(ws, 3, 6, 2))
            Assert.Equal("kWh", TraegerPool.Cell(ws, 3, 8))
            Assert.Equal({100.0, 10.0, 20.0, 2020.0}, TraegerPool.Numbers(ws, 3, 9, 4))
            Assert.Equal(p.Name, TraegerPool.Cell(ws, 3, 13))
            Assert.Null(TraegerPool.Cell(ws, 4, 1))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub EnergietraegerDetailGruppiert()
        ' A photovoltaic plant makes 1000 kWh in 2020, 300 kWh of it are delivered to the grid.
        Dim p = TraegerPool.Create(Unique("Photovoltaikanlage"))
        Dim lieferung = p.NewEnergie(Unique("Lieferung"))
        p.AddZaehler(p.Ebb, lieferung, 300)
        Dim report = OpenReport({p.Ebb})
        Try
            TraegerPool.Run(report, 2020, 2020, "cmdEnergietraegerDetailGruppe", Sub(f) TraegerPool.Tick(f, "dgEnergietraeger", "colID", p.Energie, lieferung))
            ' Type group, building, year, generated − delivered, delivered, generated, cost; sheet 2 adds the supplier.
            For Each blatt In {1, 2}
                Dim ws = TraegerPool.Sheet(blatt)
                Assert.Equal({p.TypName, p.EbbName}, {TraegerPool.Cell(ws, 3, 1), TraegerPool.Cell(ws, 3, 2)})
                Assert.Equal({2020.0, 700.0, 300.0, 1000.0, 130.0}, TraegerPool.Numbers(ws, 3, 3, 5))
            Next
            Assert.Equal("Standardversorger", TraegerPool.Cell(TraegerPool.Sheet(2), 3, 8))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub OrdinaryCarriersOfABuildingAddUp()
        ' Two ordinary carriers of one building: 1000 kWh / 100 € and 500 kWh / 50 € in 2020.
        Dim p = TraegerPool.Create()
        Dim zweiter = p.NewEnergie(Unique("ET"))
        p.AddZaehler(p.Ebb, zweiter, 500)
        Dim report = OpenReport({p.Ebb})
        Try
            TraegerPool.Run(report, 2020, 2020, "cmdEnergietraegerDetailGruppe", Sub(f) TraegerPool.Tick(f, "dgEnergietraeger", "colID", p.Energie, zweiter))
            For Each blatt In {1, 2}
                Dim ws = TraegerPool.Sheet(blatt)
                Assert.Equal(150.0, CDbl(TraegerPool.Cell(ws, 3, 7)))
                Assert.Null(TraegerPool.Cell(ws, 4, 1))
            Next
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub VerbrauchMonatMitLeistung()
        Dim p = TraegerPool.Create()
        p.AddLeistung()
        ' 2020 holds only a SONT amount: it stands under "Verbrauch SONT" (column 14), and SOHT (column 13) stays empty.
        Dim sont = Insert("t_em_artikel", "artikel_id", "gruppe", 1, "kurzname", Unique("E-NE-Arb-SONT"), "name", Unique("SONT"), "mengeneinheit", "kWh", "art", "ME", "mwst", 20.0, "faktor", 1.0)
        Execute("insert into t_em_verbrauch_detail (vb_id, posnr, ebb_id, artikel_id, tarif_id, versorger_id, zaehler_id, zeit_von, zeit_bis, menge, preis, mefaktor, jahr) " &
                "select vb_id, 2, ebb_id, @p0, tarif_id, versorger_id, zaehler_id, zeit_von, zeit_bis, 300, 0, 1, jahr from t_em_verbrauch where zaehler_id = @p1 and jahr = 2020", sont, p.Zaehler)
        Dim report = OpenReport({p.Ebb})
        Try
            TraegerPool.Run(report, 2020, 2021, "cmdVerbrauchMonatmitLeistung")
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Assert.Equal("Bezeichnung", TraegerPool.Cell(ws, 1, 3))
            ' Building, carrier, then year, month, cost, amount, kW.
            For Each jahr In {2020, 2021}
                Dim r = jahr - 2018
                Assert.Equal({p.EbbName, p.Name}, {TraegerPool.Cell(ws, r, 3), TraegerPool.Cell(ws, r, 7)})
                Assert.Equal({jahr, 1, 100 * (jahr - 2019), 1000 * (jahr - 2019), 50}, TraegerPool.Numbers(ws, r, 8, 5).Select(Function(x) CInt(x)))
            Next
            Assert.Equal({"", "300"}, {Convert.ToString(TraegerPool.Cell(ws, 2, 13)), Convert.ToString(TraegerPool.Cell(ws, 2, 14))})
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub ArtikelsummeDetail()
        Dim p = TraegerPool.Create()
        Dim artikel = p.AddLeistung()
        Dim report = OpenReport({p.Ebb})
        Try
            TraegerPool.Run(report, 2020, 2021, "cmdReportArtikelSummeDetail", Sub(f) TraegerPool.Tick(f, "dgArtikel", "colAutoID", artikel))
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Assert.Equal("PosPreis", TraegerPool.Cell(ws, 1, 8))
            ' Building, article, year, unit, amount, factor, price per unit, position price: one row per year.
            Assert.Equal({2020, 2021}, {CInt(TraegerPool.Cell(ws, 2, 3)), CInt(TraegerPool.Cell(ws, 3, 3))}.OrderBy(Function(j) j))
            Assert.Equal({p.EbbName, "kW"}, {TraegerPool.Cell(ws, 2, 1), TraegerPool.Cell(ws, 2, 4)})
            Assert.Equal({50.0, 1.0, 2.0, 100.0}, TraegerPool.Numbers(ws, 2, 5, 4))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub StatistikAustria()
        Dim p = TraegerPool.Create()
        p.AddGruppe()
        Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 1, "ebb_id", p.Ebb, "menge", 200.0, "datumvon", "201901010000", "datumbis", "")
        Dim report = OpenReport(New Integer() {}, {p.Typ})
        Try
            Field(Of ComboBox)(report, "cbgruppe").SelectedValue = p.Gruppe
            TraegerPool.Run(report, 2020, 2020, "Button1")
            ' One row per building, carrier short name and counted/uncounted pass: long name, short name, unit, building, id, JA.
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Assert.Equal({"Langname", "kb", "kWh", p.EbbName, CStr(p.Ebb), "JA"}, Enumerable.Range(1, 6).Select(Function(c) Convert.ToString(TraegerPool.Cell(ws, 3, c))))
            Assert.Equal({1000.0, 100.0, 0.2}, TraegerPool.Numbers(ws, 3, 85, 3))
            Assert.Equal(p.TypName, TraegerPool.Cell(TraegerPool.Sheet("Poolübersicht"), 7, 1))
            Dim bez = TraegerPool.Sheet("Grunddaten_Bezugsgroessen")
            Assert.Equal({CStr(p.Ebb), p.EbbName, p.TypName, "2020", "200"}, Enumerable.Range(1, 5).Select(Function(c) Convert.ToString(TraegerPool.Cell(bez, 2, c))))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    <Fact>
    Public Sub StatistikAustriaEpplus()
        Dim p = TraegerPool.Create()
        p.AddGruppe()
        ' No emission factor for 2021, and the carrier's meter in a tariff without comparison unit.
        Execute("delete from t_em_emission where ent_id = @p0 and jahr = 2021", p.Energie)
        Dim ohneEinheit = Insert("t_em_tarif", "tarif_id", "gruppe", 1, "bezeichnung", Unique("Tarif"), "mengeneinheit", "kWh", "fo_vergleich", 1.0)
        Execute("update t_em_zaehler set tarif_id = @p0 where zaehler_id = @p1", ohneEinheit, p.Zaehler)
        Dim ordner = Path.Combine(Path.GetTempPath(), Unique("StatAustria").Replace(" ", ""))
        Directory.CreateDirectory(ordner)
        Dim report = OpenReport(New Integer() {}, {p.Typ})
        Try
            Field(Of ComboBox)(report, "cbgruppe").SelectedValue = p.Gruppe
            ' The folder dialog is answered with the folder chosen.
            TraegerPool.Run(report, 2020, 2021, "Button2", Sub(f)
                                                               Field(Of FolderBrowserDialog)(f, "owner").SelectedPath = ordner
                                                               f.DialogResult = DialogResult.OK
                                                           End Sub)
            Using pk As New ExcelPackage(New FileInfo(Path.Combine(ordner, "EnergieStatAustria.xlsx")))
                Dim ws = pk.Workbook.Worksheets("Grunddaten")
                Dim r = Enumerable.Range(3, 500).First(Function(z) Convert.ToString(ws.Cells(z, 5).Value) = CStr(p.Ebb) AndAlso Convert.ToString(ws.Cells(z, 6).Value) = "JA")
                ' No unit; 2021 keeps its amount and cost without CO2; the NEIN row of the uncounted meters stays empty.
                Assert.Equal({"Langname", "kb", "", p.EbbName}, Enumerable.Range(1, 4).Select(Function(c) Convert.ToString(ws.Cells(r, c).Value)))
                Assert.Equal({1000.0, 100.0, 0.2, 2000.0, 200.0}, Enumerable.Range(85, 5).Select(Function(c) CDbl(ws.Cells(r, c).Value)))
                Assert.Null(ws.Cells(r, 90).Value)
                Assert.Equal({CStr(p.Ebb), "", ""}, {ws.Cells(r + 1, 5).Value, ws.Cells(r + 1, 6).Value, ws.Cells(r + 1, 85).Value}.Select(Function(v) Convert.ToString(v)))
                Assert.Equal(p.TypName, Convert.ToString(ws.Cells(r, 108).Value))
                Assert.Equal(p.TypName, Convert.ToString(pk.Workbook.Worksheets("Poolübersicht").Cells("A7").Value))
            End Using
        Finally
            TraegerPool.Close(report)
            Directory.Delete(ordner, True)
        End Try
    End Sub

    ''' <summary>The selection checks the buttons make before a report starts.</summary>
    <Fact>
    Public Sub SelectionChecks()
        Dim report = OpenReport(New Integer() {})
        Try
            Using d As New Dialogs()
                TraegerPool.Click(report, "cmdReport")
                TraegerPool.Click(report, "cmdReportTypen")
                Assert.Equal({"Kein EBB ausgewählt. ", "Kein Knoten ausgewählt."}, d.Messages)
            End Using
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    ''' <summary>Cancelling a selection dialog, or ticking nothing, ends the report without a workbook.</summary>
    <Fact>
    Public Sub SelectionDialogsCancelled()
        Dim p = TraegerPool.Create()
        Dim report = OpenReport({p.Ebb})
        Try
            Dim vorher = Excel.Application.Last
            Using d As New Dialogs(DialogResult.Cancel, Sub(f) Field(Of Button)(f, "cmdExit").PerformClick())
                TraegerPool.Click(report, "cmdEnergietraegerDetail")
                TraegerPool.Click(report, "cmdEnergietraegerDetailGruppe")
                Assert.Equal({"Report Nicht erfolgreich.", "Report Nicht erfolgreich."}, d.Messages)
            End Using
            Using d As New Dialogs(DialogResult.OK, Sub(f) Field(Of Button)(f, "cmdSave").PerformClick())
                TraegerPool.Click(report, "cmdReportArtikelSummeDetail")
                Assert.Equal({"Keine Artikel ausgewählt.", "Report Nicht erfolgreich."}, d.Messages)
            End Using
            Assert.Same(vorher, Excel.Application.Last)
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    ''' <summary>A template missing from AppData\Templates is reported as each report words it.</summary>
    <Fact>
    Public Sub MissingTemplates()
        Dim p = TraegerPool.Create()
        Dim report = OpenReport({p.Ebb}, {p.Typ})
        Using TraegerPool.Hide("EnergieReportVorlageEnergieträger.XLT", "EnergieReportVorlageVerbrauchMonatLeistung.XLT",
                               "EnergieReportVorlageEnergieträgerGebaeudepool_StatAustria.XLTX")
            Try
                Dim vorher = Excel.Application.Last
                Using d As New Dialogs()
                    TraegerPool.Click(report, "cmdReport")
                    TraegerPool.Click(report, "cmdVerbrauchMonatmitLeistung")
                    TraegerPool.Click(report, "Button1")
                    Dim pfad = Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieReportVorlageVerbrauchMonatLeistung.XLT")
                    Assert.Equal({"xls Vorlage nicht vorhanden. ", "Report erfolgreich.", "Keine Vorlage vorhanden." & vbNewLine & pfad,
                                  "Report Nicht erfolgreich.", "xls Vorlage nicht vorhanden. ", "Report erfolgreich."}, d.Messages)
                End Using
                Assert.Same(vorher, Excel.Application.Last)
            Finally
                TraegerPool.Close(report)
            End Try
        End Using
    End Sub

    ''' <summary>A ticked sub-type reports its whole group: the group's row holds the buildings of the group and its sub-types.</summary>
    <Fact>
    Public Sub SubtypeCountsUnderItsGroup()
        Dim p = TraegerPool.Create()
        Dim untertyp = Insert("t_em_ebbtyp", "typ_id", "typbezeichnung", Unique("Untertyp"), "typgruppe", p.TypName, "typkommentar", "")
        p.AddEbb(untertyp, 500)
        Dim report = OpenReport(New Integer() {}, {untertyp})
        Try
            TraegerPool.Run(report, 2020, 2020, "cmdReportTypen")
            ' The group's row holds both buildings: its own (1000) and the sub-type's (500).
            Dim ws = TraegerPool.Sheet("Grunddaten")
            Assert.Equal(1500.0, CDbl(TraegerPool.Cell(ws, TraegerPool.Row(ws, p.Name, p.TypName), 85)))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    ''' <summary>ID lists: only whole numbers reach the SQL; blanks are dropped, anything else is refused.</summary>
    <Fact>
    Public Sub IdLists()
        Dim et As New Energietraeger
        Assert.Equal("3,7", TestHost.Invoke(et, "ToIdList", " 3, ,07"))
        Assert.Equal("", TestHost.Invoke(et, "ToIdList", New Object() {Nothing}))
        Assert.Throws(Of FormatException)(Function() TestHost.Invoke(et, "ToIdList", "3,a"))
        Assert.True(CBool(TestHost.Invoke(et, "IstIdListe", "3, 7,")))
        Assert.False(CBool(TestHost.Invoke(et, "IstIdListe", "3;7")))
        Assert.Equal("12,40", TestHost.Invoke(et, "PruefeIdListe", "12,40"))
        Dim ex = Assert.Throws(Of ArgumentException)(Function() TestHost.Invoke(et, "PruefeIdListe", "12,4x"))
        Assert.StartsWith("Ungültige ID-Liste: 12,4x", ex.Message)
    End Sub

End Class

''' <summary>
''' Report data of its own: a building type (its own group) with one building at a place of its own, a meter of a carrier
''' of its own with 1000 kWh / 100 € in 2020 and 2000 kWh / 200 € in 2021, emission factor 200 g/kWh, and the place's
''' heating degree days. Helpers to run a report from the report window and read what it left in Excel.
''' </summary>
Public Class TraegerPool
    Public Typ, Ebb, Energie, Tarif, Zaehler, Gruppe As Integer
    Public Name, TypName, EbbName, Ort As String

    Public Shared Function Create(Optional carrier As String = Nothing) As TraegerPool
        Dim p As New TraegerPool With {.TypName = Unique("Typ"), .Ort = Unique("Ort")}
        p.Typ = Insert("t_em_ebbtyp", "typ_id", "typbezeichnung", p.TypName, "typgruppe", p.TypName, "typkommentar", "")
        p.Tarif = Insert("t_em_tarif", "tarif_id", "gruppe", 1, "bezeichnung", Unique("Tarif"), "mengeneinheit", "kWh", "me_vergleich", "kWh", "fo_vergleich", 1.0)
        p.Energie = p.NewEnergie(If(carrier, Unique("ET")))
        p.Name = Convert.ToString(Scalar("select name from t_em_energie where ent_id = " & p.Energie))
        For Each jahr In {2020, 2021}
            Insert("t_em_hgt", "id", "adrhg", p.Ort, "jahr", jahr, "hgt", 3000.0, "jan", 600.0, "feb", 500.0, "mar", 400.0, "apr", 250.0, "mai", 100.0,
                   "jun", 0.0, "jul", 0.0, "aug", 0.0, "sep", 100.0, "okt", 250.0, "nov", 400.0, "dez", 400.0)
        Next
        p.Ebb = p.AddEbb(p.Typ, 1000)
        p.EbbName = Convert.ToString(Scalar("select bezeichnung from t_em_ebb where ebb_id = " & p.Ebb))
        p.Zaehler = CInt(Scalar("select zaehler_id from t_em_zaehler where ebb_id = " & p.Ebb))
        ' "Report EBB", "Knotenreport" and "Report Gebäudepool" read every metered carrier's unit from the tariff of one of its meters and stop where there is none:
        ' carriers whose meters (other tests' rows) have no tariff get a meter with the pool's tariff in a building of its own.
        Execute("insert into t_em_zaehler (ebb_id, energietraeger, tarif_id, versorger_id, zaehl_ja, zaehl_me_ja) " &
                "select @p0, e.ent_id, @p1, 2, 'J', 'J' from t_em_energie e where exists (select 1 from t_em_zaehler z where z.energietraeger = e.ent_id) " &
                "and not exists (select 1 from t_em_zaehler z join t_em_tarif t on t.tarif_id = z.tarif_id where z.energietraeger = e.ent_id)", NewEbb(), p.Tarif)
        Return p
    End Function

    ''' <summary>A heat carrier in kWh with the emission factor 200 for 2020 and 2021.</summary>
    Public Function NewEnergie(carrier As String) As Integer
        Dim id = Insert("t_em_energie", "ent_id", "name", carrier, "kurzbez", carrier.Substring(carrier.Length - 8), "einheit", "kWh", "en_art", "W", "gruppe", 1, "eh", "kWh", "heizwert", 1.0)
        For Each jahr In {2020, 2021}
            Insert("t_em_emission", "id", "em_id", 5, "ent_id", id, "jahr", jahr, "faktor", 200.0)
        Next
        Return id
    End Function

    ''' <summary>A building of the type at the pool's place with a meter of the pool's carrier (menge in 2020, twice that in 2021).</summary>
    Public Function AddEbb(typId As Integer, menge As Double) As Integer
        Dim id = NewEbb(typId)
        Execute("update t_em_ebb set adrhg = @p0 where ebb_id = @p1", Ort, id)
        AddZaehler(id, Energie, menge)
        Return id
    End Function

    ''' <summary>A meter of the carrier in the tariff: menge kWh in 2020 and twice that in 2021, costs a tenth of the amount.</summary>
    Public Function AddZaehler(ebbId As Integer, energieId As Integer, menge As Double) As Integer
        Dim id = NewZaehler(ebbId, 1, Tarif)
        Execute("update t_em_zaehler set energietraeger = @p0 where zaehler_id = @p1", energieId, id)
        For Each jahr In {2020, 2021}
            Dim m = menge * (jahr - 2019)
            Insert("t_em_verbrauch", "vb_id", "zaehler_id", id, "ebb_id", ebbId, "tarif_id", Tarif, "versorger_id", 2, "jahr", jahr,
                   "zeit_von", jahr & "01010000", "zeit_bis", jahr & "12310000", "gmeh", m, "gmko", m / 10, "gmkonetto", m / 12, "tage", 365)
        Next
        Return id
    End Function

    ''' <summary>A power article (kW, read as the billed power) in the tariff, with 50 kW at 2 € on every consumption of the pool's meter.</summary>
    Public Function AddLeistung() As Integer
        Dim artikel = Insert("t_em_artikel", "artikel_id", "gruppe", 1, "kurzname", Unique("LP"), "name", Unique("Leistungspreis"), "mengeneinheit", "kW", "art", "ME", "mwst", 20.0, "faktor", 1.0)
        Insert("t_em_tarif_artikel", "tarif_id", "tarif_id", Tarif, "artikel_id", artikel, "posnr", 1, "mefaktor", 1.0, "lstmenge", 1)
        Execute("insert into t_em_verbrauch_detail (vb_id, posnr, ebb_id, artikel_id, tarif_id, versorger_id, zaehler_id, zeit_von, zeit_bis, menge, preis, mefaktor, jahr) " &
                "select vb_id, 1, ebb_id, @p0, tarif_id, versorger_id, zaehler_id, zeit_von, zeit_bis, 50, 2, 1, jahr from t_em_verbrauch where zaehler_id = @p1", artikel, Zaehler)
        Return artikel
    End Function

    ''' <summary>A carrier group holding the pool's carrier under the short name "kb" (long name "Langname").</summary>
    Public Function AddGruppe() As Integer
        Gruppe = Insert("t_em_energie_gruppe_def", "id", "name", Unique("Gruppe"), "kbez", "kb", "lbez", "Langname")
        Insert("t_em_energie_gruppe", "id", "gid", Gruppe, "ent_id", Energie, "kbez", "kb")
        Return Gruppe
    End Function

    Public Shared Sub Years(report As FReport, startjahr As Integer, endjahr As Integer)
        Field(Of NumericUpDown)(report, "tbStartjahr").Value = startjahr
        Field(Of NumericUpDown)(report, "tbendjahr").Value = endjahr
    End Sub

    ''' <summary>Sets the years, clicks the report's button, answers its dialogs and expects the one message given.</summary>
    Public Shared Sub Run(report As FReport, startjahr As Integer, endjahr As Integer, button As String, Optional onForm As Action(Of Form) = Nothing, Optional message As String = "Report erfolgreich.")
        Years(report, startjahr, endjahr)
        Using d As New Dialogs(DialogResult.OK, onForm)
            Click(report, button)
            Assert.Equal({message}, d.Messages)
        End Using
    End Sub

    ''' <summary>Clicks a button of the report window as a user does: on its tab, which is chosen first.</summary>
    Public Shared Sub Click(report As FReport, name As String)
        Dim button = Field(Of Button)(report, name)
        Dim page As Control = button
        While Not TypeOf page Is TabPage
            page = page.Parent
        End While
        Field(Of TabControl)(report, "TabControl1").SelectedTab = DirectCast(page, TabPage)
        Application.DoEvents()
        button.PerformClick()
    End Sub

    ''' <summary>Ticks the rows with the ids in a selection dialog's grid and saves.</summary>
    Public Shared Sub Tick(f As Form, grid As String, idColumn As String, ParamArray ids As Integer())
        For Each r As DataGridViewRow In Field(Of DataGridView)(f, grid).Rows
            If ids.Contains(CInt(r.Cells(idColumn).Value)) Then r.Cells("colChk").Value = True
        Next
        Field(Of Button)(f, "cmdSave").PerformClick()
    End Sub

    ''' <summary>A sheet of the workbook the report left open, by name or position.</summary>
    Public Shared Function Sheet(index As Object) As Excel.Worksheet
        Return Excel.Application.Last.Workbooks(1).Worksheets(index)
    End Function

    Public Shared Function Cell(ws As Excel.Worksheet, r As Integer, c As Integer) As Object
        Return ws.Range("A1").Item(r, c).Value
    End Function

    ''' <summary>count cells of row r from column c as numbers.</summary>
    Public Shared Function Numbers(ws As Excel.Worksheet, r As Integer, c As Integer, count As Integer) As IEnumerable(Of Double)
        Return Enumerable.Range(c, count).Select(Function(x) CDbl(Cell(ws, r, x))).ToList()
    End Function

    ''' <summary>The row of a carrier (column A) and type group (column D) on a data sheet.</summary>
    Public Shared Function Row(ws As Excel.Worksheet, carrier As String, typgruppe As String) As Integer
        Dim v As Object(,) = ws.UsedRange.Value2
        For r = 3 To v.GetUpperBound(0)
            If Convert.ToString(v(r, 1)) = carrier AndAlso Convert.ToString(v(r, 4)) = typgruppe Then Return r
        Next
        Throw New Xunit.Sdk.XunitException("Keine Zeile für " & carrier & " / " & typgruppe)
    End Function

    ''' <summary>Moves templates out of AppData\Templates until disposed.</summary>
    Public Shared Function Hide(ParamArray names As String()) As IDisposable
        Dim folder = Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates")
        For Each n In names : File.Move(Path.Combine(folder, n), Path.Combine(folder, n & ".weg")) : Next
        Return New Restore(Sub()
                               For Each n In names : File.Move(Path.Combine(folder, n & ".weg"), Path.Combine(folder, n)) : Next
                           End Sub)
    End Function

    Private Class Restore
        Implements IDisposable
        Private ReadOnly m_undo As Action
        Public Sub New(undo As Action)
            m_undo = undo
        End Sub
        Public Sub Dispose() Implements IDisposable.Dispose
            m_undo()
        End Sub
    End Class

    ''' <summary>Closes what a report leaves open: Excel, the progress windows, the report window (which drops the ticks) and the program.</summary>
    Public Shared Sub Close(report As FReport)
        If Excel.Application.Last IsNot Nothing Then Excel.Application.Last.Quit()
        For Each f In Application.OpenForms.OfType(Of FProgress)().ToList() : f.Close() : Next
        report.Close()
        For Each f In Application.OpenForms.Cast(Of Form)().Where(Function(x) All(Of EMMain)(x).Any()).ToList() : f.Close() : Next
    End Sub
End Class
