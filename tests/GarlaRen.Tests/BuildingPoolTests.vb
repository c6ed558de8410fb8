Imports GarlaRen

' The building pool (ucEBBMain, ucEbbPool, FAddEbbPool) as a user runs it from EMMain.
Public Class BuildingPoolTests

    <Fact>
    Public Sub P1_BrowseTypesAndBuildings()
        Dim typ = NewTyp()
        Dim subTyp = NewTyp(CStr(Scalar("select typbezeichnung from t_em_ebbtyp where typ_id = " & typ)))
        Dim ebb = NewEbbOnProperty(subTyp)
        Dim hidden = NewEbbOnProperty(subTyp)
        Execute("update t_em_ebb set ausblenden = true where ebb_id = @p0", hidden)

        Dim pool = OpenPool()
        Dim typNode = NodeOf(Of EbbTypNode)(pool, subTyp)
        Assert.Same(NodeOf(Of EbbTypNode)(pool, typ), typNode.Parent)
        Assert.Equal("Verwaltung", typNode.Parent.Parent.Text)
        Assert.Equal("EBB-Gebäudepool", typNode.Parent.Parent.Parent.Text)
        Assert.Equal({ebb}, typNode.Nodes.OfType(Of EbbNode)().Select(Function(n) n.ID))

        Dim list = OpenView(Of ucEbbPool)(pool, typNode)
        Dim grid = Field(Of DataGridView)(list, "dgEbbPool")
        Assert.True(RowOf(grid, "colEbbId", ebb) >= 0 AndAlso RowOf(grid, "colEbbId", hidden) >= 0)

        Dim meters = OpenView(Of ucZaehler)(pool, typNode.Nodes(0))
        Assert.Equal("Zähler für den EBB:  " & typNode.Nodes(0).Text, Field(Of Label)(meters, "Label2").Text)
        Close(pool)
    End Sub

    <Fact>
    Public Sub P1_PoolInItsOwnWindow()
        Dim ebb = NewEbbOnProperty(NewTyp())
        Dim main = Plugin.Open()
        Find(Of Button)(main, "cmdPool").PerformClick()
        Application.DoEvents()
        Dim window = OpenForm(Of FEbbMain)()
        Dim pool = All(Of ucEBBMain)(window).Single()
        Assert.NotNull(NodeOf(Of EbbNode)(pool, ebb))
        window.Close()
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub P1_AboveLevel100OnlyBuildingsOnAProperty()
        Dim typ = NewTyp()
        Dim onProperty = NewEbbOnProperty(typ)
        Dim without = NewEbb(typ)
        Dim emptyTyp = NewTyp()
        NewEbb(emptyTyp)

        Dim pool = OpenPool(groupLevel:=120)
        Assert.False(Find(Of Button)(pool.FindForm(), "cmdPoolUC").Visible)
        Assert.NotNull(NodeOf(Of EbbNode)(pool, onProperty))
        Assert.Null(NodeOf(Of EbbNode)(pool, without))
        Assert.Null(NodeOf(Of EbbTypNode)(pool, emptyTyp))

        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Assert.True(RowOf(grid, "colEbbId", onProperty) >= 0)
        Assert.Equal(-1, RowOf(grid, "colEbbId", without))
        Close(pool)
    End Sub

    <Fact>
    Public Sub P2_SearchMarksTheBuilding()
        Dim typ = NewTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim name = CStr(Scalar("select bezeichnung from t_em_ebb where ebb_id = " & ebb))
        Dim pool = OpenPool()
        Dim search = Field(Of TextBox)(pool, "tbSearch")
        search.Text = name.Substring(5)
        Invoke(search, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dim node = NodeOf(Of EbbNode)(pool, ebb)
        Assert.Equal(Drawing.Color.LightGreen, node.BackColor)
        Assert.Same(node, Tree(pool).SelectedNode)
        search.Text = ""
        Invoke(search, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.NotEqual(Drawing.Color.LightGreen, node.BackColor)
        Close(pool)
    End Sub

    <Fact>
    Public Sub P3_AddBuildingWithPersonAndHeatingDays()
        Dim typ = NewTyp()
        Dim liegid = NewLiegenschaft()
        Dim pnr = "7" & liegid
        Execute("insert into t_fms_person (pnr, dvernr, ident, vorname, name) values (@p0, 1, @p1, 'Eva', 'Muster')", pnr, Unique("Muster Eva"))
        Execute("insert into ixtelefonbuch (pnr, hauptnummer, klappe) values (@p0, '0732 7720', '15')", pnr)
        Dim ort = Unique("HGT-Ort")
        Execute("insert into t_em_hgt (adrhg, ort, bundesland, bezirk, jahr) values (@p0, @p0, 'Oberösterreich', 'Linz', 2020)", ort)

        Dim pool = OpenPool()
        Dim node = NodeOf(Of EbbTypNode)(pool, typ)
        Invoke(Tree(pool), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0))
        Using New Dialogs(DialogResult.OK, Sub(f) FillNewBuilding(f, liegid, pnr, ort))
            Field(Of ToolStripMenuItem)(pool, "cmsAdd").PerformClick()
        End Using

        Dim row = Query("select * from t_em_ebb where liegid = '" & liegid & "'").Rows.Cast(Of DataRow)().Single()
        Assert.Equal(typ, CInt(row("typ_id")))
        Assert.Equal("001", row("objid"))
        Assert.Equal(Scalar("select wirtschaftskoerper from t_liegenschaft where liegid = '" & liegid & "'"), row("bezeichnung"))
        Assert.Equal("Hauptstraße 5", row("strasse"))
        Assert.Equal(pnr, row("pnr1"))
        Assert.Equal("0732 7720 / 15", row("dwv1"))
        Assert.Equal(ort, row("adrhg"))
        Assert.NotNull(NodeOf(Of EbbNode)(pool, CInt(row("ebb_id"))))
        Close(pool)
    End Sub

    ' The user fills "EBB-Pool Anlegen": property and object, the first person from the directory,
    ' the heating-degree-day place, then "Abschließen".
    Private Sub FillNewBuilding(f As Form, liegid As String, pnr As String, ort As String)
        If TypeOf f Is FAddEbbPool Then
            Field(Of ComboBox)(f, "cbLiegID").SelectedValue = liegid
            Field(Of ComboBox)(f, "cbObjekt").SelectedValue = "001"
            f.BeginInvoke(New MethodInvoker(Sub()
                                                Field(Of Button)(f, "cmdIpaSelect").PerformClick()
                                                Field(Of Button)(f, "cmdHGTZuw").PerformClick()
                                                Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                            End Sub))
        ElseIf TypeOf f Is TORTERIO.BLL.Persons.PersonSelector Then
            Dim grid = Field(Of DataGridView)(f, "m_grid")
            grid.ClearSelection()
            grid.Rows(RowOf(grid, "colPnr", pnr)).Selected = True
            f.DialogResult = DialogResult.OK
        ElseIf TypeOf f Is FHGTOrtZuw Then
            Dim grid = Field(Of DataGridView)(f, "dgZuweisung")
            f.BeginInvoke(New MethodInvoker(Sub() ClickCell(grid, "colZuw", RowOf(grid, "colOrt", ort))))
        End If
    End Sub

    <Fact>
    Public Sub P4_EditBuildingAndSeeItInTheList()
        Dim typ = NewTyp()
        Dim ebb = NewEbb(typ)
        Execute("update t_em_ebb set liegid = @p0, objid = '001' where ebb_id = @p1", NewLiegenschaft(), ebb)
        Dim pool = OpenPool()
        Dim list = OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ))
        Dim grid = Field(Of DataGridView)(list, "dgEbbPool")
        Dim name = Unique("Amtshaus")
        Using New Dialogs(DialogResult.OK, Sub(f)
                                               Field(Of TextBox)(f, "tbWirtschaftskoerper").Text = name
                                               Field(Of TextBox)(f, "tbTelefon").Text = "0732 1234"
                                               Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                           End Sub)
            ClickCell(grid, "colEdit", RowOf(grid, "colEbbId", ebb))
        End Using
        Assert.Equal("0732 1234", Scalar("select telefon from t_em_ebb where ebb_id = " & ebb))
        Assert.Equal(name & " (001)", grid.Rows(RowOf(grid, "colEbbId", ebb)).Cells("colBezeichnung").Value)
        Close(pool)
    End Sub

End Class
