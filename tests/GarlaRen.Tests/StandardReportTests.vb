Imports GarlaRen
Imports Excel = Microsoft.Office.Interop.Excel

' The reports of the tab "Standardreports", run from the pool's report window.
Public Class StandardReportTests

    <Fact>
    Public Sub ReportZaehler()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Consumption(z, ebb, 2020, 1000, 200)
        Consumption(z, ebb, 2021, 1100, 230)
        ' The 2019 reading is inserted last and lies outside 2020–2021. The sheet must list 2020
        ' and then 2021, and leave row 4 empty.
        Consumption(z, ebb, 2019, 900, 180)
        Dim sheet = Run({ebb}, "cmdReportZaehler", "Bericht erfolgreich.", 2020, 2021)
        Assert.Equal("Zählernr.", Cell(sheet, 1, 3))
        Assert.Equal(2020, CInt(Cell(sheet, 2, 11)))
        ' Column 13 carries the amount (gmeh) of the 2020 reading.
        Assert.Equal(1000.0, CDbl(Cell(sheet, 2, 13)))
        Assert.Equal(2021, CInt(Cell(sheet, 3, 11)))
        Assert.Null(Cell(sheet, 4, 1))
    End Sub

    <Fact>
    Public Sub ReportZaehlerJahreNachRechts()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Consumption(z, ebb, 2020, 1000, 240)
        Consumption(z, ebb, 2021, 1100, 264)
        Dim sheet = Run({ebb}, "cmdReportZaehlerJahreNachRechts", "Bericht erfolgreich.", 2020, 2021)
        ' Each year takes three columns from column 14 on: amount, cost and net cost (see
        ' PeriodsOfOneYearAddUp). So 2021 starts at column 17.
        Assert.Equal("Menge 2020", Cell(sheet, 1, 14))
        Assert.Equal("Menge 2021", Cell(sheet, 1, 17))
        ' Here the building's data start in row 3.
        Assert.Equal(CStr(ebb), CStr(Cell(sheet, 3, 1)))
        Assert.Equal(1000.0, CDbl(Cell(sheet, 3, 14)))
        Assert.Equal(240.0, CDbl(Cell(sheet, 3, 15)))
        Assert.Equal(1100.0, CDbl(Cell(sheet, 3, 17)))
    End Sub

    <Fact>
    Public Sub PeriodsOfOneYearAddUp()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Consumption(z, ebb, 2020, 1000, 240)
        Consumption(z, ebb, 2020, 500, 120)
        Dim sheet = Run({ebb}, "cmdReportZaehlerJahreNachRechts", "Bericht erfolgreich.", 2020, 2020)
        ' Both 2020 readings add up: 1000 + 500 = 1500 and 240 + 120 = 360.
        Assert.Equal(1500.0, CDbl(Cell(sheet, 3, 14)))
        Assert.Equal(360.0, CDbl(Cell(sheet, 3, 15)))
        ' Column 16 is the net cost. Consumption stores gmko / 1.2, so 200 + 100 = 300, compared
        ' to 6 decimal places.
        Assert.Equal(300.0, CDbl(Cell(sheet, 3, 16)), 6)
    End Sub

    <Fact>
    Public Sub ZaehlpunkteLieferant()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Execute("update t_em_zaehler set zaehlpunkt = 'AT0001' where zaehler_id = @p0", z)
        Dim nr = CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & z))
        Dim sheet = Run({ebb}, "cmdReportZaehlpunkte", "Bericht erfolgreich.")
        ' The row is located by meter number, so the test does not depend on the row's position.
        Dim row = FindCell(sheet, nr).Row
        ' The expected names come from the lookup tables for type 3, supplier 2 and energy carrier
        ' 10. Carrier 10 is the one NewMeter set.
        Assert.Equal(Scalar("select typbezeichnung from t_em_ebbtyp where typ_id = 3"), Cell(sheet, row, 1))
        Assert.Equal("AT0001", Cell(sheet, row, 8))
        Assert.Equal(Scalar("select name from t_em_versorger where versorger_id = 2"), Cell(sheet, row, 9))
        Assert.Equal(Scalar("select name from t_em_energie where ent_id = 10"), Cell(sheet, row, 12))
    End Sub

    <Fact>
    Public Sub AlleRSE()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        ' A second meter without RSE. Column 5 of row 3 must stay empty, so this meter adds no RSE
        ' value.
        NewMeter(ebb, 10)
        Execute("update t_em_zaehler set rse = 'RSE-7' where zaehler_id = @p0", z)
        Dim sheet = Run({ebb}, "cmdRSEBericht", "Bericht erfolgreich.")
        Assert.Equal("RSE", Cell(sheet, 1, 5))
        Assert.Equal("RSE-7", Cell(sheet, 2, 5))
        Assert.Null(Cell(sheet, 3, 5))
    End Sub

    <Fact>
    Public Sub Mehrfachzaehler()
        Dim ebb = NewEbb()
        Dim haupt = NewMeter(ebb, 10)
        Dim sub1 = NewMeter(ebb, 10)
        Dim sub2 = NewMeter(ebb, 10)
        Execute("update t_em_zaehler set rse = 'R1' where zaehler_id = @p0", haupt)
        ' The chain haupt → sub1 → sub2 links each meter to its parent through zaehlerrefid. Each
        ' level is expected one row lower and one column further right, rows 2 to 4.
        Insert("t_em_zaehler_subzaehler_mehrfach", "autoid", "zaehlerrefid", haupt, "zaehlerid", sub1)
        Insert("t_em_zaehler_subzaehler_mehrfach", "autoid", "zaehlerrefid", sub1, "zaehlerid", sub2)
        Dim sheet = Run({ebb}, "cmdButtonMehrfachzaehler", "Bericht erfolgreich.")
        ' The main meter's cell ends with its RSE in parentheses.
        Assert.EndsWith("(R1)", CStr(Cell(sheet, 2, 1)))
        Assert.StartsWith(CStr(Scalar("select zaehler_name from t_em_zaehler where zaehler_id = " & sub1)), CStr(Cell(sheet, 3, 2)))
        Assert.StartsWith(CStr(Scalar("select zaehler_name from t_em_zaehler where zaehler_id = " & sub2)), CStr(Cell(sheet, 4, 3)))
    End Sub

    <Fact>
    Public Sub StromKostenvergleich()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Consumption(z, ebb, 2020, 1200, 360)
        Consumption(z, ebb, 2021, 2400, 720)
        Dim sheet = Run({ebb}, "cmdExcelStromKostenVergleich", "Bericht erfolgreich.", 2020, 2021)
        Assert.Equal("Verbrauch- Kostenvergleich", sheet.Name)
        Assert.Equal("kWh 2020", Cell(sheet, 3, 2))
        ' Rows 4 to 15 hold the months and row 16 the year. 1200 kWh spread evenly gives 100 per
        ' month.
        Assert.Equal(100.0, CDbl(Cell(sheet, 4, 2)))
        Assert.Equal(1200.0, CDbl(Cell(sheet, 16, 2)))
        Assert.Equal(100.0, CDbl(Cell(sheet, 4, 3)))
        ' The 2021 total of 2400 sits in column 4.
        Assert.Equal(2400.0, CDbl(Cell(sheet, 16, 4)))
        Assert.Equal("Euro 2020", Cell(sheet, 21, 2))
        ' Row 34 is compared with 300, the net cost 360 / 1.2 that Consumption stores, to 1
        ' decimal place.
        Assert.Equal(300.0, CDbl(Cell(sheet, 34, 2)), 1)
    End Sub

    <Fact>
    Public Sub EbbAuswertungBezeichnung()
        Dim name = Unique("EBB")
        Dim ebb = NewEbb(name:=name)
        Dim z = NewMeter(ebb, 10)
        Consumption(z, ebb, 2020, 500, 100)
        Consumption(z, ebb, 2021, 600, 120)
        ' No building is ticked; the name typed into tbEbb selects it. Only the start year is set,
        ' so the end year keeps the form's value.
        Dim sheet = Run({}, "cmdReportEBBBez", "Bericht erfolgreich.", 2020, prepare:=Sub(r) Field(Of TextBox)(r, "tbEbb").Text = name)
        Assert.Equal(name, Cell(sheet, 2, 2))
        Assert.Equal(2020, CInt(Cell(sheet, 2, 5)))
        Assert.Equal(500.0, CDbl(Cell(sheet, 2, 6)))
        ' Column 9 shows the period start, stored by Consumption as 20200101.
        Assert.Equal(New Date(2020, 1, 1), CDate(Cell(sheet, 2, 9)))
        ' Row 3 is empty, so the report gives a single 2020 row.
        Assert.Null(Cell(sheet, 3, 2))
    End Sub

    <Fact>
    Public Sub Zaehlermassnahmen()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Insert("t_em_massnahmen_liegenschaft", "autoid", "ebbid", ebb, "zaehlerid", z, "jahr", 2021, "massnahme", "LED", "kategorie", "Licht", "einsparpotential", 12.5)
        ' The 2015 measure lies outside 2020–2022, so only the 2021 row may appear. This report's
        ' success message differs from the others.
        Insert("t_em_massnahmen_liegenschaft", "autoid", "ebbid", ebb, "zaehlerid", z, "jahr", 2015, "massnahme", "Alt")
        Dim sheet = Run({ebb}, "Button3", "Der Bericht wurde erfolgreich ausgeführt.", 2020, 2022)
        Assert.Equal("Maßnahme", Cell(sheet, 1, 8))
        Assert.Equal(2021, CInt(Cell(sheet, 2, 3)))
        Assert.Equal("LED", Cell(sheet, 2, 8))
        Assert.Null(Cell(sheet, 3, 8))
    End Sub

    <Fact>
    Public Sub Verrechnungsdatenreport()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        ' Consumption returns the new row's key, which the detail row uses as its vb_id.
        Dim vb = Consumption(z, ebb, 2020, 1000, 240)
        Insert("t_em_verbrauch_detail", "id", "vb_id", vb, "posnr", 1, "ebb_id", ebb, "artikel_id", 1, "zaehler_id", z, "versorger_id", 2,
               "zeit_von", "20200101", "zeit_bis", "20201231", "menge", 1000.0, "preis", 0.2, "mefaktor", 1.0)
        Dim progress As String = Nothing
        ' The progress text is read in read, before Run closes every window.
        Dim book = RunExport({ebb}, "cmdVerrechnungsreports", 2020, 2020, read:=Sub(r) progress = Field(Of TextBox)(OpenForm(Of FProgress)(), "tbAusgabe").Text)
        Assert.Equal("Beginn des Berichts", progress)
        Dim sheet = book.Workbook.Worksheets("Verrechnungsdaten")
        Assert.Equal("EBB-ID", sheet.Cells(1, 1).Text)
        Assert.Equal(CStr(ebb), sheet.Cells(2, 1).Text)
        Assert.Equal("01.01.2020", sheet.Cells(2, 8).Text)
        ' Column 21 is compared with 200, which is menge 1000 × preis 0.2 × mefaktor 1.0.
        Assert.Equal(200.0, CDbl(sheet.Cells(2, 21).Value), 6)
    End Sub

    <Fact>
    Public Sub Zaehlerauswertung()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        Consumption(z, ebb, 2020, 1000, 240)
        Consumption(z, ebb, 2021, 1100, 264)
        ' Only 2021 is requested. Row 2 carries 1100 and row 3 must be empty, so the 2020 reading
        ' is left out.
        Dim book = RunExport({ebb}, "btnAuswertungAlleZaehlerAlleJahreProEBB", 2021, 2021)
        Dim sheet = book.Workbook.Worksheets("Zählerdaten")
        Assert.Equal("Jahr", sheet.Cells(1, 6).Text)
        Assert.Equal(2021, CInt(sheet.Cells(2, 6).Value))
        Assert.Equal(1100.0, CDbl(sheet.Cells(2, 9).Value))
        Assert.Null(sheet.Cells(3, 1).Value)
    End Sub

    ' The rules the Standardreports rest on.

    <Fact>
    Public Sub TickedTypeCoversTheBuildingsOfItsSubtypes()
        Dim gruppe = Unique("Gruppe")
        ' typ carries its group's name, so it is the group itself. unterTyp belongs to the same
        ' group.
        Dim typ = NewTyp(gruppe, gruppe)
        Dim unterTyp = NewTyp(Unique("Untertyp"), gruppe)
        Dim ebbs = {NewEbb(typ), NewEbb(unterTyp), NewEbb(), NewEbb()}
        For Each e In ebbs
            ' Each building gets one meter with the RSE "RSE <id>", so the listed RSE values
            ' identify the buildings.
            Execute("update t_em_zaehler set rse = @p0 where zaehler_id = @p1", "RSE " & e, NewMeter(e, 10))
        Next
        ' Ticked are typ and ebbs(2). ebbs(1) must come in through its subtype, and ebbs(3), of
        ' the default type, must stay out.
        Dim sheet = Run({ebbs(2)}, "cmdRSEBericht", "Bericht erfolgreich.", typs:={typ})
        Dim listed = Enumerable.Range(2, 3).Select(Function(r) Convert.ToString(Cell(sheet, r, 5))).ToList()
        ' Both sides are sorted, so the row order of the three buildings is not asserted. The
        ' empty row 5 limits the list to three.
        Assert.Equal({"RSE " & ebbs(0), "RSE " & ebbs(1), "RSE " & ebbs(2)}.OrderBy(Function(x) x), listed.OrderBy(Function(x) x))
        Assert.Null(Cell(sheet, 5, 5))
    End Sub

    <Fact>
    Public Sub MeterWithoutConsumptionInTheYearsHasARowOfItsOwn()
        Dim ebb = NewEbb()
        Dim z = NewMeter(ebb, 10)
        ' The only reading is from 2019, outside 2020–2021. The meter still gets row 2, with year
        ' and amount empty.
        Consumption(z, ebb, 2019, 900, 180)
        Dim sheet = Run({ebb}, "cmdReportZaehler", "Bericht erfolgreich.", 2020, 2021)
        Assert.Equal(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & z), Cell(sheet, 2, 3))
        Assert.Null(Cell(sheet, 2, 11))
        Assert.Null(Cell(sheet, 2, 13))
    End Sub

    <Fact>
    Public Sub NeedsExactlyOneBuilding()
        Dim ebbs = {NewEbb(), NewEbb()}
        ' Two ticked buildings and none both stop with the same message. Run returns Nothing
        ' because no Excel was started.
        Assert.Null(Run(ebbs, "cmdExcelStromKostenVergleich", "Es darf nur ein EBB ausgewählt sein", 2020, 2021))
        Assert.Null(Run({}, "cmdExcelStromKostenVergleich", "Es darf nur ein EBB ausgewählt sein", 2020, 2021))
    End Sub

    <Fact>
    Public Sub MonthlyReadingsAddToTheSpreadYearlyReading()
        Dim ebb = NewEbb()
        Consumption(NewMeter(ebb, 10), ebb, 2020, 1200, 240)
        Dim monatlich = NewMeter(ebb, 10)
        Execute("update t_em_zaehler set zaehler_periode = 30 where zaehler_id = @p0", monatlich)
        ' A monthly meter (zaehler_periode 30) with a February reading of 50 kWh and 10 net.
        Insert("t_em_verbrauch", "vb_id", "zaehler_id", monatlich, "ebb_id", ebb, "jahr", 2020, "zeit_von", "20200201", "zeit_bis", "20200229",
               "gmeh", 50.0, "gmko", 12.0, "gmkonetto", 10.0)
        Dim sheet = Run({ebb}, "cmdExcelStromKostenVergleich", "Bericht erfolgreich.", 2020, 2020)
        ' January holds only the spread yearly reading, 1200 / 12 = 100. February adds 50 for 150,
        ' and the year totals 1250.
        Assert.Equal(100.0, CDbl(Cell(sheet, 4, 2)))
        Assert.Equal(150.0, CDbl(Cell(sheet, 5, 2)))
        Assert.Equal(1250.0, CDbl(Cell(sheet, 16, 2)))
        ' February's euro row is 200 net / 12 = 16.67 plus the monthly reading's 10 net, which
        ' gives 26.67, checked to 2 decimals.
        Assert.Equal(26.67, CDbl(Cell(sheet, 23, 2)), 2)
    End Sub

    <Fact>
    Public Sub LeadingNotEqualSelectsTheOtherBuildings()
        Dim name = Unique("EBB")
        Dim ebb = NewEbb(name:=name)
        Dim andere = NewEbb()
        Consumption(NewMeter(ebb, 10), ebb, 1997, 500, 100)
        Consumption(NewMeter(andere, 10), andere, 1997, 700, 140)
        ' A leading <> in tbEbb selects the buildings whose name differs. Both readings are in
        ' 1997, the start year set here.
        Dim sheet = Run({}, "cmdReportEBBBez", "Bericht erfolgreich.", 1997, prepare:=Sub(r) Field(Of TextBox)(r, "tbEbb").Text = "<>" & name)
        Dim names = DirectCast(sheet.UsedRange.Value, Object(,))
        ' Column 2 is read from row 2 down to the last row of the used range.
        Dim listed = Enumerable.Range(2, names.GetUpperBound(0) - 1).Select(Function(r) Convert.ToString(Cell(sheet, r, 2))).ToList()
        Assert.Contains(CStr(Scalar("select bezeichnung from t_em_ebb where ebb_id = " & andere)), listed)
        Assert.DoesNotContain(name, listed)
    End Sub

    <Fact>
    Public Sub NothingTickedMeansEveryBuilding()
        Dim ebb = NewEbb()
        Dim rse = Unique("RSE")
        Execute("update t_em_zaehler set rse = @p0 where zaehler_id = @p1", rse, NewMeter(ebb, 10))
        Dim sheet = Run({}, "cmdRSEBericht", "Bericht erfolgreich.")
        ' With nothing ticked, the new building's meter must still appear. FindCell throws if its
        ' RSE is not in column 5.
        Assert.Equal(5, FindCell(sheet, rse, 5).Col)
    End Sub

End Class

''' <summary>What the report tests share: data, the click on a report button, the workbook it leaves.</summary>
Public Module ReportSteps

    ''' <summary>A meter of the building with the given energy carrier (10 electricity, 1 district heat …).</summary>
    Public Function NewMeter(ebb As Integer, energietraeger As Integer, Optional gruppe As Integer = 10) As Integer
        ' NewZaehler creates the meter, and its energy carrier is then set by id.
        Dim z = NewZaehler(ebb, gruppe)
        Execute("update t_em_zaehler set energietraeger = @p0 where zaehler_id = @p1", energietraeger, z)
        Return z
    End Function

    ''' <summary>A building type; a group when its name is its group's.</summary>
    Public Function NewTyp(name As String, gruppe As String) As Integer
        Return Insert("t_em_ebbtyp", "typ_id", "typbezeichnung", name, "typgruppe", gruppe, "typkommentar", "")
    End Function

    ''' <summary>A year's consumption of the meter (1 January to 31 December).</summary>
    Public Function Consumption(zaehler As Integer, ebb As Integer, jahr As Integer, gmeh As Double, gmko As Double, Optional tarif As Integer = 0) As Integer
        ' gmkonetto is gmko / 1.2, so 240 gross gives 200 net. The supplier is 2, and the returned
        ' key serves as vb_id in Verrechnungsdatenreport.
        Return Insert("t_em_verbrauch", "vb_id", "zaehler_id", zaehler, "ebb_id", ebb, "versorger_id", 2, "tarif_id", tarif, "jahr", jahr,
                      "zeit_von", jahr & "0101", "zeit_bis", jahr & "1231", "gmeh", gmeh, "gmko", gmko, "gmkonetto", gmko / 1.2)
    End Function

    ''' <summary>A tariff in kWh of the tariff group.</summary>
    Public Function NewTarif(gruppe As Integer) As Integer
        Return Insert("t_em_tarif", "tarif_id", "gruppe", gruppe, "bezeichnung", Unique("Tarif"), "tarifabkuerz", "T", "mengeneinheit", "kWh",
                      "me_vergleich", "kWh", "fo_vergleich", 1.0)
    End Function

    ''' <summary>Selects the tab of the button, as a user does, and clicks it.</summary>
    Public Sub Click(report As FReport, button As String)
        Dim b = Find(Of Button)(report, button)
        Dim c As Control = b
        ' Walks up from the button and selects each enclosing TabPage in its TabControl, so a
        ' button on a nested tab is brought to the front on every level.
        While c IsNot Nothing
            If TypeOf c Is TabPage Then DirectCast(c.Parent, TabControl).SelectedTab = DirectCast(c, TabPage)
            c = c.Parent
        End While
        ' Lets the tab change run before the click. The DoEvents after the click lets its
        ' follow-up messages run.
        Application.DoEvents()
        b.PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Opens the report window with the buildings ticked, sets the years, clicks the button, answers the
    ''' message boxes and returns the first sheet of the workbook the report left in Excel (Nothing if it
    ''' made none). expected is the last message the report shows; read sees the windows before every window
    ''' is closed.
    ''' </summary>
    Public Function Run(ebbs As Integer(), button As String, expected As String, Optional startjahr As Integer = 0, Optional endjahr As Integer = 0,
                        Optional typs As Integer() = Nothing, Optional prepare As Action(Of FReport) = Nothing,
                        Optional read As Action(Of FReport) = Nothing, Optional answer As DialogResult = DialogResult.OK) As Excel.Worksheet
        ' If this Excel instance is still the last one after the click, the report opened none and
        ' Run returns Nothing.
        Dim before = Excel.Application.Last
        Dim report = OpenReport(ebbs, typs)
        Try
            ' 0 leaves the form's year as it is.
            If startjahr <> 0 Then Field(Of NumericUpDown)(report, "tbStartjahr").Value = startjahr
            If endjahr <> 0 Then Field(Of NumericUpDown)(report, "tbendjahr").Value = endjahr
            If prepare IsNot Nothing Then prepare(report)
            ' Dialogs answers each message box with answer. Only the last message is compared with
            ' expected, and Nothing skips the check.
            Using d As New Dialogs(answer)
                Click(report, button)
                If expected IsNot Nothing Then Assert.Equal(expected, d.Messages.LastOrDefault())
            End Using
            ' read runs after the dialogs, while the report windows are still open.
            If read IsNot Nothing Then read(report)
            Dim app = Excel.Application.Last
            If app Is before OrElse app Is Nothing Then Return Nothing
            Return DirectCast(app.Workbooks(1).Worksheets(1), Excel.Worksheet)
        Finally
            ' Runs even when an assertion fails, so no window carries over into the next test.
            CloseWindows()
        End Try
    End Function

    ''' <summary>As Run, for a report that writes its workbook through the host's Excel export: the file it wrote.</summary>
    Public Function RunExport(ebbs As Integer(), button As String, startjahr As Integer, endjahr As Integer,
                              Optional config As String = "ExcelExport", Optional answer As DialogResult = DialogResult.OK,
                              Optional read As Action(Of FReport) = Nothing) As OfficeOpenXml.ExcelPackage
        ' Files written from one second before the call on count as this report's. The newest
        ' matching file is taken, and Last throws if there is none.
        Dim since = Date.Now.AddSeconds(-1)
        ' expected is Nothing, so the report's message is not checked here.
        Run(ebbs, button, Nothing, startjahr, endjahr, answer:=answer, read:=read)
        Dim written = New IO.DirectoryInfo(IO.Path.GetTempPath()).GetFiles(config & "_*.xlsx").
            Where(Function(f) f.LastWriteTime >= since).OrderBy(Function(f) f.LastWriteTime).Last()
        Return New OfficeOpenXml.ExcelPackage(written)
    End Function

    ''' <summary>A cell's value (row, column from 1).</summary>
    Public Function Cell(sheet As Excel.Worksheet, row As Integer, col As Integer) As Object
        ' Value is Nothing for an empty cell, which the Assert.Null checks rely on.
        Return DirectCast(sheet.Cells(row, col), Excel.Range).Value
    End Function

    ''' <summary>The first cell (row, column) that shows the text, row by row; only in column col when one is given.</summary>
    Public Function FindCell(sheet As Excel.Worksheet, text As String, Optional col As Integer = 0) As (Row As Integer, Col As Integer)
        Dim values = DirectCast(sheet.UsedRange.Value, Object(,))
        For r = 1 To values.GetUpperBound(0)
            ' A given col fixes both loop bounds to that one column. Otherwise every column of the
            ' used range is scanned.
            For c = If(col = 0, 1, col) To If(col = 0, values.GetUpperBound(1), col)
                If Convert.ToString(values(r, c)) = text Then Return (r, c)
            Next
        Next
        ' A missing text fails the test with a message that names it.
        Throw New Xunit.Sdk.XunitException(text & " nicht gefunden")
    End Function

    ''' <summary>Closes every window: report, pool, Excel's.</summary>
    Public Sub CloseWindows()
        ' Closes the newest forms first. The list is copied because closing a form removes it from
        ' OpenForms.
        For Each f In Application.OpenForms.Cast(Of Form)().Reverse().ToList()
            f.Close()
        Next
        Application.DoEvents()
    End Sub

End Module
