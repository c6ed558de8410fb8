Imports GarlaRen
Imports Excel = Microsoft.Office.Interop.Excel

' The building's and the meter's own reports (R jobs): the "Berichte" box of the meter list and the
' report buttons of the consumption view.
Public Class MeterReportTests

    ''' <summary>
    ''' A building with 1000 m² and heating degree days 3000 (2021) and 3300 (2022) at its own
    ''' place, and an electricity meter with yearly records 120000 kWh / 24000 € (2021) and
    ''' 132000 kWh / 26400 € (2022).
    ''' </summary>
    Private Function NewReportMeter(ByRef ebb As Integer) As Integer
        ' ort is both the ebb's adrhg and the key of the degree-day rows, which ties those rows to
        ' this building. The 1000 m² area row starts in 2010 and has an empty datumbis.
        Dim ort = Unique("Ort")
        ' ebb is handed back through ByRef, while the function's own result is the meter ID.
        ebb = NewEbb()
        Execute("update t_em_ebb set adrhg = @p0 where ebb_id = @p1", ort, ebb)
        Insert("t_em_hgt", "id", "adrhg", ort, "ort", ort, "jahr", 2021, "hgt", 3000.0)
        Insert("t_em_hgt", "id", "adrhg", ort, "ort", ort, "jahr", 2022, "hgt", 3300.0)
        Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 1, "ebb_id", ebb, "menge", 1000.0, "datumvon", "201001010000", "datumbis", "")
        Dim z = NewTarifMeter(NewPricedTarif(), ebb)
        NewRecord(z, "202101010000", "202112310000", 120000, 24000)
        NewRecord(z, "202201010000", "202212310000", 132000, 26400)
        Return z
    End Function

    Private Function ReportRows(list As ucZaehler) As List(Of DataGridViewRow)
        ' Rows whose colEnArt is DBNull are skipped, so the indices and counts in the tests refer
        ' only to rows with an energy type.
        Return Field(Of DataGridView)(list, "dgReport").Rows.Cast(Of DataGridViewRow).Where(Function(r) Not IsDBNull(r.Cells("colEnArt").Value)).ToList()
    End Function

    ''' <summary>
    ''' cmdReportEJ sums both meters, including the one with zaehl_ja 'N': 120000 + 1000 = 121000
    ''' for 2021. The key figure is 121000 / 1000 m² = "121,00", and 2022's 132000 is 11000 above,
    ''' which matches the "9,09" (11000 / 121000 = 9.09 %).
    ''' </summary>
    <Fact>
    Public Sub RecordingYearsInTheGrid()
        Dim ebb As Integer
        NewReportMeter(ebb)
        ' A second meter that does not count for the key figures.
        Dim nebenzaehler = NewTarifMeter(NewPricedTarif(), ebb)
        Execute("update t_em_zaehler set zaehl_ja = 'N' where zaehler_id = @p0", nebenzaehler)
        NewRecord(nebenzaehler, "202101010000", "202112310000", 1000, 200)
        Dim list = OpenMeterList(ebb)
        Try
            Field(Of TextBox)(list, "tbStartjahr").Text = "2021"
            Field(Of Button)(list, "cmdReportEJ").PerformClick()
            Dim rows = ReportRows(list)
            Assert.Equal({"2021", "2022"}, rows.Select(Function(r) Convert.ToString(r.Cells("colJahr").Value)))
            Assert.Equal(121000.0, CDbl(rows(0).Cells("colSgmeh").Value))
            Assert.Equal("9,09", rows(1).Cells("colAgmeh").Value)
            Assert.Equal(3000.0, CDbl(rows(0).Cells("colHGT").Value))
            Assert.Equal(1000.0, CDbl(rows(0).Cells("colM2").Value))
            Assert.Equal("121,00", rows(0).Cells("colKZ").Value)
            Assert.Equal(365.0, CDbl(rows(0).Cells("colSTage").Value))
            ' cmdReportEKZ is still disabled after the first run and enabled after the second.
            Assert.False(Field(Of Button)(list, "cmdReportEKZ").Enabled)
            Field(Of Button)(list, "cmdReportEJ").PerformClick()
            Assert.True(Field(Of Button)(list, "cmdReportEKZ").Enabled)
        Finally
            CloseAll(list)
        End Try
    End Sub

    ' A water row that follows the electricity rows gets no key figures of its own, and none of theirs.
    <Fact>
    Public Sub WaterRowsTakeNoKeyFiguresFromTheRowBefore()
        Dim ebb As Integer
        NewReportMeter(ebb)
        Dim wasser = NewTarifMeter(NewPricedTarif(), ebb)
        ' The carrier set here makes its row show "WA" in colEnArt, and that is how the row is
        ' picked out.
        Execute("update t_em_zaehler set energietraeger = 20 where zaehler_id = @p0", wasser)
        NewRecord(wasser, "202101010000", "202112310000", 500, 100)
        Dim list = OpenMeterList(ebb)
        Try
            Field(Of TextBox)(list, "tbStartjahr").Text = "2021"
            Field(Of Button)(list, "cmdReportEJ").PerformClick()
            Dim row = ReportRows(list).Single(Function(r) CStr(r.Cells("colEnArt").Value) = "WA")
            Assert.Equal("0,00", row.Cells("colKZ").Value)
            Assert.Equal("0,00", row.Cells("colKZK").Value)
        Finally
            CloseAll(list)
        End Try
    End Sub

    ''' <summary>
    ''' cmdReportEKZ leaves the meter with zaehl_ja 'N' out: 2021 shows 120000, not 121000, and the
    ''' cost per unit is 24000 / 120000 = "0,200000". Two rows remain, one per year.
    ''' </summary>
    <Fact>
    Public Sub KeyFiguresOnlyForCountingMeters()
        Dim ebb As Integer
        NewReportMeter(ebb)
        Dim nebenzaehler = NewTarifMeter(NewPricedTarif(), ebb)
        Execute("update t_em_zaehler set zaehl_ja = 'N' where zaehler_id = @p0", nebenzaehler)
        NewRecord(nebenzaehler, "202101010000", "202112310000", 1000, 200)
        Dim list = OpenMeterList(ebb)
        Try
            Field(Of TextBox)(list, "tbStartjahr").Text = "2021"
            Field(Of Button)(list, "cmdReportEKZ").PerformClick()
            Dim rows = ReportRows(list)
            Assert.Equal(2, rows.Count)
            Assert.Equal(120000.0, CDbl(rows(0).Cells("colSgmeh").Value))
            Assert.Equal("0,200000", rows(0).Cells("colKosten").Value)
            Assert.Equal("40,00", rows(0).Cells("colKZK").Value)
            ' colKZK is visible in this report.
            Assert.True(Field(Of DataGridView)(list, "dgReport").Columns("colKZK").Visible)
        Finally
            CloseAll(list)
        End Try
    End Sub

    <Fact>
    Public Sub KeyFiguresToExcel()
        Dim ebb As Integer
        NewReportMeter(ebb)
        Dim list = OpenMeterList(ebb)
        Try
            Field(Of TextBox)(list, "tbStartjahr").Text = "2021"
            Using d As New Dialogs(DialogResult.OK)
                Field(Of Button)(list, "cmdReportPVAExcel").PerformClick()
                Assert.Equal({"Bericht wurde erfolgreich ausgegeben"}, d.Messages)
            End Using
            ' Quit runs in Finally, so Excel is closed even when an assertion fails.
            Dim xl = Excel.Application.Last
            Try
                Dim strom = xl.Workbooks(1).Worksheets("Strom")
                Assert.Equal("Jahr", strom.Range("A2").Value)
                Assert.Equal("2021", strom.Range("A3").Value)
                Assert.Equal("120000", strom.Range("B3").Value)
                ' The row numbers are spelled as sums of block heights: this one is B27, which
                ' holds 20, and the next is B40, which holds 3300, the 2022 degree days.
                Assert.Equal(20.0, CDbl(strom.Range("B" & (2 + 2 + 10 + 2 + 10 + 1)).Value))
                Assert.Equal(3300.0, CDbl(strom.Range("B" & (2 + 2 + 10 + 2 + 10 + 2 + 10 + 2)).Value))
                strom.ChartObjects("Diagramm 1").Activate()
                Dim chart = xl.Workbooks(1).ActiveChart
                Assert.Equal("Gesamtverbrauch von 2021 - 2022", chart.ChartTitle.Text)
                ' The chart's first series holds the yearly totals 120000 and 132000.
                Assert.Equal({120000.0, 132000.0}, DirectCast(chart.SeriesCollection(1).Values, Object()).Select(Function(x) CDbl(x)))
            Finally
                xl.Quit()
            End Try
        Finally
            CloseAll(list)
        End Try
    End Sub

    ''' <summary>
    ''' With start year 2022 the overview has one row, the 2022 consumption of 132000.
    ''' </summary>
    <Fact>
    Public Sub QuickOverviewOfRecordingYears()
        Dim ebb As Integer
        NewReportMeter(ebb)
        Dim list = OpenMeterList(ebb)
        Try
            Field(Of TextBox)(list, "tbStartjahr").Text = "2022"
            Field(Of Button)(list, "cmdZaehleruebersichtErfassungs").PerformClick()
            Dim rep = OpenForm(Of TORTERIO.BLL.DRARALIO.FReports)()
            Try
                Assert.Equal("Zählerübersicht", rep.SelectedReport)
                Dim rows = DirectCast(Field(Of DataGridView)(rep, "m_grid").DataSource, DataTable)
                Assert.Equal(1, rows.Rows.Count)
                Assert.Equal(132000.0, CDbl(rows.Rows(0)("verbrauch")))
            Finally
                rep.Close()
            End Try
        Finally
            CloseAll(list)
        End Try
    End Sub

    <Fact>
    Public Sub MeterReportForOneYear()
        Dim ebb As Integer
        Dim z = NewReportMeter(ebb)
        Dim list = OpenMeterList(ebb)
        Try
            Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                        ' The box is cleared before the meter's row is
                                                        ' looked up in dgZaehler and ticked through its
                                                        ' bound zaehler_id.
                                                        Field(Of CheckBox)(f, "chkNurMonatszaehler").Checked = False
                                                        Dim grid = Field(Of DataGridView)(f, "dgZaehler")
                                                        grid.Rows.Cast(Of DataGridViewRow).First(Function(r) CInt(DirectCast(r.DataBoundItem, DataRowView)("zaehler_id")) = z).Cells("colCHK").Value = True
                                                        Field(Of NumericUpDown)(f, "tbJahr").Value = 2022
                                                        ' The report ends with a message box, so it runs from the window's own loop.
                                                        f.BeginInvoke(New Action(Sub()
                                                                                     Field(Of Button)(f, "cmdReport").PerformClick()
                                                                                     f.Close()
                                                                                 End Sub))
                                                    End Sub)
                Field(Of Button)(list, "cmdPrintZaehler").PerformClick()
                Assert.Equal({"Bericht erfolgreich durchgeführt"}, d.Messages)
            End Using
            Dim xl = Excel.Application.Last
            Try
                Dim sheet = xl.Workbooks(1).Worksheets(1)
                ' Row 30 of the first sheet holds the meter ID, the start date 1 Jan 2022, 12
                ' months and 132000.
                Assert.Equal(z, CInt(sheet.Range("B30").Value))
                Assert.Equal(#1/1/2022#, sheet.Range("D30").Value)
                Assert.Equal(12, CInt(sheet.Range("F30").Value))
                Assert.Equal(132000.0, CDbl(sheet.Range("I30").Value))
                sheet.ChartObjects("Diagramm 1").Activate()
                Assert.Equal("Mengenverbrauch für das Jahr 2022", xl.Workbooks(1).ActiveChart.ChartTitle.Text)
            Finally
                xl.Quit()
            End Try
        Finally
            CloseAll(list)
        End Try
    End Sub

    <Fact>
    Public Sub NoMeterTicked()
        Dim ebb As Integer
        NewReportMeter(ebb)
        Dim list = OpenMeterList(ebb)
        Try
            ' No row is ticked before cmdReport, so the only message is the request to select a
            ' meter.
            Using d As New Dialogs(DialogResult.OK, Sub(f) f.BeginInvoke(New Action(Sub()
                                                                                        Field(Of Button)(f, "cmdReport").PerformClick()
                                                                                        f.Close()
                                                                                    End Sub)))
                Field(Of Button)(list, "cmdPrintZaehler").PerformClick()
                Assert.Equal({"Bitte wählen Sie einen Zähler aus."}, d.Messages)
            End Using
        Finally
            CloseAll(list)
        End Try
    End Sub

    ''' <summary>
    ''' With successorLeadsBack, z and a new meter become each other's nachfolgezaehler, forming a
    ''' cycle. Both runs expect the same sheet, so the report has to finish despite the cycle.
    ''' </summary>
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub CostComparison(successorLeadsBack As Boolean)
        Dim ebb As Integer
        Dim z = NewReportMeter(ebb)
        If successorLeadsBack Then
            Dim nachfolger = NewZaehler(ebb)
            Execute("update t_em_zaehler set nachfolgezaehler = @p0 where zaehler_id = @p1", nachfolger, z)
            Execute("update t_em_zaehler set nachfolgezaehler = @p0 where zaehler_id = @p1", z, nachfolger)
        End If
        Dim v = OpenVerbrauch(z)
        Try
            Field(Of NumericUpDown)(v, "tbVonJahr").Value = 2021
            Field(Of NumericUpDown)(v, "tbBisJahr").Value = 2022
            Using d As New Dialogs(DialogResult.OK)
                Field(Of Button)(v, "cmdReportStromKostenvergleich").PerformClick()
                Assert.Equal({"Bericht erfolgreich."}, d.Messages)
            End Using
            Dim xl = Excel.Application.Last
            Try
                Dim sheet = xl.Workbooks(1).Worksheets(1)
                Assert.Equal("E", sheet.Range("B1").Value)
                Assert.Equal("kWh 2021", sheet.Range("B3").Value)
                ' B4 is a twelfth of the yearly 120000, and B16 is the full 120000.
                Assert.Equal(10000.0, CDbl(sheet.Range("B4").Value))
                Assert.Equal(120000.0, CDbl(sheet.Range("B16").Value))
                Assert.Equal(10.0, CDbl(sheet.Range("C4").Value))
            Finally
                xl.Quit()
            End Try
        Finally
            CloseAll(v)
        End Try
    End Sub

    ''' <summary>
    ''' The "ADE" load-profile data source for the length of a test: the setting's, else the
    ''' database beside the plug-in's (garlaren, garlaren_ade), as start-db makes them.
    ''' </summary>
    Private Function AddAde() As TORTERIO.XMLStructure.TORTERIODataSource
        Setup()
        Dim db = Start.Program.Setting("GARLAREN_DB", Start.Program.DefaultConnection)
        ' For example, "Database=garlaren;..." becomes "Database=garlaren_ade;...".
        Dim connection = Start.Program.Setting("GARLAREN_ADE_DB", Text.RegularExpressions.Regex.Replace(db, "(Database=[^;]+)", "$1_ade"))
        Dim ade As New TORTERIO.XMLStructure.TORTERIOSqlServerDS("ADE", connection)
        ' The source is added to the active project for everyone; the caller removes it in
        ' Finally, otherwise later views would find an ADE source.
        TORTERIO.XMLStructure.XMLProject.ActiveProject.DataSources.Add(ade)
        Return ade
    End Function

    ''' <summary>
    ''' Without AddAde, the statistics button is disabled and its tooltip names the missing source.
    ''' </summary>
    <Fact>
    Public Sub StatisticsNeedAnAdeSource()
        Dim ebb As Integer
        Dim z = NewReportMeter(ebb)
        Dim v = OpenVerbrauch(z)
        Try
            Assert.False(Field(Of Button)(v, "bShowStatistics").Enabled)
            Assert.Equal("Es wurde keine Datenquelle mit dem Namen ""ADE"" gefunden", Field(Of ToolTip)(v, "ttStatistics").GetToolTip(Field(Of Button)(v, "bShowStatistics")))
        Finally
            CloseAll(v)
        End Try
    End Sub

    <Fact>
    Public Sub Benchmark()
        Dim ade = AddAde()
        Try
            Dim ebb As Integer
            Dim z = NewReportMeter(ebb)
            Dim punkt = Unique("AT0010")
            Execute("update t_em_zaehler set zaehlpunkt = @p0 where zaehler_id = @p1", punkt, z)
            ' The next free node ID is the highest existing one plus 1, or 1 when the nodes table
            ' is empty.
            Dim node = CInt(ade.GetValue("select coalesce(max(nodeid), 0) + 1 from nodes"))
            ade.ExcecuteNonQuery("insert into nodes (nodeid, sourceid, name) values (@p0, 7, @p1)", {ade.GetNewParameter("@p0", node), ade.GetNewParameter("@p1", punkt)})
            ' Three readings for the node: 40 and 60 a quarter hour apart on one day, and 20 on
            ' the next.
            For Each wert In {Tuple.Create("2021-03-01 10:00", 40.0), Tuple.Create("2021-03-01 10:15", 60.0), Tuple.Create("2021-03-02 08:00", 20.0)}
                ade.ExcecuteNonQuery("insert into logvalues (sourceid, nodeid, logtime, valuefloat) values (7, @p0, cast(@p1 as timestamp), @p2)",
                                     {ade.GetNewParameter("@p0", node), ade.GetNewParameter("@p1", wert.Item1), ade.GetNewParameter("@p2", wert.Item2)})
            Next
            Dim v = OpenVerbrauch(z)
            Try
                Assert.True(Field(Of Button)(v, "bShowStatistics").Enabled)
                Field(Of NumericUpDown)(v, "tbVonJahr").Value = 2021
                Using d As New Dialogs(DialogResult.OK)
                    Field(Of ToolStripMenuItem)(v, "AuswertungBenchmarkToolStripMenuItem").PerformClick()
                    Assert.Equal({"Bericht erfolgreich."}, d.Messages)
                End Using
                Dim xl = Excel.Application.Last
                Try
                    Dim sheet = xl.Workbooks(1).Worksheets(1)
                    Assert.Equal(punkt, sheet.Range("D2").Value)
                    ' A8 holds the largest reading, 60.
                    Assert.Equal(60.0, CDbl(sheet.Range("A8").Value))
                    Assert.Equal(25.0, CDbl(sheet.Range("F8").Value))
                    Assert.Equal(30.0, CDbl(sheet.Range("K8").Value))
                Finally
                    xl.Quit()
                End Try
            Finally
                CloseAll(v)
            End Try
        Finally
            ' Removing the source here keeps StatisticsNeedAnAdeSource valid when it runs later.
            TORTERIO.XMLStructure.XMLProject.ActiveProject.DataSources.Remove(ade)
        End Try
    End Sub

End Class
