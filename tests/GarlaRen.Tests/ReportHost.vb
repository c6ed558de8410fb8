Imports GarlaRen

' Opens the report window as a user does: the building pool, its "Berichte" button, the ticks in the pool tree.
Public Module ReportHost

    ''' <summary>The pool's report window with the given buildings (and building types) ticked.</summary>
    Public Function OpenReport(ebbIds As IEnumerable(Of Integer), Optional typIds As IEnumerable(Of Integer) = Nothing) As FReport
        Dim main = Plugin.Open()
        Find(Of Button)(main, "cmdPoolUC").PerformClick()
        Dim pool = All(Of ucEBBMain)(main).Single()
        Field(Of ToolStripButton)(Field(Of NavPanel)(pool, "mainNav"), "tsbReport").PerformClick()
        Dim report = OpenForm(Of FReport)()
        Dim tree = Field(Of TreeView)(pool, "trvPool")
        For Each node In Nodes(tree.Nodes)
            If (TypeOf node Is EbbNode AndAlso ebbIds.Contains(DirectCast(node, EbbNode).ID)) OrElse
               (typIds IsNot Nothing AndAlso TypeOf node Is EbbTypNode AndAlso typIds.Contains(DirectCast(node, EbbTypNode).ID)) Then node.Checked = True
        Next
        Application.DoEvents()
        Return report
    End Function

    Private Iterator Function Nodes(list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each n As TreeNode In list
            Yield n
            For Each c In Nodes(n.Nodes) : Yield c : Next
        Next
    End Function

End Module
