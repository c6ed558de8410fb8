Imports GarlaRen

''' <summary>
''' Tests of the main energy-management control that Plugin.Open returns. The default Open is
''' compared with allowWrite:=False and with groupLevel:=120. The tests also cover how tree nodes
''' and the two pool buttons swap what Panel2 of splMain shows, and they run the price, import and
''' help actions.
''' </summary>
Public Class EMMainTests

    <Fact>
    Public Sub WriterSeesTheMasterDataTree()
        Dim main = Plugin.Open()
        Dim tree = Find(Of TreeView)(main, "trv1")
        Assert.Equal("Energiemanagement", tree.Nodes(0).Text)
        Assert.Contains("Energieträger", tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        ' Each test closes the control's ContainerForm itself, or calls CloseMain, so that no
        ' window stays open for the next test.
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub ReaderGetsTheBuildingPool()
        ' With allowWrite set to False, the tree panel is collapsed and a ucEBBMain fills Panel2
        ' in its place.
        Dim main = Plugin.Open(allowWrite:=False)
        Dim split = Find(Of SplitContainer)(main, "splMain")
        Assert.True(split.Panel1Collapsed)
        Assert.IsType(Of ucEBBMain)(split.Panel2.Controls(0))
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub WriterAboveLevel100GetsThePoolWithoutTheSwitchBack()
        ' Group level 120 also gets the pool, but the tree is empty and cmdPoolUC is hidden, so
        ' there is no way back to a tree view.
        Dim main = Plugin.Open(groupLevel:=120)
        Assert.IsType(Of ucEBBMain)(Field(Of SplitContainer)(main, "splMain").Panel2.Controls(0))
        Assert.Empty(Field(Of TreeView)(main, "trv1").Nodes)
        Assert.False(Field(Of Button)(main, "cmdPoolUC").Visible)
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub TreeNodeShowsItsViewAndUnsavedEditsKeepIt()
        Dim main As EMMain = Nothing
        ' main starts as Nothing and is filled through OpenNode's second argument; the view
        ' returned is the one for node index 3.
        Dim bezug = OpenNode(3, main)
        Dim g = Grid(bezug)
        Assert.Equal("Bezugsgrößen-Wartung", Field(Of Label)(bezug, "lbUeberschrift").Text)
        Dim row = RowOf(g, "colAbk", "KFL")
        Assert.True(row >= 0)

        ' Editing a cell must enable cmdSave. Selecting node 4 while the edit is unsaved must then
        ' give exactly one warning, and the same view must stay as the only view.
        EditCell(g, row, "colBezeichnung", "Kollektorfläche neu")
        Assert.True(Field(Of Button)(bezug, "cmdSave").Enabled)
        Using d As New Dialogs()
            SelectNode(main, 4)
            Assert.Equal({"Daten wurden noch nicht gespeichert! "}, d.Messages)
        End Using
        Assert.Same(bezug, Views(main).Single())

        ' Closing the view drops the edit. Node 5 can then open, and bezgr_id 10 still holds its
        ' old name in the database.
        Field(Of Button)(bezug, "cmdClose").PerformClick()
        SelectNode(main, 5)
        Assert.Equal("Heizgradtage", Field(Of Label)(Views(main).Single(), "lbUeberschrift").Text)
        Assert.Equal("Kollektorfläche", Scalar("select bezgrname from t_em_bezgr where bezgr_id = 10"))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub EbbNodeShowsGroupsAboveTypes()
        Dim main As EMMain = Nothing
        OpenNode(2, main)
        Dim halves = Views(main)
        Assert.Equal(2, halves.Count)
        ' The two views are told apart by their m_StammdatenLaden field. The ebbtypen view lists
        ' groups such as "Krankenanstalten" but not the type "Sonderkrankenanstalt", and the ebb
        ' view lists the type but not the group.
        Dim top = halves.Single(Function(v) Field(Of StammdatenLaden)(v, "m_StammdatenLaden") = StammdatenLaden.ebbtypen)
        Dim bottom = halves.Single(Function(v) Field(Of StammdatenLaden)(v, "m_StammdatenLaden") = StammdatenLaden.ebb)
        Assert.True(RowOf(Grid(top), "colGruppe", "Krankenanstalten") >= 0)
        Assert.Equal(-1, RowOf(Grid(top), "colBez", "Sonderkrankenanstalt"))
        Assert.True(RowOf(Grid(bottom), "colBez", "Sonderkrankenanstalt") >= 0)
        Assert.Equal(-1, RowOf(Grid(bottom), "colBez", "Krankenanstalten"))
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub PoolInTheWindowAndBackToTheTree()
        Dim main = Plugin.Open()
        Dim split = Field(Of SplitContainer)(main, "splMain")
        Dim button = Field(Of Button)(main, "cmdPoolUC")
        ' The first click collapses the tree, docks the pool and turns the button LightGreen. The
        ' second click must undo all of it, leave Panel2 without a ucEBBMain and clear the
        ' button's Tag.
        button.PerformClick()
        Assert.True(split.Panel1Collapsed)
        Assert.IsType(Of ucEBBMain)(split.Panel2.Controls(0))
        Assert.Equal(Drawing.Color.LightGreen, button.BackColor)

        button.PerformClick()
        Assert.False(split.Panel1Collapsed)
        Assert.Empty(All(Of ucEBBMain)(split.Panel2))
        Assert.Null(button.Tag)
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub E04_PoolButtonsRefuseWhileEditsAreUnsaved()
        Dim main As EMMain = Nothing
        Dim bezug = OpenNode(3, main)
        EditCell(Grid(bezug), 0, "colBezeichnung", "geändert")
        Using d As New Dialogs()
            ' Both pool buttons refuse while the edit is unsaved. Their warning ends with ". " and
            ' so differs from the node-switch warning, which ends with "! ".
            Field(Of Button)(main, "cmdPoolUC").PerformClick()
            Field(Of Button)(main, "cmdPool").PerformClick()
            Assert.Equal({"Daten wurden noch nicht gespeichert.", "Daten wurden noch nicht gespeichert."}, d.Messages)
        End Using
        ' Neither button may have left a pool behind, either docked in main or in an open
        ' FEbbMain.
        Assert.Empty(All(Of ucEBBMain)(main))
        Assert.Empty(Application.OpenForms.OfType(Of FEbbMain)())
        Field(Of Button)(bezug, "cmdClose").PerformClick()
        CloseMain(main)
    End Sub

    <Fact>
    Public Sub PoolInANewWindow()
        Dim main = Plugin.Open()
        ' cmdPool opens the pool in its own FEbbMain window and leaves the tree panel of main
        ' expanded.
        Field(Of Button)(main, "cmdPool").PerformClick()
        Dim window = OpenForm(Of FEbbMain)()
        Assert.Single(All(Of ucEBBMain)(window))
        Assert.False(Field(Of SplitContainer)(main, "splMain").Panel1Collapsed)
        window.Close()
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub PreiseNachziehenRepricesTheChosenYear()
        ' All rows of this test use one year, nine years after today's. The year chosen in the
        ' dialog further down must match it.
        Dim jahr = Today.Year + 9
        Dim ebb = TestData.NewEbb()
        Dim tarif = TestData.Insert("t_em_tarif", "tarif_id", "gruppe", 10, "bezeichnung", Unique("Tarif"), "tarifabkuerz", "E05", "fo_vergleich", 1.0)
        Dim zaehler = TestData.NewZaehler(ebb, 10, tarif)
        Dim artikel = TestData.Insert("t_em_artikel", "artikel_id", "gruppe", 10, "kurzname", "E05", "name", Unique("Artikel"), "mwst", 20)
        ' The tariff price 0.25 is valid from 1 January of that year with an empty end date. The
        ' detail row starts at a price of 0.1 and must be repriced to 0.25.
        TestData.Insert("t_em_tarif_preise", "preis_id", "gruppe", 10, "artikel_id", artikel, "versorger_id", 0, "tarif_id", tarif,
                        "zaehler_id", 0, "zeit_von", jahr & "01010000", "zeit_bis", "", "preis", 0.25, "preisfaktor", 0.0)
        Dim vb = TestData.Insert("t_em_verbrauch", "vb_id", "zaehler_id", zaehler, "ebb_id", ebb, "tarif_id", tarif, "versorger_id", 2,
                                 "jahr", jahr, "zeit_von", jahr & "01010000", "zeit_bis", jahr & "12310000")
        Dim detail = TestData.Insert("t_em_verbrauch_detail", "id", "vb_id", vb, "artikel_id", artikel, "zeit_von", jahr & "01010000",
                                     "zeit_bis", jahr & "12310000", "menge", 1000.0, "preis", 0.1, "mefaktor", 1.0, "vmenge", 1)

        Dim main = Plugin.Open()
        ' Dialogs is given OK and a handler for the form that opens. The handler picks the year in
        ' cmbJahr and clicks btnOK.
        Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                    Field(Of ComboBox)(f, "cmbJahr").SelectedItem = jahr.ToString()
                                                    Field(Of Button)(f, "btnOK").PerformClick()
                                                End Sub)
            Field(Of Button)(main, "btnPreisCalc").PerformClick()
            Assert.Equal({"Die Preise wurden aktualisiert"}, d.Messages)
        End Using
        Assert.Equal(0.25, CDbl(Scalar("select preis from t_em_verbrauch_detail where id = " & detail)))
        ' The expected gmko follows from 1000 × 0.25 = 250, plus the article's mwst of 20, which
        ' gives 300.
        Assert.Equal(300.0, CDbl(Scalar("select gmko from t_em_verbrauch where vb_id = " & vb)))
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub CancelledYearChangesNothing()
        Dim main = Plugin.Open()
        ' Closing the year dialog with Cancel must leave no message, so nothing is repriced.
        Using d As New Dialogs(DialogResult.Cancel, Sub(f) f.Close())
            Field(Of Button)(main, "btnPreisCalc").PerformClick()
            Assert.Single(d.Forms.OfType(Of FJahrAuswahl)())
            Assert.Empty(d.Messages)
        End Using
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub LastdatenImportWithAnAdeDataSource()
        Setup()
        Dim project = TORTERIO.XMLStructure.XMLProject.ActiveProject
        Dim ade = project.GetDataSource("ADE")
        ' added records whether this test created the ADE data source, so the Finally block
        ' removes only a source this test added.
        Dim added = ade Is Nothing
        If added Then
            ' The connection comes from the setting GARLAREN_ADE_DB. Its default is the test
            ' connection string with its default database name replaced by garlaren_ade.
            ade = New TORTERIO.XMLStructure.TORTERIOSqlServerDS("ADE", Start.Program.Setting("GARLAREN_ADE_DB", Ds.ConnectionString.Replace(DirectCast(Ds, TORTERIO.XMLStructure.TORTERIOSqlServerDS).DefaultDatabase, "garlaren_ade")))
            project.DataSources.Add(ade)
        End If
        Try
            Dim main = Plugin.Open()
            Dim item = Field(Of ToolStripMenuItem)(main, "tsmiImportStatistics")
            Assert.True(item.Enabled)
            ' The import item sits in cmsVerwaltung, which must be the context menu of
            ' cmdVerwaltung.
            Assert.Same(Field(Of ContextMenuStrip)(main, "cmsVerwaltung"), Field(Of Button)(main, "cmdVerwaltung").ContextMenuStrip)
            Using d As New Dialogs()
                item.PerformClick()
                Assert.Equal({"Lastgangimport fertig!"}, d.Messages)
            End Using
            main.ContainerForm.Close()
        Finally
            If added Then project.DataSources.Remove(ade)
        End Try
    End Sub

    <Fact>
    Public Sub WithoutAdeTheImportIsDisabled()
        Setup()
        Dim project = TORTERIO.XMLStructure.XMLProject.ActiveProject
        Dim ade = project.GetDataSource("ADE")
        ' Any existing ADE source is removed for this test and put back in the Finally block, so
        ' tests that run later find the project as it was.
        If ade IsNot Nothing Then project.DataSources.Remove(ade)
        Try
            Dim main = Plugin.Open()
            Assert.False(Field(Of ToolStripMenuItem)(main, "tsmiImportStatistics").Enabled)
            main.ContainerForm.Close()
        Finally
            If ade IsNot Nothing Then project.DataSources.Add(ade)
        End Try
    End Sub

    <Fact>
    Public Sub HelpAsksTheHostForTheEnergyTopic()
        Dim main = Plugin.Open()
        ' The ucHeader inside main must be unique, and its "Hilfe" button must be the only button
        ' with that text.
        Dim header = All(Of TORTERIO.PlugInLib.ucHeader)(main).Single()
        Using d As New Dialogs()
            All(Of Button)(header).Single(Function(b) b.Text = "Hilfe").PerformClick()
            ' The host is expected to report the help request as a single message that names the
            ' chm path and the Energiemanagement topic anchor.
            Assert.Equal({"Hilfe: ms-its:hilfesystem.chm::/Energiemanagement.chm::/Energiemanagement.htm#EnergieUeberschrift"}, d.Messages)
        End Using
        main.ContainerForm.Close()
    End Sub

End Class
