Imports GarlaRen
Imports Excel = Microsoft.Office.Interop.Excel

' The Knotenreport and the Gebäudepool report of the tab "Reports Gebäudepool" with their year sheets.
Public Class PoolReportTests

    ''' <summary>
    ''' Both tests run on a pool with a second building of the pool's type, so each year sheet must
    ''' hold two building rows.
    ''' </summary>
    <Fact>
    Public Sub Knotenreport()
        Dim p = TraegerPool.Create()
        Dim zweites = p.AddEbb(p.Typ, 500)
        RunReport(p, zweites, "cmdKnotenReport")
    End Sub

    <Fact>
    Public Sub ReportGebaeudepool()
        Dim p = TraegerPool.Create()
        Dim zweites = p.AddEbb(p.Typ, 500)
        RunReport(p, zweites, "cmdReportGebaudepool")
    End Sub

    ''' <summary>Runs the report for the ticked type over 2020–2021 and reads its year sheets (one row per building).</summary>
    Private Shared Sub RunReport(p As TraegerPool, zweites As Integer, button As String)
        ' Only the type is ticked and no building, so both buildings reach the report through
        ' their type.
        Dim report = OpenReport(New Integer() {}, {p.Typ})
        Try
            TraegerPool.Run(report, 2020, 2021, button, Nothing, "Erfolgreich")
            ' Type, type name, year, energy kind, cost, amount, CO2 in kg (factor 200 g/kWh); column 34 the building.
            For Each jahr In {2020, 2021}
                Dim ws = TraegerPool.Sheet(CStr(jahr))
                ' 0 is Excel's xlSheetHidden, so the year sheets must be hidden. The pool overview
                ' below must be visible (-1, xlSheetVisible).
                Assert.Equal(0, ws.Visible)
                ' f is 1 for 2020 and 2 for 2021. In 2021 the first building expects cost 200,
                ' amount 2000 and 400 kg CO2, which is 2000 kWh at 200 g/kWh.
                Dim f = jahr - 2019
                Assert.Equal({p.Typ, jahr, 100 * f, 1000 * f, 200 * f}, Werte(ws, Zeile(ws, p.Ebb)))
                Assert.Equal({p.Typ, jahr, 50 * f, 500 * f, 100 * f}, Werte(ws, Zeile(ws, zweites)))
                Assert.Equal(p.TypName, TraegerPool.Cell(ws, Zeile(ws, p.Ebb), 2))
            Next
            Dim gesamt = TraegerPool.Sheet("2020")
            ' Row 4 of the 2020 sheet sums both buildings: cost 100 + 50 = 150, amount 1000 + 500
            ' = 1500, CO2 200 + 100 = 300.
            Assert.Equal({1000, 2020, 150, 1500, 300}, Werte(gesamt, 4))
            Assert.Equal("Gesamt", TraegerPool.Cell(gesamt, 4, 2))
            Dim pool = TraegerPool.Sheet("Poolübersicht")
            Assert.Equal(-1, pool.Visible)
            ' Only rows 1 to 60 of the first column are searched for the type name.
            Assert.Contains(p.TypName, Enumerable.Range(1, 60).Select(Function(r) Convert.ToString(TraegerPool.Cell(pool, r, 1))))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    Private Shared Function Zeile(ws As Excel.Worksheet, ebb As Integer) As Integer
        ' Searches rows 2 to 51 of column 34 for the building id. First throws when no row
        ' matches, which fails the test.
        Return Enumerable.Range(2, 50).First(Function(r) Convert.ToString(TraegerPool.Cell(ws, r, 34)) = CStr(ebb))
    End Function

    Private Shared Function Werte(ws As Excel.Worksheet, r As Integer) As IEnumerable(Of Integer)
        ' Reads columns 1, 3, 5, 6 and 7, which skips the type name and the energy kind. CInt
        ' turns an empty cell into 0.
        Return {1, 3, 5, 6, 7}.Select(Function(c) CInt(TraegerPool.Cell(ws, r, c)))
    End Function

    ''' <summary>The Knotenreport lists the buildings of the ticked node on its sheet "EBB".</summary>
    <Fact>
    Public Sub ListsTheNodesBuildings()
        Dim p = TraegerPool.Create()
        Dim report = OpenReport(New Integer() {}, {p.Typ})
        Try
            TraegerPool.Run(report, 2021, 2021, "cmdKnotenReport", Nothing, "Erfolgreich")
            Dim ebb = TraegerPool.Sheet("EBB")
            ' Row 2 holds the building's id and name, and the empty row 3 asserts that it is the
            ' only building listed.
            Assert.Equal({CStr(p.Ebb), p.EbbName}, {Convert.ToString(TraegerPool.Cell(ebb, 2, 1)), Convert.ToString(TraegerPool.Cell(ebb, 2, 2))})
            Assert.Null(TraegerPool.Cell(ebb, 3, 1))
            ' With one building, its 2021 figures are in row 2 and match the first building's
            ' values for f = 2.
            Assert.Equal({p.Typ, 2021, 200, 2000, 400}, Werte(TraegerPool.Sheet("2021"), 2))
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

    ''' <summary>A start year after the end year, or a missing template, stops both reports before Excel starts.</summary>
    <Fact>
    Public Sub YearRangeAndTemplateChecks()
        Dim p = TraegerPool.Create()
        Dim report = OpenReport(New Integer() {}, {p.Typ})
        Try
            ' Kept so the last assertion can show that none of the four clicks started another
            ' Excel instance.
            Dim vorher = Excel.Application.Last
            TraegerPool.Years(report, 2021, 2020)
            Using d As New Dialogs()
                TraegerPool.Click(report, "cmdKnotenReport")
                TraegerPool.Click(report, "cmdReportGebaudepool")
                Assert.Equal({"Startjahr muss kleinergleich dem Endjahr sein.", "Startjahr muss kleinergleich dem Endjahr sein."}, d.Messages)
            End Using
            ' The range is valid again, so the next two clicks can fail only on the hidden
            ' templates.
            TraegerPool.Years(report, 2020, 2020)
            Using TraegerPool.Hide("EnergieReportVorlageKnotenreport.xlt", "EnergieReportVorlageGebaeudepool.xlt")
                Using d As New Dialogs()
                    TraegerPool.Click(report, "cmdKnotenReport")
                    TraegerPool.Click(report, "cmdReportGebaudepool")
                    Assert.Equal({"Keine Vorlage vorhanden!", "Keine Vorlage vorhanden!"}, d.Messages)
                End Using
            End Using
            Assert.Same(vorher, Excel.Application.Last)
        Finally
            TraegerPool.Close(report)
        End Try
    End Sub

End Class
