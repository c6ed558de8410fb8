Imports GarlaRen

' ucStammdaten's views as EMMain's tree shows them: EBB types, reference quantities, energy carriers,
' degree days, suppliers, groups, units and emissions, sites.
Public Class MasterDataTests

    <Fact>
    Public Sub S00_SearchFilterAndDiscard()
        Dim main As EMMain = Nothing
        Dim view = OpenNode(3, main)
        Dim g = Grid(view)
        Dim filter = Field(Of TextBox)(view, "txtFilter")
        Dim count = Field(Of Label)(view, "lbFilter")
        Assert.Equal("Anzahl: " & g.Rows.Count, count.Text)

        filter.Text = "Kollektor"
        Assert.Equal(1, g.Rows.Count)
        Assert.Equal("Anzahl: 1", count.Text)
        filter.Text = "10"
        Assert.Equal(10, CInt(g.Rows(0).Cells("colID").Value))
        filter.Text = ""
        Assert.True(g.Rows.Count >= 4)

        Using d As New Dialogs()
            filter.Text = "a'b"
            Invoke(view, "picFilter_Click", view, EventArgs.Empty)
            Assert.Equal({"Suchfeld darf keine Sonderzeichen beinhalten!"}, d.Messages)
        End Using
        filter.Text = ""

        Dim row = RowOf(g, "colAbk", "KFL")
        EditCell(g, row, "colBezeichnung", "verworfen")
        Field(Of Button)(view, "cmdClose").PerformClick()
        Assert.Equal("Kollektorfläche", g.Rows(RowOf(g, "colAbk", "KFL")).Cells("colBezeichnung").Value)
        Assert.False(Field(Of Button)(view, "cmdSave").Enabled)
        Assert.True(ucStammdaten.DarfgewechseltWerden)
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub S01_EbbTypeGroupAddRenameDelete()
        Dim main As EMMain = Nothing
        OpenNode(2, main)
        Dim top = Views(main).Single(Function(v) Field(Of StammdatenLaden)(v, "m_StammdatenLaden") = StammdatenLaden.ebbtypen)
        Dim bottom = Views(main).Single(Function(v) Field(Of StammdatenLaden)(v, "m_StammdatenLaden") = StammdatenLaden.ebb)
        Dim name = Unique("Gruppe")
        Add(top, name)
        Dim id = CInt(Scalar("select typ_id from t_em_ebbtyp where typgruppe = '" & name & "' and typbezeichnung = '" & name & "'"))
        Dim g = Grid(top)
        Assert.True(RowOf(g, "colGruppe", name) >= 0)
        Using d As New Dialogs()
            Add(top, name)
            Assert.Equal({"Gruppe bereits vorhanden!"}, d.Messages)
        End Using
        TestData.Insert("t_em_ebbtyp", "typ_id", "typgruppe", name, "typbezeichnung", name & " Typ")

        Dim renamed = Unique("Gruppe")
        EditCell(g, RowOf(g, "colGruppe", name), "colGruppe", renamed)
        Save(top)
        Assert.Equal(renamed, Scalar("select typbezeichnung from t_em_ebbtyp where typ_id = " & id))
        Assert.Equal(2L, Scalar("select count(*) from t_em_ebbtyp where typgruppe = '" & renamed & "'"))
        Assert.Contains(renamed, Field(Of ComboBox)(bottom, "cbGruppe").Items.Cast(Of DataRowView).Select(Function(r) CStr(r("gruppentyp"))))
        Assert.True(RowOf(Grid(bottom), "colBez", name & " Typ") >= 0)
        Assert.Equal(renamed, Grid(bottom).Rows(RowOf(Grid(bottom), "colBez", name & " Typ")).Cells("colGruppe").Value)

        TestData.Execute("delete from t_em_ebbtyp where typgruppe = @p0 and typ_id <> @p1", renamed, id)
        Invoke(top, "LoadDG")
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, RowOf(g, "colGruppe", renamed), "colDelete")
            Assert.Equal({"Wollen Sie den Eintrag wirklich löschen?"}, d.Messages)
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_ebbtyp where typ_id = " & id))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub S02_EbbTypeAddInGroupEditDelete()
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
            Assert.Equal("Speicherung erfolgreich.", d.Messages.Last())
        End Using
        Dim id = CInt(Scalar("select typ_id from t_em_ebbtyp where typgruppe = 'Verwaltung' and typbezeichnung = '" & name & "'"))
        Dim row = RowOf(g, "colBez", name)
        Assert.True(row >= 0)
        Assert.True(g.Rows(row).Selected)

        Using d As New Dialogs()
            Assert.False(EditCell(g, row, "colBez", "verwaltung"))
            Assert.StartsWith("Ein Energiebuchaltungsbereich darf nicht identisch lauten wie seine Gruppe!", d.Messages.Single())
        End Using
        EditCell(g, RowOf(g, "colBez", name), "colKommentar", "neu kommentiert")
        Save(bottom)
        Assert.Equal("neu kommentiert", Scalar("select typkommentar from t_em_ebbtyp where typ_id = " & id))

        Dim ebb = TestData.NewEbb(id)
        Invoke(bottom, "LoadDG")
        Assert.Equal(1, CInt(g.Rows(RowOf(g, "colBez", name)).Cells("colCnt").Value))
        TestData.Execute("delete from t_em_ebb where ebb_id = @p0", ebb)
        Invoke(bottom, "LoadDG")
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, RowOf(g, "colBez", name), "colDelete")
        End Using
        Assert.Equal(-1, RowOf(g, "colBez", name))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub S03_BezugsgroessenAddEditDocumentsDelete()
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
        Dim row = RowOf(g, "colID", id)
        EditCell(g, row, "colAbk", "BZ2")
        Save(view)
        Assert.Equal("BZ2", Scalar("select bezgr from t_em_bezgr where bezgr_id = " & id))

        Using d As New Dialogs(DialogResult.OK, Sub(f) f.Close())
            ClickCell(g, RowOf(g, "colID", id), "colDokBezug")
            Assert.Equal("Dokumente Energie-Bezug-" & id, d.Forms.Single().Text)
        End Using
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(g, RowOf(g, "colID", id), "colDelete")
        End Using
        Assert.Equal(0L, Scalar("select count(*) from t_em_bezgr where bezgr_id = " & id))
        CloseMain(main)
    End Sub

End Class
