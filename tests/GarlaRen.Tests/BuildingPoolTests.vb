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

End Class
