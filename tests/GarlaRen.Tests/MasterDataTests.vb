Imports GarlaRen

' ucStammdaten's views as EMMain's tree shows them: EBB types, reference quantities, energy carriers,
' degree days, suppliers, groups, units and emissions, sites.
Public Class MasterDataTests

    ''' <summary>
    ''' Covers the list filter, its count label and discarding an unsaved edit. Every step reads the
    ''' same grid g, so the filter has to be emptied again before rows are looked up by
    ''' abbreviation.
    ''' </summary>
    <Fact>
    Public Sub SearchFilterAndDiscard()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(3, main)
        Dim g = Grid(view)
        Dim filter = Field(Of TextBox)(view, "txtFilter")
        Dim count = Field(Of Label)(view, "lbFilter")
        ' The label reads "Anzahl: " followed by the number of rows in the grid, so it can be
        ' checked against g.Rows.Count before and after filtering.
        Assert.Equal("Anzahl: " & g.Rows.Count, count.Text)

        filter.Text = "Kollektor"
        ' Setting the text is enough to refilter. No button press is needed for the grid to shrink
        ' to the single matching row.
        Assert.Equal(1, g.Rows.Count)
        Assert.Equal("Anzahl: 1", count.Text)
        filter.Text = "10"
        ' A numeric filter also matches on the ID: the first remaining row has colID 10.
        Assert.Equal(10, CInt(g.Rows(0).Cells("colID").Value))
        filter.Text = ""
        ' Clearing the filter brings the full list back. At least four rows is the lower bound
        ' this check relies on.
        Assert.True(g.Rows.Count >= 4)

        ' Dialogs collects the message boxes shown inside its Using block, so d.Messages holds
        ' exactly the texts raised by the click.
        Using d As New Dialogs()
            ' A single quote counts as a special character. The check runs in picFilter_Click,
            ' which is a private handler and is therefore invoked directly.
            filter.Text = "a'b"
            Invoke(view, "picFilter_Click", view, EventArgs.Empty)
            Assert.Equal({"Suchfeld darf keine Sonderzeichen beinhalten!"}, d.Messages)
        End Using
        ' Without emptying the filter, the "a'b" text would keep the KFL row out of the grid that
        ' RowOf searches next.
        filter.Text = ""

        Dim row = RowOf(g, "colAbk", "KFL")
        ' The edit exists only in the grid; cmdClose below discards it instead of writing it.
        EditCell(g, row, "colBezeichnung", "verworfen")
        Field(Of Button)(view, "cmdClose").PerformClick()
        ' After the discard the cell shows its stored name again. RowOf is called anew here rather
        ' than reusing row.
        Assert.Equal("Kollektorfläche", g.Rows(RowOf(g, "colAbk", "KFL")).Cells("colBezeichnung").Value)
        ' Discarding also disables cmdSave and leaves ucStammdaten.DarfgewechseltWerden True. That
        ' flag is Shared, so every other view and test sees the same value.
        Assert.False(Field(Of Button)(view, "cmdSave").Enabled)
        Assert.True(ucStammdaten.DarfgewechseltWerden)
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' Node 2 opens two ucStammdaten views at once. They are told apart by their private
    ''' m_StammdatenLaden value: top holds the ebbtypen view and bottom the ebb view.
    ''' </summary>
    <Fact>
    Public Sub EbbTypeGroupAddRenameDelete()
        Dim main As EMMain = Nothing
        OpenNode(2, main)
        Dim top = Views(main).Single(Function(v) Field(Of StammdatenLaden)(v, "m_StammdatenLaden") = StammdatenLaden.ebbtypen)
        Dim bottom = Views(main).Single(Function(v) Field(Of StammdatenLaden)(v, "m_StammdatenLaden") = StammdatenLaden.ebb)
        Dim name = Unique("Gruppe")
        ' Adding a group writes one t_em_ebbtyp row whose typgruppe and typbezeichnung are both
        ' the new name. The query below finds its typ_id by exactly that pair.
        Add(top, name)
        Dim id = CInt(Scalar("select typ_id from t_em_ebbtyp where typgruppe = '" & name & "' and typbezeichnung = '" & name & "'"))
        Dim g = Grid(top)
        Assert.True(RowOf(g, "colGruppe", name) >= 0)
        Using d As New Dialogs()
            ' A second add with the same name is refused with the duplicate message.
            Add(top, name)
            Assert.Equal({"Gruppe bereits vorhanden!"}, d.Messages)
        End Using
        ' A second row in the group, inserted directly, lets the rename be checked on more than
        ' the group's own row.
        TestData.Insert("t_em_ebbtyp", "typ_id", "typgruppe", name, "typbezeichnung", name & " Typ")

        Dim renamed = Unique("Gruppe")
        ' Renaming the group cell changes typgruppe on every row of the group. After Save, both
        ' rows carry the new name (count 2), and the group's own row also gets it as
        ' typbezeichnung.
        EditCell(g, RowOf(g, "colGruppe", name), "colGruppe", renamed)
        Save(top)
        Assert.Equal(renamed, Scalar("select typbezeichnung from t_em_ebbtyp where typ_id = " & id))
        Assert.Equal(2L, Scalar("select count(*) from t_em_ebbtyp where typgruppe = '" & renamed & "'"))
        ' Saving in the top view also reaches the bottom view: its cbGruppe items and the group
        ' cell of the inserted type both show the new name.
        Assert.Contains(renamed, Field(Of ComboBox)(bottom, "cbGruppe").Items.Cast(Of DataRowView).Select(Function(r) CStr(r("gruppentyp"))))
        Assert.True(RowOf(Grid(bottom), "colBez", name & " Typ") >= 0)
        Assert.Equal(renamed, Grid(bottom).Rows(RowOf(Grid(bottom), "colBez", name & " Typ")).Cells("colGruppe").Value)

        ' The extra type is removed directly, and LoadDG is invoked so the grid matches the
        ' database before the delete click.
        TestData.Execute("delete from t_em_ebbtyp where typgruppe = @p0 and typ_id <> @p1", renamed, id)
        Invoke(top, "LoadDG")
        ' DialogResult.Yes answers the confirmation, and that question is the only message shown.
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colGruppe", renamed))
            Assert.Equal({"Wollen Sie den Eintrag wirklich löschen?"}, d.Messages)
        End Using
        ' The delete removes the group's own row, identified by the typ_id read at the start.
        Assert.Equal(0L, Scalar("select count(*) from t_em_ebbtyp where typ_id = " & id))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' A type needs a group chosen in cbGruppe. Setting its Text to an existing group name is
    ''' enough for the second add to pass.
    ''' </summary>
    <Fact>
    Public Sub EbbTypeAddInGroupEditDelete()
        Dim main As EMMain = Nothing
        OpenNode(2, main)
        Dim bottom = Views(main).Single(Function(v) Field(Of StammdatenLaden)(v, "m_StammdatenLaden") = StammdatenLaden.ebb)
        Dim g = Grid(bottom)
        Dim name = Unique("Typ")
        Using d As New Dialogs()
            Add(bottom, name)
            Assert.Equal({"Bitte wählen Sie eine Gruppe aus!"}, d.Messages)
            Field(Of ComboBox)(bottom, "cbGruppe").Text = "Verwaltung"
            Add(bottom, name)
            ' Messages.Last is used because the collected list already holds the earlier refusal.
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select typ_id from t_em_ebbtyp where typgruppe = 'Verwaltung' and typbezeichnung = '" & name & "'"))
        Dim row = RowOf(g, "colBez", name)
        Assert.True(row >= 0)
        ' The add leaves the new row selected.
        Assert.True(g.Rows(row).Selected)

        Using d As New Dialogs()
            ' EditCell returns False when the cell value is refused. The comparison with the group
            ' name ignores case, since "verwaltung" is refused against the group "Verwaltung".
            Assert.False(EditCell(g, row, "colBez", "verwaltung"))
            Assert.StartsWith("Ein Energiebuchaltungsbereich darf nicht identisch lauten wie seine Gruppe!", d.Messages.Single())
        End Using
        ' The row is looked up again after the refused edit instead of reusing row.
        EditCell(g, RowOf(g, "colBez", name), "colKommentar", "neu kommentiert")
        Save(bottom)
        Assert.Equal("neu kommentiert", Scalar("select typkommentar from t_em_ebbtyp where typ_id = " & id))

        Dim ebb = TestData.NewEbb(id)
        Invoke(bottom, "LoadDG")
        ' colCnt counts the ebb rows that use the type: one after TestData.NewEbb(id). LoadDG must
        ' run first because the ebb was written outside the view.
        Assert.Equal(1, CInt(g.Rows(RowOf(g, "colBez", name)).Cells("colCnt").Value))
        ' The ebb is removed before the delete, so the type is unused when colDelete is clicked.
        TestData.Execute("delete from t_em_ebb where ebb_id = @p0", ebb)
        Invoke(bottom, "LoadDG")
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colBez", name))
        End Using
        ' RowOf returns -1 once no row holds the value.
        Assert.Equal(-1, RowOf(g, "colBez", name))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' Add takes the view, then the name, then the abbreviation. A name alone lacks the
    ''' abbreviation, and an abbreviation alone lacks the name.
    ''' </summary>
    <Fact>
    Public Sub BezugsgroessenAddEditDocumentsDelete()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(3, main)
        Dim g = Grid(view)
        Dim name = Unique("Bezug")
        Using d As New Dialogs()
            Add(view, name)
            Assert.Equal({"Bitte geben Sie eine Abkürzung ein!"}, d.Messages)
            Add(view, "", "X")
            Assert.Equal("Bitte geben Sie eine Bezeichnung ein!", d.Messages.Last())
            Add(view, name, "BZ")
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select bezgr_id from t_em_bezgr where bezgrname = '" & name & "'"))
        ' Rows are found by colID here because the abbreviation changes below.
        Dim row = RowOf(g, "colID", id)
        EditCell(g, row, "colAbk", "BZ2")
        Save(view)
        Assert.Equal("BZ2", Scalar("select bezgr from t_em_bezgr where bezgr_id = " & id))

        ' The handler given to Dialogs receives each form opened in the block. Closing it at once
        ' lets the click return, and d.Forms keeps the form for the title check.
        Using d As New Dialogs(DialogResult.OK, Sub(f) f.Close())
            ClickCell(g, "colDokBezug", RowOf(g, "colID", id))
            ' The documents form's title joins a fixed prefix with the row ID; for example, id 57
            ' gives "Dokumente Energie-Bezug-57".
            Assert.Equal("Dokumente Energie-Bezug-" & id, d.Forms.Single().Text)
        End Using
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_bezgr where bezgr_id = " & id))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' An energy carrier needs a tariff group. The selected value 10 is stored unchanged in
    ''' t_em_energie.gruppe.
    ''' </summary>
    <Fact>
    Public Sub EnergietraegerAddEditDelete()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(4, main)
        Dim g = Grid(view)
        Dim name = Unique("Träger")
        Using d As New Dialogs()
            Add(view, name)
            Assert.Equal({"Bitte wählen Sie eine Tarifgruppe aus!"}, d.Messages)
            Field(Of ComboBox)(view, "cbGruppe").SelectedValue = 10
            Add(view, name)
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select ent_id from t_em_energie where name = '" & name & "'"))
        Assert.Equal(10, CInt(Scalar("select gruppe from t_em_energie where ent_id = " & id)))

        ' colEdit and colImgGr both open FEnergieEdit. Each pass types its own column name into
        ' tbKurzbez, so the check afterwards shows which click wrote colKurzBez.
        For Each column In {"colEdit", "colImgGr"}
            Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                        Field(Of TextBox)(f, "tbKurzbez").Text = column
                                                        Field(Of Button)(f, "cmdSave").PerformClick()
                                                    End Sub)
                ClickCell(g, column, RowOf(g, "colID", id))
                Assert.IsType(Of FEnergieEdit)(d.Forms.Single())
            End Using
            ' After cmdSave in the form, the grid row shows the new short name without a Save on
            ' the view.
            Assert.Equal(column, g.Rows(RowOf(g, "colID", id)).Cells("colKurzBez").Value)
        Next

        Using d As New Dialogs(DialogResult.OK, Sub(f) f.Close())
            ClickCell(g, "colDokEnergietraeger", RowOf(g, "colID", id))
            ' The same title rule as for reference quantities applies, with "Energietraeger" in
            ' place of "Bezug".
            Assert.Equal("Dokumente Energie-Energietraeger-" & id, d.Forms.Single().Text)
        End Using
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(-1, RowOf(g, "colID", id))
        Assert.Equal(0L, Scalar("select count(*) from t_em_energie where ent_id = " & id))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' In this view cbAdresse holds the address and cbGruppe the year. Add takes no text arguments
    ''' because both values come from the combo boxes.
    ''' </summary>
    <Fact>
    Public Sub HeizgradtageAddEditMonthsDelete()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(5, main)
        Dim g = Grid(view)
        Dim adresse = Unique("HGT")
        Dim adr = Field(Of ComboBox)(view, "cbAdresse")
        Dim jahr = Field(Of ComboBox)(view, "cbGruppe")
        Using d As New Dialogs()
            adr.Text = adresse
            jahr.Text = "20x"
            Add(view)
            ' Both problems are reported in one message, joined with vbNewLine; the address part
            ' appears even though adr.Text was set.
            Assert.Equal({"Adresse muss ausgefüllt werden.  " & vbNewLine & "Jahr muss ein gültiger Wert sein!"}, d.Messages)
            adr.Text = adresse
            jahr.Text = "2015"
            Add(view)
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
            adr.Text = adresse
            jahr.Text = "2015"
            ' Address and year together form the key, so the same pair a second time is refused.
            Add(view)
            Assert.Equal("Dieser Eintrag ist bereits vorhanden(Adresse + Jahr)!", d.Messages.Last())
        End Using
        Assert.Equal(adresse, Scalar("select ort from t_em_hgt where adrhg = '" & adresse & "' and jahr = 2015"))
        ' Afterwards the new address is offered in cbAdresse, read from the adresse column of its
        ' DataRowView items.
        Assert.Contains(adresse, adr.Items.Cast(Of DataRowView).Select(Function(r) CStr(r("adresse"))))

        ' Selecting the address limits the grid to its rows, here the single 2015 entry at index
        ' 0.
        adr.SelectedValue = adresse
        Assert.Equal(1, g.Rows.Count)
        EditCell(g, 0, "colHGT", "3200")
        EditCell(g, 0, "colHoehe", "450")
        Save(view)
        ' hgt and seehöhe are stored as numbers: the texts "3200" and "450" read back as 3200.0
        ' and 450.0.
        Assert.Equal(3200.0, CDbl(Scalar("select hgt from t_em_hgt where adrhg = '" & adresse & "'")))
        Assert.Equal(450.0, CDbl(Scalar("select seehöhe from t_em_hgt where adrhg = '" & adresse & "'")))

        ' colEdit opens FHgtMonat; only January and December are filled before cmdAbschliessen.
        Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                    Assert.IsType(Of FHgtMonat)(f)
                                                    Field(Of TextBox)(f, "tbJan").Text = "600"
                                                    Field(Of TextBox)(f, "tbDezember").Text = "550"
                                                    Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                End Sub)
            ClickCell(g, "colEdit", 0)
        End Using
        Assert.Equal(600.0, CDbl(Scalar("select jan from t_em_hgt where adrhg = '" & adresse & "'")))
        Assert.Equal(550.0, CDbl(Scalar("select dez from t_em_hgt where adrhg = '" & adresse & "'")))
        ' A month left empty is stored as 0, as February shows.
        Assert.Equal(0.0, CDbl(Scalar("select feb from t_em_hgt where adrhg = '" & adresse & "'")))

        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", 0)
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_hgt where adrhg = '" & adresse & "'"))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' A supplier needs only a name, and the first add succeeds with no other message.
    ''' </summary>
    <Fact>
    Public Sub VersorgerAddEditOpenDelete()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(6, main)
        Dim g = Grid(view)
        Dim name = Unique("Versorger")
        Using d As New Dialogs()
            Add(view, name)
            Assert.Equal({"Speicherung erfolgreich."}, d.Messages)
        End Using
        Dim id = CInt(Scalar("select versorger_id from t_em_versorger where name = '" & name & "'"))
        EditCell(g, RowOf(g, "colID", id), "colName", name & " AG")
        Save(view)
        Assert.Equal(name & " AG", Scalar("select name from t_em_versorger where versorger_id = " & id))

        ' colEdit and the link column lnkSpalte both open FVersorgerEdit. The column name is typed
        ' as the customer number, so each pass proves its own write to colKundennr.
        For Each column In {"colEdit", "lnkSpalte"}
            Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                        Field(Of TextBox)(f, "tbKundenNr").Text = column
                                                        Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                                    End Sub)
                ClickCell(g, column, RowOf(g, "colID", id))
                Assert.IsType(Of FVersorgerEdit)(d.Forms.Single())
            End Using
            Assert.Equal(column, g.Rows(RowOf(g, "colID", id)).Cells("colKundennr").Value)
        Next

        ' A meter is linked to the supplier directly in the database. After LoadDG, colCnt counts
        ' it as 1.
        Dim zaehler = TestData.NewZaehler(TestData.NewEbb())
        TestData.Execute("update t_em_zaehler set versorger_id = @p0 where zaehler_id = @p1", id, zaehler)
        Invoke(view, "LoadDG")
        Assert.Equal(1, CInt(g.Rows(RowOf(g, "colID", id)).Cells("colCnt").Value))
        ' Moving the meter to supplier 2 leaves the new supplier unused before it is deleted.
        TestData.Execute("update t_em_zaehler set versorger_id = 2 where zaehler_id = @p0", zaehler)
        Invoke(view, "LoadDG")
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_versorger where versorger_id = " & id))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' Add passes name, description and short name. With the short name missing, the view asks for
    ''' all boxes, and a repeated name is refused even when the other fields differ.
    ''' </summary>
    <Fact>
    Public Sub EnergietraegerGruppenAddEditOpenDelete()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(29, main)
        Dim g = Grid(view)
        Dim name = Unique("Obergruppe")
        Using d As New Dialogs()
            Add(view, name, "Beschreibung")
            Assert.Equal({"Bitte füllen Sie alle Textboxen aus."}, d.Messages)
            Add(view, name, "Beschreibung", "A")
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
            Add(view, name, "andere", "C")
            ' The duplicate message ends with a space, and the comparison keeps it.
            Assert.Equal("Name bereits vorhanden. ", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select id from t_em_energie_gruppe_def where name = '" & name & "'"))
        Assert.Equal("A", Scalar("select kbez from t_em_energie_gruppe_def where id = " & id))
        EditCell(g, RowOf(g, "colID", id), "colBeschr", "neu beschrieben")
        Save(view)
        Assert.Equal("neu beschrieben", Scalar("select beschr from t_em_energie_gruppe_def where id = " & id))

        ' colEdit opens FGrpZuw, which cmdExit closes without changes.
        Using d As New Dialogs(DialogResult.OK, Sub(f) Field(Of Button)(f, "cmdExit").PerformClick())
            ClickCell(g, "colEdit", RowOf(g, "colID", id))
            Assert.IsType(Of FGrpZuw)(d.Forms.Single())
        End Using
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_energie_gruppe_def where id = " & id))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' The group's kbez "FW,ST" is split at the comma into the choices of colZuweisen.
    ''' </summary>
    <Fact>
    Public Sub EnergietraegerGruppenZuweisen()
        Dim gid = TestData.Insert("t_em_energie_gruppe_def", "id", "name", Unique("Obergruppe"), "beschr", "S08", "kbez", "FW,ST")
        Dim main As EMMain = Nothing
        Dim view = OpenNode(30, main)
        Dim g = Grid(view)
        Field(Of ComboBox)(view, "cbGruppe").SelectedValue = gid
        ' DoEvents lets the grid refill after the group selection, before any rows are read.
        Application.DoEvents()
        Dim strom = RowOf(g, "colID", 10)
        Assert.Equal({"FW", "ST"}, DirectCast(g.Columns("colZuweisen"), DataGridViewComboBoxColumn).Items.Cast(Of String))

        ' Each choice is written at once, and the second replaces the first. One row with "ST"
        ' remains, and cmdSave stays disabled.
        EditCell(g, strom, "colZuweisen", "FW")
        EditCell(g, strom, "colZuweisen", "ST")
        Assert.Equal("ST", Scalar("select kbez from t_em_energie_gruppe where gid = " & gid & " and ent_id = 10"))
        Assert.Equal(1L, Scalar("select count(*) from t_em_energie_gruppe where gid = " & gid))
        Assert.False(Field(Of Button)(view, "cmdSave").Enabled)

        ' LoadDG reloads from the database, so the value read here is the stored choice.
        Invoke(view, "LoadDG")
        Assert.Equal("ST", g.Rows(RowOf(g, "colID", 10)).Cells("colZuweisen").Value)
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", 10))
            ' This question also ends with a space.
            Assert.Equal({"Wollen Sie die Zuweisung wirklich löschen? "}, d.Messages)
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_energie_gruppe where gid = " & gid))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' The third Add argument is the unit list, comma-separated like the group short names.
    ''' </summary>
    <Fact>
    Public Sub EnergietraegerEinheitenAddEditOpenDelete()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(31, main)
        Dim g = Grid(view)
        Dim name = Unique("Einheit")
        Using d As New Dialogs()
            Add(view, name, "Beschreibung", "kWh,MWh")
            Assert.Equal({"Speicherung erfolgreich."}, d.Messages)
            Add(view, name, "Beschreibung", "GJ")
            ' The unit name must be unique; a second add with different units is still refused.
            Assert.Equal("Einheit bereits vorhanden. ", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select id from t_em_energie_einheiten_def where name = '" & name & "'"))
        EditCell(g, RowOf(g, "colID", id), "colName", name & "2")
        Save(view)
        Assert.Equal(name & "2", Scalar("select name from t_em_energie_einheiten_def where id = " & id))

        Using d As New Dialogs(DialogResult.OK, Sub(f) Field(Of Button)(f, "cmdExit").PerformClick())
            ClickCell(g, "colEdit", RowOf(g, "colID", id))
            Assert.IsType(Of FGrpZuw)(d.Forms.Single())
        End Using
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_energie_einheiten_def where id = " & id))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub EnergietraegerEinheitenZuweisen()
        Dim eid = TestData.Insert("t_em_energie_einheiten_def", "id", "name", Unique("Einheit"), "beschr", "S10", "einheit", "kWh,MWh")
        Dim main As EMMain = Nothing
        Dim view = OpenNode(32, main)
        Dim g = Grid(view)
        Field(Of ComboBox)(view, "cbGruppe").SelectedValue = eid
        Application.DoEvents()

        ' Choosing a unit writes the row at once with factor 1.0. The factor typed next replaces
        ' it, using a decimal comma: "0,001" is stored as 0.001.
        EditCell(g, RowOf(g, "colID", 1), "colZuweisen", "MWh")
        Assert.Equal(1.0, CDbl(Scalar("select faktor from t_em_energie_einheiten where eid = " & eid & " and ent_id = 1")))
        EditCell(g, RowOf(g, "colID", 1), "colFaktor", "0,001")
        Assert.Equal(0.001, CDbl(Scalar("select faktor from t_em_energie_einheiten where eid = " & eid & " and ent_id = 1")))
        Assert.Equal("MWh", Scalar("select einheit from t_em_energie_einheiten where eid = " & eid & " and ent_id = 1"))
        Assert.False(Field(Of Button)(view, "cmdSave").Enabled)

        ' A factor without a unit writes nothing and waits for "Änderungen verwerfen".
        EditCell(g, RowOf(g, "colID", 2), "colFaktor", "5")
        Assert.Equal(0L, Scalar("select count(*) from t_em_energie_einheiten where eid = " & eid & " and ent_id = 2"))
        Assert.True(Field(Of Button)(view, "cmdSave").Enabled)
        ' cmdClose discards the pending factor for entry 2.
        Field(Of Button)(view, "cmdClose").PerformClick()

        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", 1))
        End Using
        ' Deleting the assignment of entry 1 leaves no rows for the unit, because entry 2 never
        ' reached the table.
        Assert.Equal(0L, Scalar("select count(*) from t_em_energie_einheiten where eid = " & eid))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' The second argument is the description; an empty one is refused like a missing field.
    ''' </summary>
    <Fact>
    Public Sub EmissionenAddEditDelete()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(33, main)
        Dim g = Grid(view)
        Dim name = Unique("Emission")
        Using d As New Dialogs()
            Add(view, name, "", "g/kWh")
            Assert.Equal({"Bitte füllen Sie alle Textboxen aus."}, d.Messages)
            Add(view, name, "Stickoxide", "g/kWh")
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
            Add(view, name, "Stickoxide", "g/kWh")
            Assert.Equal("Emission bereits vorhanden. ", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select id from t_em_emission_def where name = '" & name & "'"))
        ' colEinheit is edited in the grid and written by Save.
        EditCell(g, RowOf(g, "colID", id), "colEinheit", "mg/kWh")
        Save(view)
        Assert.Equal("mg/kWh", Scalar("select einheit from t_em_emission_def where id = " & id))

        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_emission_def where id = " & id))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' cbGruppe selects the emission and cbAdresse the year. Factors are kept per emission, energy
    ''' carrier and year.
    ''' </summary>
    <Fact>
    Public Sub EmissionsfaktorProTraegerUndJahr()
        Dim em = TestData.Insert("t_em_emission_def", "id", "name", Unique("Emission"), "beschr", "S12", "einheit", "kg/kWh")
        Dim main As EMMain = Nothing
        Dim view = OpenNode(34, main)
        Dim g = Grid(view)
        Field(Of ComboBox)(view, "cbGruppe").SelectedValue = em
        Field(Of ComboBox)(view, "cbAdresse").SelectedItem = 2010
        ' DoEvents lets the grid reload for the emission and year before it is edited.
        Application.DoEvents()

        EditCell(g, RowOf(g, "colID", 6), "colFaktor", "0,2")
        ' The second edit updates the same row: the factor becomes 0.25, and the emission still
        ' has a single row.
        EditCell(g, RowOf(g, "colID", 6), "colFaktor", "0,25")
        Assert.Equal(0.25, CDbl(Scalar("select faktor from t_em_emission where em_id = " & em & " and ent_id = 6 and jahr = 2010")))
        Assert.Equal(1L, Scalar("select count(*) from t_em_emission where em_id = " & em))

        ' colEdit opens FEmissionVersorger, which cmdExit closes.
        Using d As New Dialogs(DialogResult.OK, Sub(f) Field(Of Button)(f, "cmdExit").PerformClick())
            ClickCell(g, "colEdit", RowOf(g, "colID", 6))
            Assert.IsType(Of FEmissionVersorger)(d.Forms.Single())
        End Using
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", 6))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_emission where em_id = " & em))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' Copies one year's factors onto another year. The year selected in cbAdresse is the source,
    ''' and the text passed to Add is the target.
    ''' </summary>
    <Fact>
    Public Sub EmissionsjahrKopieren()
        Dim em = TestData.Insert("t_em_emission_def", "id", "name", Unique("Emission"), "beschr", "S12", "einheit", "kg/kWh")
        Dim source = 1996, target = 1997
        ' Both years are cleared first in both tables, so the values and counts below see only
        ' this test's rows.
        TestData.Execute("delete from t_em_emission where jahr in (@p0, @p1)", source, target)
        TestData.Execute("delete from t_em_emission_versorger where jahr in (@p0, @p1)", source, target)
        TestData.Insert("t_em_emission", "id", "em_id", em, "ent_id", 6, "jahr", source, "faktor", 0.2)
        ' The target already holds 0.9 for the same carrier, and the copy has to replace it.
        TestData.Insert("t_em_emission", "id", "em_id", em, "ent_id", 6, "jahr", target, "faktor", 0.9)
        TestData.Insert("t_em_emission_versorger", "id", "em_id", em, "ent_id", 6, "versorger_id", 2, "jahr", source, "faktor", 0.21)
        Dim main As EMMain = Nothing
        Dim view = OpenNode(34, main)
        Field(Of ComboBox)(view, "cbGruppe").SelectedValue = em
        Field(Of ComboBox)(view, "cbAdresse").SelectedItem = source
        ' DialogResult.Yes answers the overwrite warning, which names both years.
        Using d As New Dialogs(DialogResult.Yes)
            Add(view, CStr(source))
            Assert.Equal("Ausgewähltes Jahr und Kopiejahr dürfen nicht gleich sein.", d.Messages.Last())
            Add(view, CStr(target))
            Assert.Equal("Daten vom Jahr 1997 werden gelöscht und durch die Werte aus dem Jahr 1996 ersetzt", d.Messages.Last())
        End Using
        ' After the copy the target has the source's 0.2 in t_em_emission and 0.21 in
        ' t_em_emission_versorger. There is only one emission row, so the old 0.9 is gone.
        Assert.Equal(0.2, CDbl(Scalar("select faktor from t_em_emission where em_id = " & em & " and jahr = " & target)))
        Assert.Equal(0.21, CDbl(Scalar("select faktor from t_em_emission_versorger where em_id = " & em & " and jahr = " & target)))
        Assert.Equal(1L, Scalar("select count(*) from t_em_emission where em_id = " & em & " and jahr = " & target))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' cbAdresse selects the site and cbGruppe the ebb. The text after the empty name is the object
    ''' ID.
    ''' </summary>
    <Fact>
    Public Sub LiegenschaftZuEbbAddEditDelete()
        Dim liegid = NewLiegenschaft()
        Dim ebb = TestData.NewEbb(), other = TestData.NewEbb()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(36, main)
        Dim g = Grid(view)
        Dim standort = Field(Of ComboBox)(view, "cbAdresse")
        Dim bereich = Field(Of ComboBox)(view, "cbGruppe")
        Using d As New Dialogs()
            Add(view, "", "1")
            Assert.Equal({"Standort und EBB-Bereich müssen ausgewählt werden!"}, d.Messages)
            standort.SelectedValue = liegid
            bereich.SelectedValue = ebb
            Add(view, "", "x")
            ' The object ID must be numeric and greater than zero, so "x" is refused.
            Assert.Equal("ObjID muss eine Zahl und größer 0 sein(z.B 001)!", d.Messages.Last())
            Add(view, "", "002")
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
        End Using
        ' "002" is stored as typed, leading zeros included, and obj_id is compared as text.
        Dim id = CInt(Scalar("select id from t_em_ebb_rkv where lieg_id = '" & liegid & "' and ebb_id = " & ebb & " and obj_id = '002'"))
        Dim row = RowOf(g, "colID", id)
        ' colWirtschaftskoerper is filled from the site's row in t_liegenschaft.
        Assert.Equal(Scalar("select wirtschaftskoerper from t_liegenschaft where liegid = '" & liegid & "'"), g.Rows(row).Cells("colWirtschaftskoerper").Value)

        Using d As New Dialogs()
            ' In the grid, a non-numeric ID such as "a1" is refused and EditCell returns False.
            Assert.False(EditCell(g, row, "colObjID", "a1"))
            Assert.Equal({"Kein gültiger Wert!"}, d.Messages)
        End Using
        EditCell(g, RowOf(g, "colID", id), "colObjID", "3")
        ' colZuweisen moves the assignment to another ebb. Both edits are written by one Save,
        ' giving "3 " plus the other ebb's ID; the "3" is stored without padding.
        EditCell(g, RowOf(g, "colID", id), "colZuweisen", other)
        Save(view)
        Assert.Equal("3 " & other, Query("select obj_id || ' ' || ebb_id from t_em_ebb_rkv where id = " & id).Rows(0)(0))

        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, "colDelete", RowOf(g, "colID", id))
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_ebb_rkv where id = " & id))
        CloseMain(main)
    End Sub

    ''' <summary>
    ''' A fresh ebb with no t_em_ebb_rkv row is listed here. Assigning a site and saving writes a
    ''' row with obj_id 999, and the ebb then leaves the list.
    ''' </summary>
    <Fact>
    Public Sub EbbOhneLiegenschaftZuweisen()
        Dim liegid = NewLiegenschaft()
        Dim ebb = TestData.NewEbb()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(40, main)
        Dim g = Grid(view)
        Dim row = RowOf(g, "colEBBID", ebb)
        Assert.True(row >= 0)
        Assert.False(Field(Of Button)(view, "cmdAdd").Visible)
        EditCell(g, row, "colZuweisen", liegid)
        Save(view)
        Assert.Equal(liegid & " 999", Query("select lieg_id || ' ' || obj_id from t_em_ebb_rkv where ebb_id = " & ebb).Rows(0)(0))
        Assert.Equal(-1, RowOf(g, "colEBBID", ebb))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub BeheizteFlaechenUebernehmen()
        Dim liegid = NewLiegenschaft()
        Dim ebb = TestData.NewEbb(), leer = TestData.NewEbb()
        TestData.Insert("t_em_ebb_rkv", "id", "ebb_id", ebb, "lieg_id", liegid, "obj_id", "001")
        ' Both rooms carry rkv_ids built from the site ID and object 001, the object assigned to
        ' ebb above.
        TestData.Execute("insert into qrr_raum (rkv_id, flaeche) values (@p0, 241), (@p1, 80)", liegid & "-001-0001", liegid & "-001-0002")
        TestData.Execute("insert into t_em_energieflaechen (rkv_id, bereichsid, percent) values (@p0, 1, 50), (@p1, 2, 100)", liegid & "-001-0001", liegid & "-001-0002")
        Dim main As EMMain = Nothing
        OpenNode(50, main)
        Dim view = All(Of ucBehFlaechenZuw)(main).Single()
        Dim g = Field(Of DataGridView)(view, "dgEbb")
        ' leer has no area and appears only once chkAnzeige is ticked.
        Assert.Equal(-1, RowOf(g, "colEBBID", leer))
        Field(Of CheckBox)(view, "chkAnzeige").Checked = True
        Assert.True(RowOf(g, "colEBBID", leer) >= 0)

        Dim row = RowOf(g, "colEBBID", ebb)
        ' Only the room with bereichsid 1 counts: 241 m² at 50 % gives 120.5. The 80 m² room under
        ' bereichsid 2 adds nothing.
        Assert.Equal(120.5, CDbl(g.Rows(row).Cells("colbehFlaeche").Value))
        For Each tick In {row, RowOf(g, "colEBBID", leer)}
            ' OnCellClick is raised on colCHK before the tick is set in the cell.
            Invoke(g, "OnCellClick", New DataGridViewCellEventArgs(g.Columns("colCHK").Index, tick))
            g.Rows(tick).Cells("colCHK").Value = True
        Next
        Using d As New Dialogs(DialogResult.Yes)
            Field(Of Button)(view, "cmdUebernahme").PerformClick()
            ' Answering Yes to the question leads straight to the success message.
            Assert.Equal({"Wollen Sie die beh. Flächen wirklich ins Energiemanagement übernehmen?", "Übernahme erfolgreich"}, d.Messages)
        End Using
        Dim zuw = Query("select menge, datumvon from t_em_zuw_bezgr_ebb where bezgr_id = 1 and ebb_id = " & ebb).Rows.Cast(Of DataRow).Single()
        ' The stored amount is 120, not the 120.5 shown in the grid, and it starts today, as the
        ' first eight characters of datumvon show.
        Assert.Equal(120.0, CDbl(zuw("menge")))
        Assert.Equal(Now.ToString("yyyyMMdd"), CStr(zuw("datumvon")).Substring(0, 8))
        ' leer was ticked too but gets no row.
        Assert.Equal(0L, Scalar("select count(*) from t_em_zuw_bezgr_ebb where ebb_id = " & leer))
        ' After the takeover, cmdUebernahme is disabled.
        Assert.False(Field(Of Button)(view, "cmdUebernahme").Enabled)
        CloseMain(main)
    End Sub

End Class
