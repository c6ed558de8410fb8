Imports GarlaRen

Public Class EMMainTests

    <Fact>
    Public Sub E01_WriterSeesTheMasterDataTree()
        Dim main = Plugin.Open()
        Dim tree = Find(Of TreeView)(main, "trv1")
        Assert.Equal("Energiemanagement", tree.Nodes(0).Text)
        Assert.Contains("Energieträger", tree.Nodes(0).Nodes.Cast(Of TreeNode).Select(Function(n) n.Text))
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub E01_ReaderGetsTheBuildingPool()
        Dim main = Plugin.Open(allowWrite:=False)
        Dim split = Find(Of SplitContainer)(main, "splMain")
        Assert.True(split.Panel1Collapsed)
        Assert.IsType(Of ucEBBMain)(split.Panel2.Controls(0))
        main.ContainerForm.Close()
    End Sub

End Class
