Imports GarlaRen

' The meter views of a building (ucZaehler and what it opens) as a user runs them from the pool.
Public Class MeterTests

    ''' <summary>
    ''' Every check reads the meter list through this one grid, so all row lookups and clicks in
    ''' these tests go through the control named dgZaehler.
    ''' </summary>
    Private Function Grid(meters As ucZaehler) As DataGridView
        Return Field(Of DataGridView)(meters, "dgZaehler")
    End Function

    Private Function Ids(meters As ucZaehler) As IEnumerable(Of Integer)
        ' Only visible rows count, so rows hidden by the inactive toggle or by the filter box drop
        ' out. ToList takes a snapshot, so the assert compares the rows as they were at call time.
        Return Grid(meters).Rows.Cast(Of DataGridViewRow)().Where(Function(r) r.Visible).Select(Function(r) CInt(r.Cells("colZaehlerID").Value)).ToList()
    End Function

    ' A tariff of the group with one meter-reading article (art ZD).
    Private Function NewTarifMitZaehlerstand(gruppe As Integer) As Integer
        ' Insert returns the new tarif_id, which the link row below and the callers use. The name
        ' and the abbreviation go through Unique, like other generated names in these tests.
        Dim tarif = Insert("t_em_tarif", "tarif_id", "gruppe", gruppe, "bezeichnung", Unique("Tarif"), "tarifabkuerz", Unique("T"))
        ' The article gets art ZD. InitialReadings expects a meter with this tariff to show
        ' exactly one assigned article.
        Dim artikel = Insert("t_em_artikel", "artikel_id", "gruppe", gruppe, "kurzname", "ZS", "name", Unique("Zählerstand"), "mengeneinheit", "kWh", "art", "ZD")
        ' posnr 1 makes the ZD article the tariff's first and only position.
        Execute("insert into t_em_tarif_artikel (tarif_id, artikel_id, posnr) values (@p0, @p1, 1)", tarif, artikel)
        Return tarif
    End Function

    <Fact>
    Public Sub ListMetersWithInactiveToggleAndFilter()
        ' A fresh building type and building keep the list limited to the meters made in this
        ' test, which the exact Ids asserts rely on.
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim active = NewZaehler(ebb)
        Dim inactive = NewZaehler(ebb)
        ' An end date in the past marks the second meter inactive, so by default only the first
        ' one is listed.
        Execute("update t_em_zaehler set datum_ende = '201912310000' where zaehler_id = @p0", inactive)
        Dim meters = OpenMeterList(ebb)
        Assert.Equal({active}, Ids(meters))
        ' Only the first character of the description is pinned. The rest of the text is left
        ' unchecked.
        Assert.Equal("Z", CStr(Grid(meters).Rows(0).Cells("colZaehlerBeschr").Value).Substring(0, 1))

        ' Ticking the toggle must bring the inactive meter back without reopening the view. The
        ' row order is not pinned at this point, so both sides are sorted.
        Field(Of CheckBox)(meters, "chkInaktive").Checked = True
        Assert.Equal({active, inactive}.OrderBy(Function(z) z), Ids(meters).OrderBy(Function(z) z))
        Dim row = Grid(meters).Rows(RowOf(Grid(meters), "colZaehlerID", inactive))
        ' FormattedValue is read because INAKTIV is expected at the end of the date column's
        ' displayed text.
        Assert.EndsWith("INAKTIV", CStr(row.Cells("colDatum").FormattedValue))
        ' Two clicks on the header "NR. / Bezeichnung" sort by it, the second one descending.
        Dim header = New DataGridViewCellMouseEventArgs(Grid(meters).Columns("colZaehlerBeschr").Index, -1, 0, 0, New MouseEventArgs(MouseButtons.Left, 1, 0, 0, 0))
        ' The grid's protected OnColumnHeaderMouseClick is called by name, as a real click would
        ' call it. Row index -1 in the event args means the header row.
        Invoke(Grid(meters), "OnColumnHeaderMouseClick", header)
        Invoke(Grid(meters), "OnColumnHeaderMouseClick", header)
        ' The expected order is zaehler_nr descending, read back from the table because NewZaehler
        ' chose the numbers.
        Assert.Equal({active, inactive}.OrderByDescending(Function(z) CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & z))), Ids(meters))

        ' Typing the inactive meter's name into the filter box should leave only that meter
        ' visible, even with the toggle still on.
        Field(Of TextBox)(meters, "DataGridFilterBox1").Text = CStr(Scalar("select zaehler_name from t_em_zaehler where zaehler_id = " & inactive))
        ' The loop pumps window messages for 800 ms in 20 ms steps so that timer-driven filtering
        ' can run. A single Sleep would block the UI thread and nothing would be applied.
        Dim until = Now.AddMilliseconds(800)
        While Now < until
            Application.DoEvents()
            Threading.Thread.Sleep(20)
        End While
        Assert.Equal({inactive}, Ids(meters))
        Close(meters)
    End Sub

    <Fact>
    Public Sub QuickAddMeter()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim meters = OpenMeterList(ebb)
        Dim name = Unique("Hauptzähler")
        ' TextBox1 takes the new meter's name and cbGruppe its group. cmdAdd stores the meter
        ' straight from the list, without the editor.
        Field(Of TextBox)(meters, "TextBox1").Text = name
        Field(Of ComboBox)(meters, "cbGruppe").SelectedValue = 10
        Field(Of Button)(meters, "cmdAdd").PerformClick()
        ' Single fails if the click stored no meter or more than one meter for the building.
        Dim row = Query("select * from t_em_zaehler where ebb_id = " & ebb).Rows.Cast(Of DataRow)().Single()
        Assert.Equal(name, row("zaehler_name"))
        Assert.Equal(10, CInt(row("gruppe")))
        ' The test never sets versorger_id, so the add step is expected to fill in 2 on its own.
        Assert.Equal(2, CInt(row("versorger_id")))
        Dim shown = Grid(meters).Rows(RowOf(Grid(meters), "colZaehlerID", row("zaehler_id")))
        ' A meter without any consumption shows "neu" in the date column instead of a date.
        Assert.Equal("neu", shown.Cells("colDatum").Value)
        Close(meters)
    End Sub

    <Fact>
    Public Sub EditMeter()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb)
        Dim tarif = Insert("t_em_tarif", "tarif_id", "gruppe", 10, "bezeichnung", Unique("Tarif"), "tarifabkuerz", Unique("T"))
        Dim meters = OpenMeterList(ebb)
        ' The click on colEdit opens FZaehlerEdit as a child of the meter view, which is why All
        ' finds it under meters.
        ClickCell(Grid(meters), "colEdit", RowOf(Grid(meters), "colZaehlerID", z))
        Dim editor = All(Of FZaehlerEdit)(meters).Single()
        Dim nr = Unique("ZNR")
        Field(Of TextBox)(editor, "tbZaehlerNr").Text = nr
        Field(Of ComboBox)(editor, "cbEnergietraeger").SelectedValue = 10
        Field(Of ComboBox)(editor, "cbTarif").SelectedValue = tarif
        ' The period is set through the combo's Text rather than SelectedValue, and it is expected
        ' back as the integer 30.
        Field(Of ComboBox)(editor, "cbPeriode").Text = "30"
        ' "2,5" is expected back as 2.5, so the test relies on a culture whose decimal separator
        ' is the comma.
        Field(Of TextBox)(editor, "tbKonstante").Text = "2,5"
        Field(Of Button)(editor, "cmdSave").PerformClick()

        Dim row = Query("select * from t_em_zaehler where zaehler_id = " & z).Rows(0)
        Assert.Equal(nr, row("zaehler_nr"))
        Assert.Equal(tarif, CInt(row("tarif_id")))
        Assert.Equal(10, CInt(row("energietraeger")))
        Assert.Equal(30, CInt(row("zaehler_periode")))
        Assert.Equal(2.5, CDbl(row("konstante")))
        ' The begin date is compared as text in the table's twelve-digit yyyyMMddHHmm form and
        ' must hold this value after the save.
        Assert.Equal("202001010000", row("datum_beginn"))
        ' Saving also removes the editor, and the list row shows the new number followed by " / ".
        Assert.Empty(All(Of FZaehlerEdit)(meters))
        Dim shown = Grid(meters).Rows(RowOf(Grid(meters), "colZaehlerID", z))
        Assert.StartsWith(nr & " / ", CStr(shown.Cells("colZaehlerBeschr").Value))
        Assert.Equal("Strom(kWh)", shown.Cells("colEnergiename").Value)
        Close(meters)
    End Sub

    ' A meter with consumption rows shows no delete icon, and a click on its cell deletes nothing.
    <Theory>
    <InlineData(False)>
    <InlineData(True)>
    Public Sub DeleteMeter(hasConsumption As Boolean)
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb)
        ' One consumption record is enough to block deletion.
        If hasConsumption Then NewRecord(z, "202101010000", "202112310000", 1000, 200)
        Dim meters = OpenMeterList(ebb)
        ' Dialogs supplies Yes as the answer and collects the texts of shown messages, so the
        ' confirmation is both counted and accepted.
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(Grid(meters), "colDelete", RowOf(Grid(meters), "colZaehlerID", z))
            ' With consumption no question is asked at all. Without it, exactly one confirmation
            ' appears.
            Assert.Equal(If(hasConsumption, New String() {}, {"Wollen Sie den Eintrag wirklich löschen?"}), d.Messages)
        End Using
        Assert.Equal(If(hasConsumption, 1, 0), CInt(Scalar("select count(*) from t_em_zaehler where zaehler_id = " & z)))
        ' The grid must follow the database: the row stays only when the meter survived.
        Assert.Equal(If(hasConsumption, {z}, New Integer() {}), Ids(meters))
        Close(meters)
    End Sub

    <Fact>
    Public Sub InitialReadings()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        ' Group 10 plus a tariff with one ZD article gives the meter one reading article, which
        ' the link column counts.
        Dim z = NewZaehler(ebb, 10, NewTarifMitZaehlerstand(10))
        Dim meters = OpenMeterList(ebb)
        Dim row = RowOf(Grid(meters), "colZaehlerID", z)
        ' The link text carries the number of assigned articles in parentheses, with two spaces
        ' before "zugewiesen".
        Assert.Equal("(1)  zugewiesen", Grid(meters).Rows(row).Cells("lnkSpalte").Value)
        ClickCell(Grid(meters), "lnkSpalte", row)
        Dim erst = All(Of FZaehlerErst)(meters).Single()
        Dim readings = Field(Of DataGridView)(erst, "dgErstzaehler")
        ' The edit goes through CurrentCell, BeginEdit and the editing control, as a user's typing
        ' would. EndEdit then commits the comma-decimal text into the cell.
        readings.CurrentCell = readings.Rows(0).Cells("colZstand")
        readings.BeginEdit(True)
        readings.EditingControl.Text = "1234,5"
        readings.EndEdit()
        Dim save = Field(Of Button)(erst, "cmdSave")
        ' Focus leaves the grid before the click, as it does when a user clicks the button.
        save.Focus()
        save.PerformClick()
        ' After a save, Exit closes the form without the unsaved-data warning that the close test
        ' below shows.
        Field(Of Button)(erst, "cmdExit").PerformClick()

        Dim stand = Query("select * from t_em_zaehler_stand where zaehler_id = " & z).Rows.Cast(Of DataRow)().Single()
        Assert.Equal(1234.5, CDbl(stand("menge")))
        ' The reading is dated today in yyyyMMdd form, with no time part, unlike the meter date
        ' columns.
        Assert.Equal(Now.ToString("yyyyMMdd"), stand("datum"))
        Assert.Empty(All(Of FZaehlerErst)(meters))
        Close(meters)
    End Sub

    <Fact>
    Public Sub MeterDocuments()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb)
        ' GetTempFileName creates an empty file, so the path exists when the add link runs.
        Dim file = IO.Path.GetTempFileName()
        Dim meters = OpenMeterList(ebb)
        ' The callback runs on the opened document form. It fills the path, fires the add link as
        ' a click would, and closes the form.
        Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                    Field(Of TextBox)(f, "m_path").Text = file
                                                    Dim add = Field(Of LinkLabel)(f, "m_add")
                                                    Invoke(add, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(add.Links(0)))
                                                    f.Close()
                                                End Sub)
            ClickCell(Grid(meters), "colDokumente", RowOf(Grid(meters), "colZaehlerID", z))
            ' The form caption names the building and the meter as "ebb-z", the same key that is
            ' stored as rkv_id.
            Assert.Equal("Dokumente " & ebb & "-" & z, d.Forms.Single().Text)
        End Using
        ' The stored document row is matched by the fixed categoryid and wid values together with
        ' that "ebb-z" key.
        Assert.Equal(1, CInt(Scalar("select count(*) from t_doc_ext where categoryid = 1850 and wid = 70 and rkv_id = '" & ebb & "-" & z & "'")))
        Close(meters)
    End Sub

    <Fact>
    Public Sub JumpToPlantAndDrawing()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb)
        Dim uid = Unique("UID")
        ' hid is stripped of spaces. The meter's own index entry uses hid plus ".7".
        Dim hid = Unique("HID").Replace(" ", "")
        ' Two index entries are added: a root, keyed by uid plus "root", that carries the plain
        ' hid, and the meter's uid with hid plus ".7".
        Execute("insert into torterio_dox.pidx (uid, hid) values (@p0, @p1), (@p2, @p3)", uid & "root", hid, uid, hid & ".7")
        ' The root entry is assigned to APP-1, which appears in the expected jump message.
        Execute("insert into torterio_dox.sec_assign (id1, id2, xid) values (@p0, 'APP-1', 10)", uid & "root")
        ' Two plan rows are added for the element's hid. The expected messages name OG.dwf and
        ' RKV-9 from the Zeichnungsreferenz row, not EG.dwf from the Grundriss row.
        Execute("insert into torterio_dox.plans (hid, ref_type, dwf_name, rkv_id, handle) values (@p0, 'Grundriss', 'EG.dwf', '', 'A1'), (@p0, 'Zeichnungsreferenz', 'OG.dwf', 'RKV-9', '')", hid & ".7")
        Execute("update t_em_zaehler set pidx_uid = @p0 where zaehler_id = @p1", uid, z)
        Dim meters = OpenMeterList(ebb)
        Dim row = RowOf(Grid(meters), "colZaehlerID", z)
        Using d As New Dialogs(DialogResult.OK)
            ClickCell(Grid(meters), "colGoToDox", row)
            ClickCell(Grid(meters), "colGoToPlan", row)
            ' The DOX click produces one message and the plan click two: first the drawing, then
            ' the element.
            Assert.Equal({"Wechsel zu DOX: APP-1 " & hid & ".7", "Zeichnung öffnen: OG.dwf", "Zoom auf Element: RKV-9"}, d.Messages)
        End Using
        Close(meters)
    End Sub

    <Fact>
    Public Sub SumMeter()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim summe = NewZaehler(ebb)
        Dim teil = NewZaehler(ebb)
        Dim meters = OpenMeterList(ebb)
        ClickCell(Grid(meters), "colEdit", RowOf(Grid(meters), "colZaehlerID", summe))
        Dim editor = All(Of FZaehlerEdit)(meters).Single()
        ' The flag is ticked first, but issummenzaehler is checked only after cmdSave. The
        ' assignment table, by contrast, is checked before any save.
        Field(Of CheckBox)(editor, "chkSummenzaehler").Checked = True
        Dim listed As New List(Of String)
        ' The callback adds the part meter in the assignment dialog. It copies the grid's first
        ' column into listed while the form is still open, then closes it.
        Using New Dialogs(DialogResult.Yes, Sub(f)
                                                Dim cb = Field(Of ComboBox)(f, "cbZaehler")
                                                cb.SelectedValue = teil
                                                Field(Of Button)(f, "cmdAdd").PerformClick()
                                                Dim g = Field(Of DataGridView)(f, "dgZaehlerZuw")
                                                listed.AddRange(g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(0).Value)))
                                                f.Close()
                                            End Sub)
            Field(Of Button)(editor, "cmdAufsummierung").PerformClick()
        End Using
        ' The assignment row is already written by the dialog's add button, before the editor is
        ' saved.
        Assert.Equal(teil, CInt(Scalar("select zaehler_idsum from t_em_zaehler_aufsummierung where zaehler_id = " & summe)))
        ' The dialog's grid lists the part meter by its number.
        Assert.Equal({CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & teil))}, listed)
        Field(Of Button)(editor, "cmdSave").PerformClick()
        Assert.Equal(True, Scalar("select issummenzaehler from t_em_zaehler where zaehler_id = " & summe))
        Close(meters)
    End Sub

    <Fact>
    Public Sub SeveralMetersPerReferenceMeter()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim referenz = NewZaehler(ebb)
        ' The assigned meter belongs to another building, so the multiple assignment is expected
        ' to reach across buildings.
        Dim other = NewZaehler(NewEbbOnProperty(NewEbbTyp()))
        Dim meters = OpenMeterList(ebb)
        ClickCell(Grid(meters), "colEdit", RowOf(Grid(meters), "colZaehlerID", referenz))
        Dim editor = All(Of FZaehlerEdit)(meters).Single()
        Dim listed As New List(Of String)
        Using New Dialogs(DialogResult.Yes, Sub(f)
                                                Field(Of ComboBox)(f, "cbZaehler").SelectedValue = other
                                                Field(Of Button)(f, "cmdAdd").PerformClick()
                                                Dim g = Field(Of DataGridView)(f, "dgZaehlerMehrfach")
                                                listed.AddRange(g.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells("colZaehlerNR").Value)))
                                                f.Close()
                                            End Sub)
            Field(Of Button)(editor, "cmdMehrfach").PerformClick()
        End Using
        ' zaehlerrefid holds the reference meter and zaehlerid the assigned one. This row exists
        ' without the editor being saved.
        Assert.Equal(other, CInt(Scalar("select zaehlerid from t_em_zaehler_subzaehler_mehrfach where zaehlerrefid = " & referenz)))
        Assert.Equal({CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & other))}, listed)
        Close(meters)
    End Sub

    <Fact>
    Public Sub EnergyMeasuresOfTheBuilding()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim meters = OpenMeterList(ebb)
        Dim name = Unique("Fenstertausch")
        ' -1 shows that the callback never ran. After one added measure the grid should hold
        ' exactly one row.
        Dim shown = -1
        Using New Dialogs(DialogResult.Yes, Sub(f)
                                                Field(Of TextBox)(f, "tbMassnahme").Text = name
                                                Field(Of Button)(f, "cmdAddMassnahme").PerformClick()
                                                shown = Field(Of DataGridView)(f, "dgMassnahmen").Rows.Count
                                                ' Button1 ends the dialog. The measure has already
                                                ' been stored by cmdAddMassnahme.
                                                Field(Of Button)(f, "Button1").PerformClick()
                                            End Sub)
            Field(Of Button)(meters, "cmdMassnahmen").PerformClick()
        End Using
        Assert.Equal(name, Scalar("select massnahme from t_em_massnahmen_liegenschaft where ebbid = " & ebb))
        Assert.Equal(1, shown)
        Close(meters)
    End Sub

    ' The rules the meter jobs rest on.

    <Fact>
    Public Sub MeterList_ShowsLastConsumptionDate()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb, 20)
        ' The twelve-digit stored value is shown as dd.MM.yyyy, with the time part dropped.
        Execute("update t_em_zaehler set datum_lverbrauch = '202103150000' where zaehler_id = @p0", z)
        Dim meters = OpenMeterList(ebb)
        Dim row = Grid(meters).Rows(RowOf(Grid(meters), "colZaehlerID", z))
        Assert.Equal("15.03.2021", row.Cells("colDatum").Value)
        Close(meters)
    End Sub

    <Fact>
    Public Sub MeterList_ReadersAndLevel500AddNoMeters()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb)
        ' With allowWrite False the list is read-only: there is no add, no consumption column, and
        ' delete clicks do nothing.
        Dim reader = OpenMeterList(ebb, allowWrite:=False)
        Assert.False(Field(Of Button)(reader, "cmdAdd").Enabled)
        Assert.False(Grid(reader).Columns.Contains("colGenerateVerbrauch"))
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(Grid(reader), "colDelete", RowOf(Grid(reader), "colZaehlerID", z))
            ' Not even the confirmation question is asked.
            Assert.Empty(d.Messages)
        End Using
        Assert.Equal(1, CInt(Scalar("select count(*) from t_em_zaehler where zaehler_id = " & z)))
        Close(reader)

        ' groupLevel 500 also blocks adding, name and group inputs included. Unlike the read-only
        ' list, it keeps the colGenerateVerbrauch column.
        Dim level500 = OpenMeterList(ebb, groupLevel:=500)
        Assert.False(Field(Of Button)(level500, "cmdAdd").Enabled)
        Assert.False(Field(Of TextBox)(level500, "TextBox1").Enabled)
        Assert.False(Field(Of ComboBox)(level500, "cbGruppe").Enabled)
        Assert.True(Grid(level500).Columns.Contains("colGenerateVerbrauch"))
        Close(level500)
    End Sub

    <Fact>
    Public Sub EditMeter_NoChoiceIsStoredEmptyAndReadersCannotSave()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb, 10, NewTarifMitZaehlerstand(10))
        Dim meters = OpenMeterList(ebb)
        ClickCell(Grid(meters), "colEdit", RowOf(Grid(meters), "colZaehlerID", z))
        Dim editor = All(Of FZaehlerEdit)(meters).Single()
        ' SelectedValue -1 clears both combos. The save stores NULL for tariff and supplier, while
        ' subzaehler_id is stored as 0.
        Field(Of ComboBox)(editor, "cbTarif").SelectedValue = -1
        Field(Of ComboBox)(editor, "cbVersorger").SelectedValue = -1
        Field(Of Button)(editor, "cmdSave").PerformClick()
        Dim row = Query("select tarif_id, versorger_id, subzaehler_id from t_em_zaehler where zaehler_id = " & z).Rows(0)
        Assert.True(IsDBNull(row("tarif_id")) AndAlso IsDBNull(row("versorger_id")))
        Assert.Equal(0, CInt(row("subzaehler_id")))
        Close(meters)

        Dim reader = OpenMeterList(ebb, allowWrite:=False)
        ClickCell(Grid(reader), "colEdit", RowOf(Grid(reader), "colZaehlerID", z))
        ' Readers can still open the editor, but its save button is disabled.
        Assert.False(Field(Of Button)(All(Of FZaehlerEdit)(reader).Single(), "cmdSave").Enabled)
        Close(reader)
    End Sub

    <Fact>
    Public Sub JumpToPlant_NeedsAnAssignment()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim without = NewZaehler(ebb)
        Dim unknown = NewZaehler(ebb)
        ' This uid has no pidx entry, whereas the first meter has no uid at all. Each case is
        ' expected to give its own message.
        Execute("update t_em_zaehler set pidx_uid = @p0 where zaehler_id = @p1", Unique("UID"), unknown)
        Dim meters = OpenMeterList(ebb)
        Using d As New Dialogs(DialogResult.OK)
            ClickCell(Grid(meters), "colGoToDox", RowOf(Grid(meters), "colZaehlerID", without))
            ClickCell(Grid(meters), "colGoToPlan", RowOf(Grid(meters), "colZaehlerID", unknown))
            ' The messages come in click order: first the missing assignment, then the one that
            ' cannot be found.
            Assert.Equal({"Es wurde keine Zuweisung hinterlegt!", "Es konnte keine Zuweisung gefunden werden!"}, d.Messages)
        End Using
        Close(meters)
    End Sub

    <Fact>
    Public Sub InitialReadings_CloseRefusedUntilSavedAndSavedAgainAsUpdate()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb, 10, NewTarifMitZaehlerstand(10))
        ' q_zd_artikel gives the meter's reading article, which is used to seed an existing
        ' reading of 10.
        Dim artikel = CInt(Scalar("select artikel_id from q_zd_artikel where zaehler_id = " & z))
        Execute("insert into t_em_zaehler_stand (zaehler_id, artikel_id, menge, datum) values (@p0, @p1, 10, '20200101')", z, artikel)
        Dim meters = OpenMeterList(ebb)
        ClickCell(Grid(meters), "lnkSpalte", RowOf(Grid(meters), "colZaehlerID", z))
        Dim erst = All(Of FZaehlerErst)(meters).Single()
        Dim readings = Field(Of DataGridView)(erst, "dgErstzaehler")
        Assert.Equal(10.0, CDbl(readings.Rows(0).Cells("colZstand").Value))
        readings.CurrentCell = readings.Rows(0).Cells("colZstand")
        readings.BeginEdit(True)
        readings.EditingControl.Text = "77"
        readings.EndEdit()
        Using d As New Dialogs(DialogResult.OK)
            ' Exit with unsaved edits shows one warning and keeps the form open; the same instance
            ' must still be present afterwards.
            Field(Of Button)(erst, "cmdExit").PerformClick()
            Assert.Equal({"Daten wurden noch nicht gespeichert."}, d.Messages)
        End Using
        Assert.Same(erst, All(Of FZaehlerErst)(meters).SingleOrDefault())
        Dim save = Field(Of Button)(erst, "cmdSave")
        save.Focus()
        save.PerformClick()
        ' After the save, the same Exit button closes the form.
        Field(Of Button)(erst, "cmdExit").PerformClick()
        Assert.Empty(All(Of FZaehlerErst)(meters))
        Dim stand = Query("select menge from t_em_zaehler_stand where zaehler_id = " & z).Rows
        ' The second save updates the existing row, so there is still one row, now holding 77.
        Assert.Equal(1, stand.Count)
        Assert.Equal(77.0, CDbl(stand(0)("menge")))
        Close(meters)
    End Sub

    <Fact>
    Public Sub MeterAssignments_DeletedAfterConfirmation()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb)
        Dim other = NewZaehler(ebb)
        ' The meter is marked as a sum meter and gets one row in each of the two assignment
        ' tables.
        Execute("update t_em_zaehler set issummenzaehler = true where zaehler_id = @p0", z)
        Insert("t_em_zaehler_aufsummierung", "autoid", "zaehler_id", z, "zaehler_idsum", other)
        Insert("t_em_zaehler_subzaehler_mehrfach", "autoid", "zaehlerrefid", z, "zaehlerid", other)
        Dim meters = OpenMeterList(ebb)
        ClickCell(Grid(meters), "colEdit", RowOf(Grid(meters), "colZaehlerID", z))
        Dim editor = All(Of FZaehlerEdit)(meters).Single()
        For Each button In {"cmdAufsummierung", "cmdMehrfach"}
            ' The dialog's only grid is found by its type. BeginInvoke queues the delete click so
            ' it runs once the form is processing messages, after this callback returns.
            Using d As New Dialogs(DialogResult.Yes, Sub(f)
                                                         Dim g = All(Of DataGridView)(f).Single()
                                                         f.BeginInvoke(New MethodInvoker(Sub()
                                                                                             ClickCell(g, "colDelete", 0)
                                                                                             f.Close()
                                                                                         End Sub))
                                                     End Sub)
                Field(Of Button)(editor, button).PerformClick()
                ' Both assignment dialogs ask the same confirmation, which Dialogs answers with
                ' Yes.
                Assert.Equal({"Wollen Sie die Zählerzuweisung wirklich löschen?"}, d.Messages)
            End Using
        Next
        ' Both assignment rows are gone without the editor being saved.
        Assert.Equal(0, CInt(Scalar("select count(*) from t_em_zaehler_aufsummierung where zaehler_id = " & z)))
        Assert.Equal(0, CInt(Scalar("select count(*) from t_em_zaehler_subzaehler_mehrfach where zaehlerrefid = " & z)))
        Close(meters)
    End Sub

End Class
