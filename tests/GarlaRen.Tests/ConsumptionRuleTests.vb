Imports System.ComponentModel
Imports GarlaRen

' The rules the consumption jobs rest on: period lengths and chaining, the choice of prices from the
' tariff, summer/winter, the editor's checks, rights, and summing meters.
Public Class ConsumptionRuleTests

    ''' <summary>The editor as "+" creates it: a new period of the meter (no window needed).</summary>
    Private Function NewPeriod(z As Integer) As FVerbrauchEdit
        ' The editor opens in the context of the meter's own ebb_id, so the header and its details
        ' belong to the same unit as the meter.
        Dim ebb = CInt(Scalar("select ebb_id from t_em_zaehler where zaehler_id = " & z))
        ' Record id 0 asks for a new period, unlike the existing id passed at 119. Callers dispose
        ' the editor at once and then read the meter's last record, so constructing it is enough
        ' to write the new period.
        Return New FVerbrauchEdit(Ds, 0, ebb, z, 1, True, True, 10, True)
    End Function

    ''' <summary>A detail line of a record as the editor saves it.</summary>
    Private Sub AddDetail(vb As Integer, posnr As Integer, artikel As Integer, menge As Double, mengeE As Double)
        Dim v = Verbrauch(vb)
        ' Unit, tariff, meter and period are copied from the header so the detail line matches its
        ' record. menge_e is the end reading that the next period takes as its start reading, and
        ' preis 0.2 is the price it carries forward as preis_a.
        Insert("t_em_verbrauch_detail", "id", "vb_id", vb, "posnr", posnr, "ebb_id", v("ebb_id"), "artikel_id", artikel, "tarif_id", v("tarif_id"),
               "versorger_id", 2, "zaehler_id", v("zaehler_id"), "zeit_von", v("zeit_von"), "zeit_bis", v("zeit_bis"), "menge", menge,
               "menge_a", 0.0, "menge_e", mengeE, "preis", 0.2, "preis_a", 0.0, "preis_e", 0.0, "mefaktor", 1.0, "vmenge", 1)
    End Sub

    <Fact>
    Public Sub PeriodLengthFollowsTheMeterPeriod()
        Dim tarif = NewPricedTarif()
        ' Key is the meter's zaehler_periode and value the expected end of a period starting at
        ' the start of the year. Up to 14 the end is key-1 days after the start, so 7 ends on the
        ' seventh day. Then 30, 90, 180, 365 and 426 end on the last day of the first, third,
        ' sixth, twelfth and fourteenth month.
        Dim ends As New Dictionary(Of Integer, String) From {
            {1, "202001010000"}, {7, "202001070000"}, {14, "202001140000"}, {30, "202001310000"},
            {90, "202003310000"}, {180, "202006300000"}, {365, "202012310000"}, {426, "202102280000"}}
        For Each p In ends
            ' Each length gets a fresh meter, so LastRecord sees only the period just created.
            Dim z = NewTarifMeter(tarif)
            Execute("update t_em_zaehler set zaehler_periode = @p0 where zaehler_id = @p1", p.Key, z)
            NewPeriod(z).Dispose()
            Assert.Equal(p.Value, Verbrauch(LastRecord(z))("zeit_bis"))
        Next
    End Sub

    <Fact>
    Public Sub NextPeriodStartsAfterThePreviousWithItsReading()
        Dim tarif = NewPricedTarif()
        Dim z = NewTarifMeter(tarif)
        Dim first = NewRecord(z, "202001010000", "202012310000", 1500, 432)
        ' The previous year ends with an end reading of 1500 on position 10.
        AddDetail(first, 10, ArtikelAt(tarif, 10), 1500, 1500)
        NewPeriod(z).Dispose()
        Dim vb = LastRecord(z)
        ' The new period starts the day after the previous end, runs one year, and takes its year
        ' from the start.
        Assert.Equal("202101010000", Verbrauch(vb)("zeit_von"))
        Assert.Equal("202112310000", Verbrauch(vb)("zeit_bis"))
        Assert.Equal(2021, CInt(Verbrauch(vb)("jahr")))
        Dim arbeit = Detail(vb, 10)
        ' The start reading and start price come from the previous detail's menge_e (1500) and
        ' preis (0.2).
        Assert.Equal(1500.0, CDbl(arbeit("menge_a")))
        Assert.Equal(0.2, CDbl(arbeit("preis_a")))
    End Sub

    <Fact>
    Public Sub FirstReadingComesFromTheInitialMeterReading()
        Dim tarif = NewPricedTarif()
        Dim z = NewTarifMeter(tarif)
        ' Without any earlier record, the meter-reading row for the position's article supplies
        ' the first start reading, 830.
        Execute("insert into t_em_zaehler_stand (zaehler_id, artikel_id, menge, datum) values (@p0, @p1, 830, '20200101')", z, ArtikelAt(tarif, 10))
        NewPeriod(z).Dispose()
        Assert.Equal(830.0, CDbl(Detail(LastRecord(z), 10)("menge_a")))
    End Sub

    <Fact>
    Public Sub MeterPriceBeatsSupplierPriceBeatsGeneralPrice()
        Dim tarif = NewPricedTarif()
        Dim arbeit = ArtikelAt(tarif, 10)
        Dim grund = ArtikelAt(tarif, 20)
        Dim z = NewTarifMeter(tarif)
        ' The supplier's own base price (supplier 2, the meter's) and, for the work price, one of this meter.
        Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", grund, "versorger_id", 2, "tarif_id", tarif, "zaehler_id", 0,
               "zeit_von", "201001010000", "zeit_bis", "", "preis", 4.5)
        ' The supplier row uses zaehler_id 0, so it applies to every meter of supplier 2 on this
        ' tariff.
        Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", arbeit, "versorger_id", 2, "tarif_id", tarif, "zaehler_id", 0,
               "zeit_von", "201001010000", "zeit_bis", "", "preis", 0.18)
        ' versorger_id 0 with this meter's id makes the price specific to meter z alone.
        Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", arbeit, "versorger_id", 0, "tarif_id", tarif, "zaehler_id", z,
               "zeit_von", "201001010000", "zeit_bis", "", "preis", 0.15)
        ' Another meter of the tariff keeps the supplier's price.
        Dim andere = NewTarifMeter(tarif)
        NewPeriod(z).Dispose()
        NewPeriod(andere).Dispose()
        ' z gets its own 0.15 over the supplier's 0.18. Its base price is the supplier's 4.5
        ' rather than the general 5.0 seen at 90 and 103. The other meter has no meter row and
        ' falls back to the supplier's 0.18.
        Assert.Equal(0.15, CDbl(Detail(LastRecord(z), 10)("preis")))
        Assert.Equal(4.5, CDbl(Detail(LastRecord(z), 20)("preis")))
        Assert.Equal(0.18, CDbl(Detail(LastRecord(andere), 10)("preis")))
    End Sub

    <Fact>
    Public Sub PriceFactorMultipliesThePrice()
        Dim tarif = NewPricedTarif()
        ' With the general base price of 5.0, a factor of 1.5 gives the 7.5 asserted below.
        Execute("update t_em_tarif_preise set preisfaktor = 1.5 where tarif_id = @p0 and artikel_id = @p1", tarif, ArtikelAt(tarif, 20))
        Dim z = NewTarifMeter(tarif)
        NewPeriod(z).Dispose()
        Assert.Equal(7.5, CDbl(Detail(LastRecord(z), 20)("preis")))
    End Sub

    <Fact>
    Public Sub PriceChangeInsideThePeriodSplitsTheLine()
        Dim tarif = NewPricedTarif()
        Dim grund = ArtikelAt(tarif, 20)
        ' The general base price now ends at the end of June, and a second row at 6.0 takes over
        ' from the first of July.
        Execute("update t_em_tarif_preise set zeit_bis = '202006300000' where tarif_id = @p0 and artikel_id = @p1", tarif, grund)
        Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", grund, "versorger_id", 0, "tarif_id", tarif, "zaehler_id", 0,
               "zeit_von", "202007010000", "zeit_bis", "", "preis", 6.0)
        Dim z = NewTarifMeter(tarif)
        NewPeriod(z).Dispose()
        Dim vb = LastRecord(z)
        ' The base line is split into position 20 at the old price up to the end of June and
        ' position 21 at the new price from the first of July.
        Assert.Equal(5.0, CDbl(Detail(vb, 20)("preis")))
        Assert.StartsWith("20200630", Detail(vb, 20)("zeit_bis").ToString())
        Assert.Equal(6.0, CDbl(Detail(vb, 21)("preis")))
        Assert.StartsWith("20200701", Detail(vb, 21)("zeit_von").ToString())
    End Sub

    <Fact>
    Public Sub SummerAndWinterFollowThePeriod()
        Dim tarif = NewPricedTarif()
        ' Key is a period start and end, value the expected summer/winter label. A period within
        ' April to September is S, one within October to March is W, and a full calendar year is
        ' also W. A period from June to the following May gets no label.
        Dim cases As New Dictionary(Of String(), String) From {
            {{"202004010000", "202009300000"}, "S"}, {{"202001150000", "202003150000"}, "W"},
            {{"202010010000", "202103310000"}, "W"}, {{"202001010000", "202012310000"}, "W"}, {{"202006010000", "202105310000"}, ""}}
        For Each c In cases
            Dim z = NewTarifMeter(tarif)
            Dim vb = NewRecord(z, c.Key(0), c.Key(1), 0, 0)
            AddDetail(vb, 10, ArtikelAt(tarif, 10), 0, 0)
            ' Passing the existing record id opens it for editing instead of creating a period.
            Using edit As New FVerbrauchEdit(Ds, vb, CInt(Verbrauch(vb)("ebb_id")), z, 1, False, False, 10, True)
                Assert.Equal(c.Value, Field(Of Label)(edit, "lbWiso").Text)
            End Using
        Next
    End Sub

    <Fact>
    Public Sub EditorChecksYearAndEndDate()
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim v = OpenVerbrauch(z)
        Try
            Dim edit = AddPeriod(v)
            Dim periode = Field(Of TextBox)(edit, "tbPeriode")
            Dim fehler = Field(Of ErrorProvider)(edit, "errPro")
            ' Each case is a year text and its expected error. A valid year must clear the error.
            For Each c In {Tuple.Create("20x0", "Periode muß ein gültiges Jahr sein!"), Tuple.Create("1850", "Periode darf nicht kleiner 1900 und größer 2100 sein!"), Tuple.Create("2021", "")}
                periode.Text = c.Item1
                Dim e As New CancelEventArgs()
                Invoke(edit, "tbPeriode_Validating", periode, e)
                Assert.Equal(c.Item2, fehler.GetError(periode))
                ' Validation cancels exactly when an error message is set.
                Assert.Equal(c.Item2 <> "", e.Cancel)
            Next
            ' Answered with OK, the message boxes are collected in order. The impossible date and
            ' the end before the start each give one message.
            Using d As New Dialogs(DialogResult.OK)
                Field(Of TextBox)(edit, "tbZeitraumBis").Text = "31.02.2020"
                Field(Of DateTimePicker)(edit, "dtp1").Value = #12/1/2019#
                Invoke(edit, "dtp1_Leave", Nothing, EventArgs.Empty)
                Assert.Equal({"Kein gültiges Datum (dd.mm.yyyy) ", "Achtung Zählerenddatum ist kleiner als das Beginndatum!"}, d.Messages)
            End Using
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub ReadersCannotAddOrDelete()
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim vb = NewRecord(z, "202101010000", "202112310000", 1000, 240)
        Dim ebb = CInt(Scalar("select ebb_id from t_em_zaehler where zaehler_id = " & z))
        ' The meter list opened without write rights passes this down to the consumption view.
        Dim v = OpenVerbrauch(OpenMeterList(ebb, allowWrite:=False), z)
        Try
            Assert.False(Field(Of Button)(v, "cmdAdd").Enabled)
            Using d As New Dialogs(DialogResult.Yes)
                ' Clicking delete as a reader shows no confirmation, and the record is still the
                ' meter's last one afterwards.
                ClickRow(Field(Of DataGridView)(v, "dgVerbrauch"), "colDelete", "colVBID", vb)
                Assert.Empty(d.Messages)
            End Using
            Assert.Equal(vb, LastRecord(z))
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub Level500EditsOnlyTheLatestRecord()
        Dim tarif = NewPricedTarif()
        Dim z = NewTarifMeter(tarif)
        Dim alt = NewRecord(z, "202001010000", "202012310000", 1000, 240)
        AddDetail(alt, 10, ArtikelAt(tarif, 10), 1000, 1000)
        Dim neu = NewRecord(z, "202101010000", "202112310000", 1000, 240)
        AddDetail(neu, 10, ArtikelAt(tarif, 10), 1000, 2000)
        ' At group level 500 only the newest record of a meter stays editable.
        Dim v = OpenVerbrauch(z, groupLevel:=500)
        Try
            Dim edit = EditRecord(v, alt)
            ' The older record opens with a read-only grid and a locked remark field.
            Assert.True(Field(Of DataGridView)(edit, "dgVerbrauch").ReadOnly)
            Assert.False(Field(Of TextBox)(edit, "tbAnmerkung").Enabled)
            ' Closes the first editor before opening the newer record.
            Field(Of Button)(edit, "cmdExit").PerformClick()
            edit = EditRecord(v, neu)
            Assert.False(Field(Of DataGridView)(edit, "dgVerbrauch").ReadOnly)
            Assert.True(Field(Of TextBox)(edit, "tbAnmerkung").Enabled)
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub DeletingTheOnlyRecordMarksTheMeterNew()
        Dim z = NewTarifMeter(NewPricedTarif())
        Dim vb = NewRecord(z, "202101010000", "202112310000", 1000, 240)
        Dim ebb = CInt(Scalar("select ebb_id from t_em_zaehler where zaehler_id = " & z))
        Dim list = OpenMeterList(ebb)
        Try
            Dim v = OpenVerbrauch(list, z)
            ' The delete confirmation is answered Yes, so the meter's only record is removed.
            Using d As New Dialogs(DialogResult.Yes)
                ClickRow(Field(Of DataGridView)(v, "dgVerbrauch"), "colDelete", "colVBID", vb)
            End Using
            Field(Of Button)(v, "cmdExit").PerformClick()
            ' With no record left, both the meter row in the database and the list's date cell
            ' show "neu".
            Assert.Equal("neu", Scalar("select datum_lverbrauch from t_em_zaehler where zaehler_id = " & z))
            Assert.Equal("neu", Field(Of DataGridView)(list, "dgZaehler").Rows(RowOf(Field(Of DataGridView)(list, "dgZaehler"), "colZaehlerID", z)).Cells("colDatum").Value)
        Finally
            CloseAll(list)
        End Try
    End Sub

    <Fact>
    Public Sub SummingMeterAddsItsMetersOfTheSamePeriod()
        Dim tarif = NewPricedTarif()
        Dim ebb = NewEbb()
        Dim summe = NewTarifMeter(tarif, ebb)
        ' Rows in t_em_zaehler_aufsummierung link the summing meter (zaehler_id) to each part
        ' meter (zaehler_idsum).
        Execute("update t_em_zaehler set issummenzaehler = true where zaehler_id = @p0", summe)
        For Each menge In {1000.0, 500.0}
            Dim teil = NewTarifMeter(tarif, ebb)
            Insert("t_em_zaehler_aufsummierung", "autoid", "zaehler_id", summe, "zaehler_idsum", teil)
            ' Both part meters get the same period, 1000 and 500 on work position 10, plus a base
            ' line on position 20.
            Dim vb = NewRecord(teil, "202001010000", "202012310000", menge, 0)
            AddDetail(vb, 10, ArtikelAt(tarif, 10), menge, menge)
            AddDetail(vb, 20, ArtikelAt(tarif, 20), 12, 0)
        Next
        Dim v = OpenVerbrauch(summe)
        Try
            Dim edit = AddPeriod(v)
            ' The summing meter's work quantity is 1000 + 500 = 1500. Its grid is disabled because
            ' the values are derived, but saving stays possible.
            Assert.Equal(1500.0, CDbl(Pos(edit, 10).Cells("colMenge").Value))
            Assert.False(Field(Of DataGridView)(edit, "dgVerbrauch").Enabled)
            Assert.True(Field(Of Button)(edit, "cmdSave").Enabled)
            Field(Of Button)(edit, "cmdSave").PerformClick()
            ' The saved header keeps the sum in gmeh.
            Assert.Equal(1500.0, CDbl(Verbrauch(LastRecord(summe))("gmeh")))
        Finally
            CloseAll(v)
        End Try
    End Sub

End Class
