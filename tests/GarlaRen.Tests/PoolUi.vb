Imports GarlaRen

' The building pool as a user reaches it (EMMain's pool button, or straight away above level 100 and
' for readers), its tree and the views its NavPanel stacks; rows the pool and meter tests need.
Public Module PoolUi

    ''' <summary>EMMain with the given rights, and the pool in it (through cmdPoolUC where the user clicks it).</summary>
    Public Function OpenPool(Optional allowWrite As Boolean = True, Optional groupLevel As Integer = 100) As ucEBBMain
        Dim main = Plugin.Open(allowWrite, groupLevel)
        Dim button = Find(Of Button)(main, "cmdPoolUC")
        If button.Tag Is Nothing Then button.PerformClick()
        Application.DoEvents()
        Return All(Of ucEBBMain)(main).Single()
    End Function

    Public Sub Close(pool As Control)
        pool.FindForm().Close()
        Application.DoEvents()
    End Sub

    Public Function Tree(pool As ucEBBMain) As TreeView
        Return Field(Of TreeView)(pool, "trvPool")
    End Function

    Public Function Nav(pool As ucEBBMain) As NavPanel
        Return Field(Of NavPanel)(pool, "mainNav")
    End Function

    ''' <summary>The tree node of a building type (Of EbbTypNode) or building (Of EbbNode), or Nothing.</summary>
    Public Function NodeOf(Of T As TreeNode)(pool As ucEBBMain, id As Integer) As T
        Return AllNodes(Tree(pool).Nodes).OfType(Of T)().FirstOrDefault(Function(n) CInt(CallByName(n, "ID", CallType.Get)) = id)
    End Function

    Public Iterator Function AllNodes(list As TreeNodeCollection) As IEnumerable(Of TreeNode)
        For Each n As TreeNode In list
            Yield n
            For Each c In AllNodes(n.Nodes) : Yield c : Next
        Next
    End Function

    ''' <summary>Selects the node as a click does and returns the view the pool opened for it.</summary>
    Public Function OpenView(Of T As NavControl)(pool As ucEBBMain, node As TreeNode) As T
        Tree(pool).SelectedNode = node
        Application.DoEvents()
        Return DirectCast(TopView(pool), T)
    End Function

    ''' <summary>The view in front in the NavPanel.</summary>
    Public Function TopView(pool As ucEBBMain) As Control
        Return Field(Of Panel)(Nav(pool), "panControls").Controls(0)
    End Function

    ''' <summary>A click on a grid cell's content (link, image, check box).</summary>
    Public Sub ClickCell(grid As DataGridView, column As String, row As Integer)
        Invoke(grid, "OnCellContentClick", New DataGridViewCellEventArgs(grid.Columns(column).Index, row))
        Application.DoEvents()
    End Sub

    ''' <summary>The index of the grid row whose cell in column holds value, or -1.</summary>
    Public Function RowOf(grid As DataGridView, column As String, value As Object) As Integer
        For Each r As DataGridViewRow In grid.Rows
            If Convert.ToString(r.Cells(column).Value) = Convert.ToString(value) Then Return r.Index
        Next
        Return -1
    End Function

    ''' <summary>A building type below the group of that name.</summary>
    Public Function NewEbbTyp(Optional gruppe As String = "Verwaltung") As Integer
        Dim name = Unique("Typ")
        Return Insert("t_em_ebbtyp", "typ_id", "typbezeichnung", name, "typgruppe", If(gruppe, name))
    End Function

    ''' <summary>A building on a property and object of its own, linked to it as the master data do (t_em_ebb_rkv).</summary>
    Public Function NewEbbOnProperty(typId As Integer, Optional liegid As String = Nothing) As Integer
        liegid = If(liegid, NewLiegenschaft())
        Dim ebb = Insert("t_em_ebb", "ebb_id", "typ_id", typId, "bezeichnung", Unique("EBB"), "liegid", liegid, "objid", "001",
                         "ausblenden", False)
        Insert("t_em_ebb_rkv", "id", "ebb_id", ebb, "lieg_id", liegid, "obj_id", "001")
        Return ebb
    End Function

    ''' <summary>A property (t_liegenschaft) with one object 001; returns its liegid.</summary>
    Public Function NewLiegenschaft() As String
        Dim liegid = CStr(Scalar("select (900000 + count(*) + floor(random() * 90000))::int::text from t_liegenschaft"))
        While CInt(Scalar("select count(*) from t_liegenschaft where liegid = '" & liegid & "'")) > 0
            liegid = CStr(CInt(liegid) + 1)
        End While
        Execute("insert into t_liegenschaft (liegid, wirtschaftskoerper, strasse, hausnr, plz, ort, eigentuemer) values (@p0, @p1, 'Hauptstraße', '5', '4020', 'Linz', 'Land')",
                liegid, Unique("WK"))
        Execute("insert into t_objekt (liegid, objid, bez, strasse, hausnr) values (@p0, '001', 'Hauptgebäude', 'Hauptstraße', '5')", liegid)
        Return liegid
    End Function

End Module
