Imports GarlaRen

' Master data as a user reaches it: EMMain's tree, the view a node shows, its grid and its cells.
Public Module MasterData

    Public ReadOnly ThreadErrors As New List(Of Exception)
    Private m_watching As Boolean

    ''' <summary>EMMain for a writer, with the view of that tree node shown.</summary>
    Public Function OpenNode(nodeId As Integer, Optional ByRef main As EMMain = Nothing) As ucStammdaten
        If Not m_watching Then
            ' Mono ends the application on an exception in a window message; keep it for the test instead.
            AddHandler Application.ThreadException, Sub(s, e) ThreadErrors.Add(e.Exception)
            m_watching = True
        End If
        ThreadErrors.Clear()
        ucStammdaten.DarfgewechseltWerden = True
        main = Plugin.Open()
        SelectNode(main, nodeId)
        Return Views(main).FirstOrDefault()
    End Function

    Public Sub SelectNode(main As EMMain, nodeId As Integer)
        Dim tree = Field(Of TreeView)(main, "trv1")
        tree.SelectedNode = Nodes(tree.Nodes).First(Function(n) DirectCast(n, EbbNode).ID = nodeId)
        Application.DoEvents()
    End Sub

    ''' <summary>The master-data views EMMain shows on the right, top first.</summary>
    Public Function Views(main As EMMain) As List(Of ucStammdaten)
        Return All(Of ucStammdaten)(Field(Of SplitContainer)(main, "splMain").Panel2)
    End Function

    Public Function Grid(view As Control) As DataGridView
        Return Field(Of DataGridView)(view, If(TypeOf view Is ucStammdaten, "dgStamm", "dgArtikel"))
    End Function

    ''' <summary>The index of the first row whose cell in that column shows the value.</summary>
    Public Function RowOf(g As DataGridView, column As String, value As Object) As Integer
        For Each r As DataGridViewRow In g.Rows
            If Convert.ToString(r.Cells(column).Value) = Convert.ToString(value) Then Return r.Index
        Next
        Return -1
    End Function

    ''' <summary>A click on a cell's content (icon, link), as the grid raises it.</summary>
    Public Sub ClickCell(g As DataGridView, row As Integer, column As String)
        g.CurrentCell = g.Rows(row).Cells(column)
        Invoke(g, "OnCellClick", New DataGridViewCellEventArgs(g.Columns(column).Index, row))
        Invoke(g, "OnCellContentClick", New DataGridViewCellEventArgs(g.Columns(column).Index, row))
        Application.DoEvents()
    End Sub

    ''' <summary>Types a value into a cell and leaves the row, as a user does.</summary>
    Public Sub EditCell(g As DataGridView, row As Integer, column As String, value As Object)
        g.CurrentCell = g.Rows(row).Cells(column)
        g.BeginEdit(False)
        g.Rows(row).Cells(column).Value = value
        g.EndEdit()
        Dim item = TryCast(g.Rows(row).DataBoundItem, DataRowView)
        If item IsNot Nothing Then item.EndEdit()
        Application.DoEvents()
    End Sub

    Public Sub CloseMain(main As EMMain)
        main.ContainerForm.Close()
        Application.DoEvents()
        Assert.Empty(ThreadErrors)
    End Sub

    Private Iterator Function Nodes(list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each n As TreeNode In list
            Yield n
            For Each c In Nodes(n.Nodes) : Yield c : Next
        Next
    End Function

End Module
