Imports GarlaRen

' Consumption entry (V jobs): from a meter's "Verbrauch bis" link in the building's meter list to
' FVerbrauch and FVerbrauchEdit, on a tariff of the test's own with prices.
Public Module ConsumptionHost

    ''' <summary>The meter list of a building, opened from the pool tree as a user opens it.</summary>
    Public Function OpenMeterList(ebbId As Integer, Optional allowWrite As Boolean = True, Optional groupLevel As Integer = 100) As ucZaehler
        ' Only a group level above 100 takes this branch; at 100 or below the building is found in
        ' the pool without a property link, as the default shows.
        If groupLevel > 100 Then
            ' Above level 100 the pool lists only buildings of a property (liegid) the user may read.
            Execute("update t_em_ebb set liegid = '000901' where ebb_id = @p0", ebbId)
            ' The building needs both its liegid and this t_em_ebb_rkv row under the same property
            ' id, or the pool at this level would leave it out.
            Execute("insert into t_em_ebb_rkv (ebb_id, lieg_id) values (@p0, '000901')", ebbId)
        End If
        ' The pool is opened after the database changes above, so its tree already holds the
        ' building when NodeOf looks for it.
        Dim pool = OpenPool(allowWrite, groupLevel)
        ' NodeOf finds the building's node by ebbId, and OpenView opens the meter list from that
        ' node inside the pool.
        Return OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebbId))
    End Function

    ''' <summary>The meter's consumption view, opened with its "Verbrauch bis" link.</summary>
    Public Function OpenVerbrauch(list As ucZaehler, zaehlerId As Integer) As FVerbrauch
        ' The link sits in colDatum, the "Verbrauch bis" column, and the row is chosen by the
        ' meter id in colZaehlerID.
        ClickRow(Field(Of DataGridView)(list, "dgZaehler"), "colDatum", "colZaehlerID", zaehlerId)
        ' Single fails the test when the click opened no consumption view or more than one.
        Return All(Of FVerbrauch)(list).Single()
    End Function

    ''' <summary>The consumption view of a meter of a new building, in a shown main window.</summary>
    Public Function OpenVerbrauch(zaehlerId As Integer, Optional groupLevel As Integer = 100) As FVerbrauch
        ' The meter's building is read back from t_em_zaehler so that callers need only the meter
        ' id; the list is then opened with write access.
        Dim ebb = CInt(Scalar("select ebb_id from t_em_zaehler where zaehler_id = " & zaehlerId))
        Return OpenVerbrauch(OpenMeterList(ebb, True, groupLevel), zaehlerId)
    End Function

    ''' <summary>"+": the next period of the meter, in its editor.</summary>
    Public Function AddPeriod(v As FVerbrauch) As FVerbrauchEdit
        ' PerformClick runs the "+" handler, which creates the next period's record before the
        ' editor is shown.
        Field(Of Button)(v, "cmdAdd").PerformClick()
        ' DoEvents lets queued window messages run, so the editor exists before All looks for it.
        Application.DoEvents()
        Return All(Of FVerbrauchEdit)(v).Single()
    End Function

    ''' <summary>The editor of a record, opened with its "VB von" link.</summary>
    Public Function EditRecord(v As FVerbrauch, vbId As Integer) As FVerbrauchEdit
        ' The "VB von" link is in colZeitVon, and colVBID picks the row of that record.
        ClickRow(Field(Of DataGridView)(v, "dgVerbrauch"), "colZeitVon", "colVBID", vbId)
        ' Like AddPeriod, this expects exactly one open editor under the view, so an editor left
        ' open by an earlier step makes Single fail.
        Return All(Of FVerbrauchEdit)(v).Single()
    End Function

    ''' <summary>Clicks a grid cell's content (a link or image) in the row whose keyColumn holds key.</summary>
    Public Sub ClickRow(grid As DataGridView, column As String, keyColumn As String, key As Object)
        ' RowOf turns the key into a row index, and ClickCell clicks the content of that row's
        ' cell in the named column.
        ClickCell(grid, column, RowOf(grid, keyColumn, key))
    End Sub

    ''' <summary>Clicks a cell (CellClick) in the row whose bound field holds value.</summary>
    Public Sub ClickBoundCell(grid As DataGridView, column As String, field As String, value As Object)
        ' Both sides are compared as strings, so an Integer key still matches a bound value of
        ' another numeric type; First throws when no row matches.
        Dim row = grid.Rows.Cast(Of DataGridViewRow)().First(Function(r) Convert.ToString(DirectCast(r.DataBoundItem, DataRowView)(field)) = Convert.ToString(value))
        ' The click goes through OnCellClick by name, which reaches handlers that listen to
        ' CellClick and not to a content click.
        Invoke(grid, "OnCellClick", New DataGridViewCellEventArgs(grid.Columns(column).Index, row.Index))
        Application.DoEvents()
    End Sub

    ''' <summary>Types text into a cell of the row as a user does, and leaves it with Enter (which ends the row's edit).</summary>
    Public Sub EnterCell(row As DataGridViewRow, column As String, text As String)
        Dim grid = row.DataGridView
        ' Making the cell current is required first, because BeginEdit acts on the current cell.
        grid.CurrentCell = row.Cells(column)
        ' BeginEdit(True) selects the cell's text and returns False when the cell cannot be
        ' edited, which this assert reports by column name.
        Assert.True(grid.BeginEdit(True), column & " is read-only")
        ' Setting the editing control's text stands in for typing; the cell keeps its old value
        ' until EndEdit commits it.
        grid.EditingControl.Text = text
        ' EndEdit writes the text into the cell and so into the bound row's field.
        grid.EndEdit()
        ' EndCurrentEdit on the grid's binding manager ends the row edit, so the data row carries
        ' the new value before any recalculation reads it.
        grid.BindingContext(grid.DataSource, grid.DataMember).EndCurrentEdit()
        Application.DoEvents()
    End Sub

    ''' <summary>The grid row of the detail line with that position.</summary>
    Public Function Pos(edit As FVerbrauchEdit, posnr As Integer) As DataGridViewRow
        ' Detail lines are located by colPosNR, so 10 is the reading line and 20 the base-price
        ' line of NewPricedTarif.
        Dim grid = Field(Of DataGridView)(edit, "dgVerbrauch")
        Return grid.Rows(RowOf(grid, "colPosNR", posnr))
    End Function

    ''' <summary>
    ''' A tariff of group 10 (kWh) with a reading-difference article (posnr 10, 0.20 €/kWh, the
    ''' quantity that counts) and a monthly base price (posnr 20, 5 €/month), both 20 % VAT, priced
    ''' from preisVon on for every supplier and meter.
    ''' </summary>
    Public Function NewPricedTarif(Optional preisVon As String = "201001010000") As Integer
        ' Unique gives the name and short code fresh values, so several tariffs in one test
        ' database do not clash.
        Dim tarif = Insert("t_em_tarif", "tarif_id", "gruppe", 10, "bezeichnung", Unique("Tarif"), "tarifabkuerz", Unique("T"),
                           "mengeneinheit", "kWh", "me_vergleich", "kWh", "fo_vergleich", 1.0, "issubmodell", False)
        ' The kWh article becomes the reading-difference line at posnr 10.
        Dim arbeit = NewArtikel("AP", "Arbeitspreis", "kWh", "ZD")
        ' The per-month article becomes the base-price line at posnr 20; its quantity in the tests
        ' is the number of months in the period.
        Dim grund = NewArtikel("GP", "Grundpreis", "Monat", "MO")
        ' vmenge 1 marks this line as the quantity that counts, per the summary; the price is 0.20
        ' per kWh.
        AddArtikel(tarif, arbeit, 10, 1, 0.2, preisVon)
        ' vmenge 0: the base price does not count as the meter's quantity, and costs 5.00 per
        ' month.
        AddArtikel(tarif, grund, 20, 0, 5.0, preisVon)
        Return tarif
    End Function

    ''' <summary>
    ''' Every article is made with 20 % VAT, which is why the tests' gross amounts are net times
    ''' 1.2.
    ''' </summary>
    Public Function NewArtikel(kurzname As String, name As String, einheit As String, art As String) As Integer
        Return Insert("t_em_artikel", "artikel_id", "gruppe", 10, "kurzname", kurzname, "name", name, "mengeneinheit", einheit,
                      "art", art, "mwst", 20.0, "wiso", "")
    End Function

    ''' <summary>Puts the article into the tariff at posnr with one general price from preisVon on.</summary>
    Public Sub AddArtikel(tarif As Integer, artikel As Integer, posnr As Integer, vmenge As Integer, preis As Double, Optional preisVon As String = "201001010000")
        ' mefaktor is fixed at 1 and vartikel at 0, so the quantity of a line is not scaled.
        Execute("insert into t_em_tarif_artikel (tarif_id, artikel_id, posnr, mefaktor, vmenge, vartikel) values (@p0, @p1, @p2, 1, @p3, 0)", tarif, artikel, posnr, vmenge)
        ' The price row is tied to the tariff and article, with 0 for versorger_id and zaehler_id
        ' and a start of preisVon.
        Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", artikel, "versorger_id", 0, "tarif_id", tarif, "zaehler_id", 0,
               "zeit_von", preisVon, "zeit_bis", "", "preis", preis)
    End Sub

    ''' <summary>The article of a tariff at posnr.</summary>
    Public Function ArtikelAt(tarif As Integer, posnr As Integer) As Integer
        ' Scalar returns the article id of the tariff's line at that position; CInt throws when no
        ' such line exists.
        Return CInt(Scalar("select artikel_id from t_em_tarif_artikel where tarif_id = " & tarif & " and posnr = " & posnr))
    End Function

    ''' <summary>A yearly meter (periode 365 from 1.1.2020, electricity) of a new building on the tariff.</summary>
    Public Function NewTarifMeter(tarif As Integer, Optional ebbId As Integer = 0) As Integer
        ' With ebbId 0 a new building is made, so every meter from this helper gets its own meter
        ' list unless a building is given.
        Dim z = NewZaehler(If(ebbId = 0, NewEbb(), ebbId), 10, tarif)
        ' energietraeger is set after NewZaehler, overriding whatever value it gave the meter.
        Execute("update t_em_zaehler set energietraeger = 10 where zaehler_id = @p0", z)
        Return z
    End Function

    ''' <summary>A consumption record of the meter as the editor saves it, without detail lines.</summary>
    Public Function NewRecord(zaehlerId As Integer, von As String, bis As String, gmeh As Double, gmko As Double) As Integer
        ' Rows(0) throws when the meter does not exist; its building and tariff are copied into
        ' the record.
        Dim z = Query("select * from t_em_zaehler where zaehler_id = " & zaehlerId).Rows(0)
        ' jahr comes from the first four characters of von, and gmkonetto is gmko without 20 %
        ' VAT, e.g. 240 / 1.2 = 200; supplier 2, 365 days and uid 1 are fixed.
        Return Insert("t_em_verbrauch", "vb_id", "zaehler_id", zaehlerId, "ebb_id", z("ebb_id"), "tarif_id", z("tarif_id"), "versorger_id", 2,
                      "jahr", CInt(von.Substring(0, 4)), "zeit_von", von, "zeit_bis", bis, "gmeh", gmeh, "gmko", gmko, "gmkonetto", gmko / 1.2,
                      "tage", 365, "uid", 1)
    End Function

    ''' <summary>
    ''' Reads a whole t_em_verbrauch row; Rows(0) throws when the record is missing.
    ''' </summary>
    Public Function Verbrauch(vbId As Integer) As DataRow
        Return Query("select * from t_em_verbrauch where vb_id = " & vbId).Rows(0)
    End Function

    ''' <summary>
    ''' One detail line of a record by position; Rows(0) throws when that line is missing, which
    ''' also serves as a check that it exists.
    ''' </summary>
    Public Function Detail(vbId As Integer, posnr As Integer) As DataRow
        Return Query("select * from t_em_verbrauch_detail where vb_id = " & vbId & " and posnr = " & posnr).Rows(0)
    End Function

    ''' <summary>
    ''' The newest record is taken as the highest vb_id; with no record at all max gives null and
    ''' CInt throws.
    ''' </summary>
    Public Function LastRecord(zaehlerId As Integer) As Integer
        Return CInt(Scalar("select max(vb_id) from t_em_verbrauch where zaehler_id = " & zaehlerId))
    End Function

    ''' <summary>Closes the main window the view sits in.</summary>
    Public Sub CloseAll(ctrl As Control)
        ' FindForm returns the form that holds the control, so closing it also closes the views
        ' and editors opened under it.
        ctrl.FindForm().Close()
        ' DoEvents lets the close and its events finish before the next test starts.
        Application.DoEvents()
    End Sub


End Module

''' <summary>
''' Each test builds its own tariff, meter and records, opens windows as a user would, and closes
''' them in Finally so no window is left for the next test.
''' </summary>
Public Class ConsumptionTests

    <Fact>
    Public Sub ViewConsumptionAndYears()
        ' Two yearly records of 1000 and 1200 kWh give the view two rows, a total row and two year
        ' rows.
        Dim z = NewTarifMeter(NewPricedTarif())
        NewRecord(z, "202101010000", "202112310000", 1000, 240)
        NewRecord(z, "202201010000", "202212310000", 1200, 300)
        Dim v = OpenVerbrauch(z)
        Try
            Dim grid = Field(Of DataGridView)(v, "dgVerbrauch")
            ' Three rows: the 2021 and 2022 records, then the total row.
            Assert.Equal(3, grid.Rows.Count)
            ' Dates appear as dd.MM.yyyy, converted from the stored yyyyMMddHHmm text.
            Assert.Equal("01.01.2021", grid.Rows(0).Cells("colZeitVon").Value)
            Assert.Equal("Gesamt", grid.Rows(2).Cells("colZeitBis").Value)
            ' The total row sums the quantities: 1000 + 1200 = 2200.
            Assert.Equal(2200.0, CDbl(grid.Rows(2).Cells("colVB").Value))
            Dim years = Field(Of DataGridView)(v, "dgUebersicht")
            Assert.Equal({2021, 2022}, years.Rows.Cast(Of DataGridViewRow).Select(Function(r) CInt(r.Cells("colJahr").Value)))
            ' The 2022 change in quantity, 1200 against 1000, is 20.00 %, shown with a decimal
            ' comma.
            Assert.Equal("20,00", years.Rows(1).Cells("colAbw").FormattedValue)
            ' The change in costs, 300 against 240, is 25.00 %.
            Assert.Equal("25,00", years.Rows(1).Cells("colAbwKo").FormattedValue)
        Finally
            ' Closing in Finally keeps a failed assert from leaving the main window open.
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' Same data as the first test, seen by a user at group level 120, which makes OpenMeterList
    ''' link the building to a property first.
    ''' </summary>
    <Fact>
    Public Sub MaBearbeiterSeesConsumption()
        ' Group level 120 comes straight into the pool and enters consumption.
        Dim z = NewTarifMeter(NewPricedTarif())
        ' One record, so the view shows it plus the total row and one year row.
        NewRecord(z, "202101010000", "202112310000", 1000, 240)
        ' groupLevel is passed by name because the second parameter of this overload is the group
        ' level, not the meter list's allowWrite.
        Dim v = OpenVerbrauch(z, groupLevel:=120)
        Try
            Assert.Equal(2, Field(Of DataGridView)(v, "dgVerbrauch").Rows.Count)
            Assert.Equal(1, Field(Of DataGridView)(v, "dgUebersicht").Rows.Count)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' With no record yet, the first period starts at the meter's begin date, 1.1.2020, and takes
    ''' the tariff's prices.
    ''' </summary>
    <Fact>
    Public Sub CreateFirstPeriodWithTariffPrices()
        Dim tarif = NewPricedTarif()
        Dim z = NewTarifMeter(tarif)
        Dim v = OpenVerbrauch(z)
        Try
            ' AddPeriod saves the record at once, so it can be read from the database while the
            ' editor is still open.
            Dim edit = AddPeriod(v)
            Dim vb = LastRecord(z)
            Dim r = Verbrauch(vb)
            Assert.Equal("202001010000", r("zeit_von"))
            ' A yearly period from 1.1.2020 ends on 31.12.2020.
            Assert.Equal("202012310000", r("zeit_bis"))
            Assert.Equal(2020, CInt(r("jahr")))
            ' Detail prices are copied from t_em_tarif_preise: 0.20 for posnr 10 and 5.00 for
            ' posnr 20.
            Assert.Equal(0.2, CDbl(Detail(vb, 10)("preis")))
            Assert.Equal(5.0, CDbl(Detail(vb, 20)("preis")))
            ' The meter's datum_lverbrauch moves to the end of the new period.
            Assert.Equal("202012310000", Scalar("select datum_lverbrauch from t_em_zaehler where zaehler_id = " & z))
            Assert.Equal("31.12.2020", Field(Of TextBox)(edit, "tbZeitraumBis").Text)
            ' 2020 is a leap year, so 1.1. to 31.12. counts 366 days, both days included.
            Assert.Equal("366", Field(Of TextBox)(edit, "tbTag").Text)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' With manuelleendeeingabe the "+" asks for the end date in a dialog before the record is
    ''' made.
    ''' </summary>
    <Fact>
    Public Sub ManualEndDate()
        Dim z = NewTarifMeter(NewPricedTarif())
        Execute("update t_em_zaehler set manuelleendeeingabe = true where zaehler_id = @p0", z)
        Dim v = OpenVerbrauch(z)
        Try
            ' The dialog proposes the yearly end 31.12.2020; the callback changes it to 30.6.2020
            ' and saves.
            Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                        Assert.Equal(#12/31/2020#, Field(Of DateTimePicker)(f, "dtpDatum").Value.Date)
                                                        Field(Of DateTimePicker)(f, "dtpDatum").Value = #6/30/2020#
                                                        Field(Of Button)(f, "cmdSave").PerformClick()
                                                    End Sub)
                AddPeriod(v)
                ' Exactly one dialog must have appeared, and it must be FManuelleEingabe.
                Assert.IsType(Of FManuelleEingabe)(d.Forms.Single())
            End Using
            ' The saved record ends on the date entered in the dialog, not on the yearly end.
            Assert.Equal("202006300000", Verbrauch(LastRecord(z))("zeit_bis"))
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' zaehler_periode 0 means the meter has no period, so "+" must stop with a message.
    ''' </summary>
    <Fact>
    Public Sub MeterWithoutPeriod()
        Dim z = NewTarifMeter(NewPricedTarif())
        Execute("update t_em_zaehler set zaehler_periode = 0 where zaehler_id = @p0", z)
        Dim v = OpenVerbrauch(z)
        Try
            Using d As New Dialogs(DialogResult.OK)
                AddPeriod(v)
                ' The message text, trailing space included, has to match exactly.
                Assert.Contains("Dem Zähler wurde keine Periode zugeordnet. ", d.Messages)
            End Using
            ' count(*) comes back as Long, hence 0L; no record was created.
            Assert.Equal(0L, Scalar("select count(*) from t_em_verbrauch where zaehler_id = " & z))
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' Clearing datum_beginn leaves only today as the start, since the meter has no earlier record.
    ''' </summary>
    <Fact>
    Public Sub MeterWithoutBeginDate()
        ' Without a begin date and an earlier record, the first period starts today.
        Dim z = NewTarifMeter(NewPricedTarif())
        Execute("update t_em_zaehler set datum_beginn = null where zaehler_id = @p0", z)
        Dim v = OpenVerbrauch(z)
        Try
            Using d As New Dialogs(DialogResult.OK)
                AddPeriod(v)
                ' No message appears on this path; the period is made silently.
                Assert.Empty(d.Messages)
            End Using
            Dim vb = LastRecord(z)
            ' Stored dates are yyyyMMdd followed by 0000 for the time.
            Assert.Equal(Today.ToString("yyyyMMdd") & "0000", Verbrauch(vb)("zeit_von"))
            ' The tariff price from 2010 on also covers today's start.
            Assert.Equal(0.2, CDbl(Detail(vb, 10)("preis")))
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' A reading of 1500 kWh is priced to 1500 × 0.20 + 12 × 5.00 = 360 net and 360 × 1.2 = 432
    ''' gross.
    ''' </summary>
    <Fact>
    Public Sub EnterReadingAndSave()
        Dim z = NewTarifMeter(NewPricedTarif())
        ' A second supplier to check that the supplier chosen in the editor is saved.
        Dim anderer = Insert("t_em_versorger", "versorger_id", "name", Unique("Versorger"))
        Dim v = OpenVerbrauch(z)
        Try
            Dim edit = AddPeriod(v)
            Dim vb = LastRecord(z)
            ' The reading goes into colMengeE of the posnr-10 line and is committed through
            ' EnterCell.
            EnterCell(Pos(edit, 10), "colMengeE", "1500")
            ' Recalculation turns the reading into quantities and costs before they are saved.
            Field(Of ToolStripMenuItem)(edit, "cmsVerbrauchBerrechnen").PerformClick()
            Field(Of ComboBox)(edit, "cbEnergieversorger").SelectedValue = anderer
            Field(Of TextBox)(edit, "tbAnmerkung").Text = "abgelesen"
            ' tbPeriode overrides the year, so jahr becomes 2021 although the period lies in 2020.
            Field(Of TextBox)(edit, "tbPeriode").Text = "2021"
            Field(Of Button)(edit, "cmdSave").PerformClick()
            Dim r = Verbrauch(vb)
            Assert.Equal(1500.0, CDbl(r("gmeh")))
            ' Net costs: 1500 × 0.20 = 300 plus 12 months × 5.00 = 60, together 360.
            Assert.Equal(360.0, CDbl(r("gmkonetto")))
            Assert.Equal(432.0, CDbl(r("gmko")))
            Assert.Equal(366, CInt(r("tage")))
            Assert.Equal("abgelesen", r("anmerkung"))
            Assert.Equal(2021, CInt(r("jahr")))
            Assert.Equal(anderer, CInt(r("versorger_id")))
            Assert.Equal(1500.0, CDbl(Detail(vb, 10)("menge_e")))
            Assert.Equal(1500.0, CDbl(Detail(vb, 10)("menge")))
            ' The base-price line holds 12 months for the full 2020 period.
            Assert.Equal(12.0, CDbl(Detail(vb, 20)("menge")))
            Field(Of Button)(edit, "cmdExit").PerformClick()
            ' After the editor closes, the view shows the new gross costs in its first row.
            Assert.Equal("432,00", Field(Of DataGridView)(v, "dgVerbrauch").Rows(0).Cells("colGesamtkosten").FormattedValue)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' Ending the period on 30.6.2020 shortens it to 31 + 29 + 31 + 30 + 31 + 30 = 182 days and 6
    ''' months.
    ''' </summary>
    <Fact>
    Public Sub ChangeEndDateAndRecalculate()
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim v = OpenVerbrauch(z)
        Try
            Dim edit = AddPeriod(v)
            Dim vb = LastRecord(z)
            ' Setting the text alone recalculates days and months and saves the new end date,
            ' before any save click.
            Field(Of TextBox)(edit, "tbZeitraumBis").Text = "30.06.2020"
            Assert.Equal("182", Field(Of TextBox)(edit, "tbTag").Text)
            Assert.Equal("6", Field(Of TextBox)(edit, "tbMonat").Text)
            Assert.Equal("202006300000", Verbrauch(vb)("zeit_bis"))
            ' The base-price detail line takes the new end date as well.
            Assert.Equal("202006300000", Detail(vb, 20)("zeit_bis"))
            ' The base-price quantity follows the months: 6 × 5.00 = 30.
            Assert.Equal(6.0, CDbl(Pos(edit, 20).Cells("colMenge").Value))
            Field(Of Button)(edit, "cmdSave").PerformClick()
            Assert.Equal(6.0, CDbl(Detail(vb, 20)("menge")))
            Assert.Equal(182, CInt(Verbrauch(vb)("tage")))
            ' datum_lverbrauch follows the shortened end date.
            Assert.Equal("202006300000", Scalar("select datum_lverbrauch from t_em_zaehler where zaehler_id = " & z))
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub ConnectedLoadKeepsItsFields()
        ' Turning this setting on makes the editor show the connected-load fields.
        Const setting = "RKVView.Energiemanagement.ShowAnschlussleistungVerbrauchseingabe"
        ' The setting is set before the view opens, because the editor reads it when shown.
        TORTERIO.PropertyService.Values(setting) = True
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim v = OpenVerbrauch(z)
        Try
            Dim edit = AddPeriod(v)
            Dim vb = LastRecord(z)
            Assert.True(Field(Of Control)(edit, "tbAnschlussleistung").Visible)
            Field(Of TextBox)(edit, "tbAnschlussleistung").Text = "50"
            Field(Of TextBox)(edit, "tbAnschlusskosten").Text = "1200"
            ' Saving and closing, then reopening through the "VB von" link, proves the values come
            ' back from the database.
            Field(Of Button)(edit, "cmdSave").PerformClick()
            Field(Of Button)(edit, "cmdExit").PerformClick()
            edit = EditRecord(v, vb)
            Assert.Equal("50", Field(Of TextBox)(edit, "tbAnschlussleistung").Text)
            Assert.Equal("1200", Field(Of TextBox)(edit, "tbAnschlusskosten").Text)
            ' cmdAbschliessen stores the fields again, and they must still be unchanged.
            Field(Of Button)(edit, "cmdAbschliessen").PerformClick()
            Assert.Equal("50", Verbrauch(vb)("anschlussleistung"))
            ' Both values are compared as text, as the columns hold them.
            Assert.Equal("1200", Verbrauch(vb)("anschlusskosten"))
        Finally
            ' Removing the setting stops later tests from seeing the connected-load fields.
            TORTERIO.PropertyService.Values.Remove(setting)
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' A detail line whose start lies after its end is inserted, and recalculation must delete it.
    ''' </summary>
    <Fact>
    Public Sub RecalculateCleansReversedLines()
        Dim tarif = NewPricedTarif()
        Dim z = NewTarifMeter(tarif)
        Dim v = OpenVerbrauch(z)
        Try
            AddPeriod(v)
            Dim vb = LastRecord(z)
            ' The editor from AddPeriod is closed first, so EditRecord later finds only one
            ' editor.
            Field(Of Button)(All(Of FVerbrauchEdit)(v).Single(), "cmdExit").PerformClick()
            Execute("insert into t_em_verbrauch_detail (vb_id, posnr, ebb_id, artikel_id, tarif_id, versorger_id, zaehler_id, zeit_von, zeit_bis, menge, menge_a, menge_e, preis, preis_a, preis_e, mefaktor, vmenge) " &
                    "select vb_id, 21, ebb_id, artikel_id, tarif_id, versorger_id, zaehler_id, '202012310000', '202006300000', 3, 0, 0, preis, 0, 0, 1, 0 from t_em_verbrauch_detail where vb_id = @p0 and posnr = 20", vb)
            Dim edit = EditRecord(v, vb)
            ' Three lines are shown: 10, 20 and the reversed 21.
            Assert.Equal(3, Field(Of DataGridView)(edit, "dgVerbrauch").Rows.Count)
            Field(Of ToolStripMenuItem)(edit, "cmsVerbrauchBerrechnen").PerformClick()
            Assert.Equal(2, Field(Of DataGridView)(edit, "dgVerbrauch").Rows.Count)
            ' The reversed line is gone from both the grid and t_em_verbrauch_detail.
            Assert.Equal(0L, Scalar("select count(*) from t_em_verbrauch_detail where posnr = 21 and vb_id = " & vb))
            Field(Of CheckBox)(edit, "chkSpaltenEinblenden").Checked = True
            ' The checkbox shows extra grid columns, among them the meter constant.
            Assert.True(Field(Of DataGridView)(edit, "dgVerbrauch").Columns("colZaehlerkonstante").Visible)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' A sum article at posnr 30 adds up the quantity of the posnr-10 article: 1500 kWh at 0.01 =
    ''' 15, so net 300 + 60 + 15 = 375.
    ''' </summary>
    <Fact>
    Public Sub SumArticles()
        Dim tarif = NewPricedTarif()
        Dim summe = NewArtikel("SU", "Summe Arbeit", "kWh", "ME")
        AddArtikel(tarif, summe, 30, 0, 0.01)
        ' The summing row links the sum article to the posnr-10 article and sums its quantity,
        ' named by "Menge".
        Insert("t_em_artikelaufsummierungen", "autoid", "tarifrefid", tarif, "artikelrefid", summe, "zugewartikelid", ArtikelAt(tarif, 10), "mengekosten", "Menge")
        Dim z = NewTarifMeter(tarif)
        Dim v = OpenVerbrauch(z)
        Try
            AddPeriod(v)
            Dim vb = LastRecord(z)
            Field(Of Button)(All(Of FVerbrauchEdit)(v).Single(), "cmdExit").PerformClick()
            Dim edit = EditRecord(v, vb)
            EnterCell(Pos(edit, 10), "colMengeE", "1500")
            Field(Of ToolStripMenuItem)(edit, "cmsVerbrauchBerrechnen").PerformClick()
            ' Once the tariff has a sum article, recalculation leaves cmdBerechnen visible for the
            ' summing step.
            Assert.True(Field(Of Button)(edit, "cmdBerechnen").Visible)
            Field(Of Button)(edit, "cmdBerechnen").PerformClick()
            Assert.Equal(1500.0, CDbl(Pos(edit, 30).Cells("colMenge").Value))
            Field(Of Button)(edit, "cmdSave").PerformClick()
            Assert.Equal(1500.0, CDbl(Detail(vb, 30)("menge")))
            Assert.Equal(375.0, CDbl(Verbrauch(vb)("gmkonetto")))
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub DeleteLatestRecord()
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim first = NewRecord(z, "202101010000", "202112310000", 1000, 240)
        Dim second = NewRecord(z, "202201010000", "202212310000", 1200, 300)
        ' One detail line for the second record, to check that deleting removes details too.
        Execute("insert into t_em_verbrauch_detail (vb_id, posnr, zaehler_id) values (@p0, 10, @p1)", second, z)
        Dim v = OpenVerbrauch(z)
        Try
            Using d As New Dialogs(DialogResult.Yes)
                ' The delete link in colDelete of the newest record asks for confirmation,
                ' answered with Yes.
                ClickRow(Field(Of DataGridView)(v, "dgVerbrauch"), "colDelete", "colVBID", second)
                Assert.Contains("Wollen Sie den Eintrag wirklich löschen?", d.Messages)
            End Using
            Assert.Equal(0L, Scalar("select count(*) from t_em_verbrauch_detail where vb_id = " & second))
            ' The first record is now the newest one left.
            Assert.Equal(first, LastRecord(z))
            ' datum_lverbrauch goes back to the end of the remaining record, 31.12.2021.
            Assert.Equal("202112310000", Scalar("select datum_lverbrauch from t_em_zaehler where zaehler_id = " & z))
            ' Two rows remain: the first record and the total row.
            Assert.Equal(2, Field(Of DataGridView)(v, "dgVerbrauch").Rows.Count)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' The new record is copied to a second meter of the same tariff in another building.
    ''' </summary>
    <Fact>
    Public Sub CopyRecordToAnotherMeter()
        Dim tarif = NewPricedTarif()
        Dim z = NewTarifMeter(tarif)
        Dim ziel = NewTarifMeter(tarif)
        Dim zielEbb = CInt(Scalar("select ebb_id from t_em_zaehler where zaehler_id = " & ziel))
        Dim v = OpenVerbrauch(z)
        Try
            Dim edit = AddPeriod(v)
            Dim vb = LastRecord(z)
            Field(Of Button)(edit, "cmdCopyVerbrauch").PerformClick()
            Dim copy = OpenForm(Of FZaehlerAutomAnlegen)()
            Try
                ' Picking the target building first fills the meter grid with its meters.
                ClickBoundCell(Field(Of DataGridView)(copy, "dgEBB"), "colEBB", "ebb_id", zielEbb)
                Using d As New Dialogs(DialogResult.Yes)
                    ' Clicking colZuw of the target meter asks to copy, answered Yes, and then
                    ' reports the data as created.
                    ClickBoundCell(Field(Of DataGridView)(copy, "dgZaehler"), "colZuw", "zaehler_id", ziel)
                    Assert.Equal({"Wollen Sie den Verbrauch wirklich kopieren?", "Daten angelegt"}, d.Messages)
                End Using
            Finally
                copy.Close()
            End Try
            Dim kopie = Verbrauch(LastRecord(ziel))
            Assert.Equal(zielEbb, CInt(kopie("ebb_id")))
            Assert.Equal("202001010000", kopie("zeit_von"))
            Assert.Equal(0.2, CDbl(Detail(CInt(kopie("vb_id")), 10)("preis")))
            ' Two detail lines, posnr 10 and 20, arrive with the copy.
            Assert.Equal(2L, Scalar("select count(*) from t_em_verbrauch_detail where zaehler_id = " & ziel))
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' An estimated year of 1200 is split into twelve monthly records of 100 each for the current
    ''' year.
    ''' </summary>
    <Fact>
    Public Sub GenerateMonthlyWaterRecords()
        Dim ebb = NewEbb()
        Dim z = NewZaehler(ebb, 20)
        Execute("update t_em_zaehler set jahreswert_geschaetzt = 1200 where zaehler_id = @p0", z)
        ' A record the consumption entry made (12-character dates) lies before the generated years.
        NewRecord(z, "202001010000", "202012310000", 50, 10)
        ' Generating starts from the meter list, not from the consumption view.
        Dim list = OpenMeterList(ebb)
        Try
            ClickRow(Field(Of DataGridView)(list, "dgZaehler"), "colGenerateVerbrauch", "colZaehlerID", z)
            Dim gen = OpenForm(Of FGenerateVerbrauchEnergie)()
            Dim jahr = Now.Year
            ' Years run from the current year to the next; only the current year's records are
            ' checked below.
            Field(Of ComboBox)(gen, "cmbVon").SelectedItem = jahr
            Field(Of ComboBox)(gen, "cmbBis").SelectedItem = jahr + 1
            Using d As New Dialogs(DialogResult.OK)
                Field(Of Button)(gen, "btnErstellen").PerformClick()
                Assert.Equal({"Die Verbräuche wurden erfolgreich generiert"}, d.Messages)
            End Using
            Dim rows = Query("select * from t_em_verbrauch where jahr = " & jahr & " and zaehler_id = " & z & " order by zeit_von")
            ' Twelve monthly records for the current year; the 2020 record does not stop the
            ' generation.
            Assert.Equal(12, rows.Rows.Count)
            Assert.Equal(100.0, CDbl(rows.Rows(0)("gmeh")))
            ' Generated records end on the last day of the month, stored with 8 characters, not
            ' 12.
            Assert.Equal(jahr & "0131", rows.Rows(0)("zeit_bis"))
            ' Each generated record has one detail line.
            Assert.Equal(12L, Scalar("select count(*) from t_em_verbrauch_detail d join t_em_verbrauch v on v.vb_id = d.vb_id where v.jahr = " & jahr & " and v.zaehler_id = " & z))
        Finally
            CloseAll(list)
        End Try
    End Sub

    ''' <summary>
    ''' A March record already in the current year makes generation stop with a message.
    ''' </summary>
    <Fact>
    Public Sub ExistingMonthsAreNotGeneratedAgain()
        Dim ebb = NewEbb()
        Dim z = NewZaehler(ebb, 20)
        Execute("update t_em_zaehler set jahreswert_geschaetzt = 1200 where zaehler_id = @p0", z)
        Dim jahr = Now.Year
        NewRecord(z, jahr & "03010000", jahr & "03310000", 100, 0)
        Dim list = OpenMeterList(ebb)
        Try
            ClickRow(Field(Of DataGridView)(list, "dgZaehler"), "colGenerateVerbrauch", "colZaehlerID", z)
            Dim gen = OpenForm(Of FGenerateVerbrauchEnergie)()
            Field(Of ComboBox)(gen, "cmbVon").SelectedItem = jahr
            Field(Of ComboBox)(gen, "cmbBis").SelectedItem = jahr + 1
            Using d As New Dialogs(DialogResult.OK)
                Field(Of Button)(gen, "btnErstellen").PerformClick()
                Assert.Equal({"Die Verbräuche existieren schon"}, d.Messages)
            End Using
            ' The generator window is closed here, since it is not a child of the meter list.
            gen.Close()
        Finally
            CloseAll(list)
        End Try
    End Sub

    ''' <summary>
    ''' The documents link of a year opens a document window whose title joins building, year and
    ''' meter.
    ''' </summary>
    <Fact>
    Public Sub DocumentsPerYear()
        Dim z = NewTarifMeter(NewPricedTarif())
        NewRecord(z, "202101010000", "202112310000", 1000, 240)
        Dim ebb = CInt(Scalar("select ebb_id from t_em_zaehler where zaehler_id = " & z))
        Dim v = OpenVerbrauch(z)
        Try
            ' The dialog is answered with Cancel; only its title is checked.
            Using d As New Dialogs(DialogResult.Cancel)
                ClickCell(Field(Of DataGridView)(v, "dgUebersicht"), "colDokumente", 0)
                Dim doc = Assert.IsType(Of TORTERIO.BLL.DRARALIO.FDoc)(d.Forms.Single())
                ' Title format: "Dokumente " followed by building id, year 2021 and meter id,
                ' joined by hyphens.
                Assert.Equal("Dokumente " & ebb & "-2021-" & z, doc.Text)
            End Using
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' The tariff can be opened from the editor's link and from the view's tariff cell, and edits
    ''' show in the view.
    ''' </summary>
    <Fact>
    Public Sub EditTariffFromConsumption()
        Dim tarif = NewPricedTarif()
        Dim z = NewTarifMeter(tarif)
        Dim v = OpenVerbrauch(z)
        Try
            AddPeriod(v)
            Dim edit = All(Of FVerbrauchEdit)(v).Single()
            Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                        ' The article dialog lists the tariff's two articles
                                                        ' and is left with cmdExit.
                                                        Assert.Equal(2, Field(Of DataGridView)(f, "dgArtikel").Rows.Count)
                                                        Field(Of Button)(f, "cmdExit").PerformClick()
                                                    End Sub)
                ' The link click goes through OnLinkClicked by name, with no particular link.
                Invoke(Field(Of LinkLabel)(edit, "llbTarif"), "OnLinkClicked", New LinkLabelLinkClickedEventArgs(Nothing))
                Assert.IsType(Of FModellAddArtikel)(d.Forms.Single())
            End Using
            Field(Of Button)(edit, "cmdExit").PerformClick()
            ' A fresh short code, so the check below cannot match a value from an earlier run.
            Dim kurz = Unique("K")
            Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                        Field(Of TextBox)(f, "tbKurzcode").Text = kurz
                                                        Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                    End Sub)
                ' The tariff cell of the first row opens the tariff editor, which saves the new
                ' code.
                ClickCell(Field(Of DataGridView)(v, "dgVerbrauch"), "colTarif", 0)
                Assert.IsType(Of FModellEdit)(d.Forms.Single())
            End Using
            Assert.Equal(kurz, Scalar("select tarifabkuerz from t_em_tarif where tarif_id = " & tarif))
            ' The view's tariff column shows the new short code without being reopened.
            Assert.Equal(kurz, Field(Of DataGridView)(v, "dgVerbrauch").Rows(0).Cells("colTarif").Value)
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' Printing a record opens the report with the record's id and its costs computed from 1500
    ''' kWh.
    ''' </summary>
    <Fact>
    Public Sub PrintConsumptionEntry()
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim v = OpenVerbrauch(z)
        Try
            Dim edit = AddPeriod(v)
            Dim vb = LastRecord(z)
            EnterCell(Pos(edit, 10), "colMengeE", "1500")
            Field(Of ToolStripMenuItem)(edit, "cmsVerbrauchBerrechnen").PerformClick()
            Field(Of Button)(edit, "cmdPrint").PerformClick()
            ' OpenForm finds the report window shown by cmdPrint.
            Dim rep = OpenForm(Of TORTERIO.BLL.DRARALIO.FReports)()
            Try
                Assert.Equal("Verbrauchseingabe", rep.SelectedReport)
                Assert.Equal(vb, rep.SQLParameters("@vb_id"))
                Dim rows = DirectCast(Field(Of DataGridView)(rep, "m_grid").DataSource, DataTable)
                Assert.Equal(2, rows.Rows.Count)
                ' The first report row is the reading line: 1500 × 0.20 = 300.
                Assert.Equal(300.0, CDbl(rows.Rows(0)("betrag")))
                Dim p = rep.ReportParameters.ToDictionary(Function(x) x.Name, Function(x) x.Value)
                Assert.Equal("12", p("Monat"))
                ' Net 300 + 12 × 5 = 360, gross 360 × 1.2 = 432, both formatted with a decimal
                ' comma.
                Assert.Equal("360,00", p("PreisNetto"))
                Assert.Equal("432,00", p("PreisBrutto"))
            Finally
                rep.Close()
            End Try
            ' The record holds 432 after printing, though this test never clicks cmdSave.
            Assert.Equal(432.0, CDbl(Verbrauch(vb)("gmko")))
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' Saving default colours, then reopening the editor, must colour the grid's rows and input
    ''' cells.
    ''' </summary>
    <Fact>
    Public Sub ColourSettings()
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim v = OpenVerbrauch(z)
        Try
            Dim edit = AddPeriod(v)
            Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                        Assert.Equal("Farbauswahl", f.Text)
                                                        Dim farben = All(Of ucColor)(f).Single()
                                                        ' Default colours are set and saved into t_em_color
                                                        ' for uid 1.
                                                        Field(Of Button)(farben, "cmdDefaultColorSetzen").PerformClick()
                                                        Field(Of Button)(farben, "cmdSave").PerformClick()
                                                        ' Closed from the window's own loop: its FormClosed shows a message box.
                                                        f.BeginInvoke(New Action(Sub() Field(Of Button)(farben, "cmdExit").PerformClick()))
                                                    End Sub)
                Field(Of Button)(edit, "cmdColorDlg").PerformClick()
                ' Closing the colour window gives exactly one message, the reload notice.
                Assert.Equal({"Formular muss neu geladen werden."}, d.Messages)
            End Using
            ' The saved first colour is PaleGoldenrod.
            Assert.Equal("PaleGoldenrod", Scalar("select color1 from t_em_color where uid = 1"))
            ' Reloaded, the editor shows the user's colours: 1st row, 2nd row and input cells.
            Execute("update t_em_color set selectedcolor = 'Yellow' where uid = 1")
            ' The record is read before the editor closes; the reopened editor then picks up the
            ' colours.
            Dim vb = LastRecord(z)
            Field(Of Button)(edit, "cmdExit").PerformClick()
            Dim grid = Field(Of DataGridView)(EditRecord(v, vb), "dgVerbrauch")
            ' Rows use the first colour, alternating rows Cornsilk, and input cells the selected
            ' colour set above.
            Assert.Equal(Drawing.Color.PaleGoldenrod, grid.DefaultCellStyle.BackColor)
            Assert.Equal(Drawing.Color.Cornsilk, grid.AlternatingRowsDefaultCellStyle.BackColor)
            Assert.Equal(Drawing.Color.Yellow, grid.Rows(0).Cells("colMenge").Style.BackColor)
        Finally
            ' The colour row is deleted so later tests start without user colours.
            Execute("delete from t_em_color where uid = 1")
            CloseAll(v)
        End Try
    End Sub

End Class
