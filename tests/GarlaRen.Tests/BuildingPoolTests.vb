Imports GarlaRen

' The building pool (ucEBBMain, ucEbbPool, FAddEbbPool) as a user runs it from EMMain.
Public Class BuildingPoolTests

    <Fact>
    Public Sub BrowseTypesAndBuildings()
        ' Builds a two-level type tree: the second type gets the first type's typbezeichnung,
        ' which makes it a child of the first, as the parent assertion below checks.
        Dim typ = NewEbbTyp()
        Dim subTyp = NewEbbTyp(CStr(Scalar("select typbezeichnung from t_em_ebbtyp where typ_id = " & typ)))
        Dim ebb = NewEbbOnProperty(subTyp)
        Dim hidden = NewEbbOnProperty(subTyp)
        ' The second building is hidden. The tree below is expected to leave it out, while the
        ' type's grid list still shows both buildings.
        Execute("update t_em_ebb set ausblenden = true where ebb_id = @p0", hidden)

        ' Each node is found by its database id. Stepping up from the subtype reaches the parent
        ' type, then the "Verwaltung" level, then the pool's root node.
        Dim pool = OpenPool()
        Dim typNode = NodeOf(Of EbbTypNode)(pool, subTyp)
        Assert.Same(NodeOf(Of EbbTypNode)(pool, typ), typNode.Parent)
        Assert.Equal("Verwaltung", typNode.Parent.Parent.Text)
        Assert.Equal("EBB-Gebäudepool", typNode.Parent.Parent.Parent.Text)
        ' The hidden building is left out, so only the visible one remains under the subtype.
        Assert.Equal({ebb}, typNode.Nodes.OfType(Of EbbNode)().Select(Function(n) n.ID))

        Dim list = OpenView(Of ucEbbPool)(pool, typNode)
        Dim grid = Field(Of DataGridView)(list, "dgEbbPool")
        ' A result of -1 from RowOf means the id is not in the grid. Here both ids must be found,
        ' so the list does not filter hidden buildings.
        Assert.True(RowOf(grid, "colEbbId", ebb) >= 0 AndAlso RowOf(grid, "colEbbId", hidden) >= 0)

        ' The building's first child node opens the meter view. Its label repeats the node text
        ' after a fixed prefix that has two spaces.
        Dim meters = OpenView(Of ucZaehler)(pool, typNode.Nodes(0))
        Assert.Equal("Zähler für den EBB:  " & typNode.Nodes(0).Text, Field(Of Label)(meters, "Label2").Text)
        Close(pool)
    End Sub

    <Fact>
    Public Sub PoolInItsOwnWindow()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim main = Plugin.Open()
        ' The button is expected to open FEbbMain, with the pool inside it, as a separate form.
        ' DoEvents lets the click's queued work run before the form is looked up.
        Find(Of Button)(main, "cmdPool").PerformClick()
        Application.DoEvents()
        Dim window = OpenForm(Of FEbbMain)()
        Dim pool = All(Of ucEBBMain)(window).Single()
        Assert.NotNull(NodeOf(Of EbbNode)(pool, ebb))
        window.Close()
        ' Both windows are closed so that no form stays open into the next test.
        main.ContainerForm.Close()
    End Sub

    <Fact>
    Public Sub AboveLevel100OnlyBuildingsOnReadableProperties()
        Dim typ = NewEbbTyp()
        Dim readable = NewEbbOnProperty(typ)
        Dim without = NewEbb(typ)
        Dim deniedLieg = NewLiegenschaft()
        ' This building sits on the property that is denied below, while its own liegid is moved
        ' to a fresh, readable property.
        Dim denied = NewEbbOnProperty(typ, deniedLieg)
        ' Its own liegid is readable; the link to the denied property (t_em_ebb_rkv) decides.
        Execute("update t_em_ebb set liegid = @p0 where ebb_id = @p1", NewLiegenschaft(), denied)
        Dim deniedTyp = NewEbbTyp()
        ' The only building of this type sits on the denied property. The type node is then
        ' expected to be absent as well.
        NewEbbOnProperty(deniedTyp, deniedLieg)
        ' ProjectRights is shared state. The Finally block removes the entry so that later tests
        ' see the property as readable again.
        TORTERIO.DRARALIOSecurityProvider.ProjectRights(deniedLieg) = New TORTERIO.DRARALIOSecurityPolicy With {.AllowRead = False, .GroupLevel = 120}
        Try
            ' At group level 120, cmdPoolUC is hidden. Only buildings linked to a readable
            ' property appear, in both the tree and the grid.
            Dim pool = OpenPool(groupLevel:=120)
            Assert.False(Find(Of Button)(pool.FindForm(), "cmdPoolUC").Visible)
            Assert.NotNull(NodeOf(Of EbbNode)(pool, readable))
            ' A building made with NewEbb has no property, so at this level it is listed nowhere.
            Assert.Null(NodeOf(Of EbbNode)(pool, without))
            Assert.Null(NodeOf(Of EbbNode)(pool, denied))
            Assert.Null(NodeOf(Of EbbTypNode)(pool, deniedTyp))

            Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
            Assert.True(RowOf(grid, "colEbbId", readable) >= 0)
            Assert.Equal(-1, RowOf(grid, "colEbbId", without))
            Assert.Equal(-1, RowOf(grid, "colEbbId", denied))
            Close(pool)
        Finally
            TORTERIO.DRARALIOSecurityProvider.ProjectRights.Remove(deniedLieg)
        End Try
    End Sub

    <Fact>
    Public Sub SearchMarksTheBuilding()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim name = CStr(Scalar("select bezeichnung from t_em_ebb where ebb_id = " & ebb))
        Dim pool = OpenPool()
        Dim search = Field(Of TextBox)(pool, "tbSearch")
        ' Searches for the name from its sixth character on, so a part of the name is enough to
        ' find the building.
        search.Text = name.Substring(5)
        ' Enter in the search box runs the search. The match is coloured light green and selected
        ' in the tree.
        Invoke(search, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Dim node = NodeOf(Of EbbNode)(pool, ebb)
        Assert.Equal(Drawing.Color.LightGreen, node.BackColor)
        Assert.Same(node, Tree(pool).SelectedNode)
        ' An empty search with Enter removes the green marking again.
        search.Text = ""
        Invoke(search, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.NotEqual(Drawing.Color.LightGreen, node.BackColor)
        Close(pool)
    End Sub

    <Fact>
    Public Sub AddBuildingWithPersonAndHeatingDays()
        Dim typ = NewEbbTyp()
        Dim liegid = NewLiegenschaft()
        ' The person number is built from the property id, so each run gets its own person.
        Dim pnr = "7" & liegid
        Execute("insert into t_fms_person (pnr, dvernr, ident, vorname, name) values (@p0, 1, @p1, 'Eva', 'Muster')", pnr, Unique("Muster Eva"))
        ' The phone book row is expected to come back as the building's dwv1, "0732 7720 / 15":
        ' the main number, a slash, then the extension.
        Execute("insert into ixtelefonbuch (pnr, hauptnummer, klappe) values (@p0, '0732 7720', '15')", pnr)
        Dim ort = Unique("HGT-Ort")
        ' The heating-degree-day place uses the same unique text as adrhg and ort, so the
        ' assignment dialog can find its row by ort.
        Execute("insert into t_em_hgt (adrhg, ort, bundesland, bezirk, jahr) values (@p0, @p0, 'Oberösterreich', 'Linz', 2020)", ort)

        Dim pool = OpenPool()
        Dim node = NodeOf(Of EbbTypNode)(pool, typ)
        ' A right-click on the type node comes before the menu click, so cmsAdd creates the
        ' building under that type.
        Invoke(Tree(pool), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(node, MouseButtons.Right, 1, 0, 0))
        ' The handler receives every dialog that opens during the click and fills each of the
        ' three dialogs in turn (see FillNewBuilding).
        Using New Dialogs(DialogResult.OK, Sub(f) FillNewBuilding(f, liegid, pnr, ort))
            Field(Of ToolStripMenuItem)(pool, "cmsAdd").PerformClick()
        End Using

        ' Single() asserts that exactly one building was saved on the new property.
        Dim row = Query("select * from t_em_ebb where liegid = '" & liegid & "'").Rows.Cast(Of DataRow)().Single()
        Assert.Equal(typ, CInt(row("typ_id")))
        Assert.Equal("001", row("objid"))
        ' The building's name is expected to be the property's wirtschaftskoerper, not text typed
        ' by the user.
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
            ' The clicks are deferred with BeginInvoke, so they run inside the open dialog's
            ' message loop. The person and place dialogs they open then come up from within this
            ' dialog.
            f.BeginInvoke(New MethodInvoker(Sub()
                                                Field(Of Button)(f, "cmdIpaSelect").PerformClick()
                                                Field(Of Button)(f, "cmdHGTZuw").PerformClick()
                                                Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                            End Sub))
        ElseIf TypeOf f Is TORTERIO.BLL.Persons.PersonSelector Then
            Dim grid = Field(Of DataGridView)(f, "m_grid")
            grid.ClearSelection()
            ' Exactly one row, the person's, is selected before the dialog is closed with OK.
            grid.Rows(RowOf(grid, "colPnr", pnr)).Selected = True
            f.DialogResult = DialogResult.OK
        ElseIf TypeOf f Is FHGTOrtZuw Then
            Dim grid = Field(Of DataGridView)(f, "dgZuweisung")
            ' The place is assigned by clicking colZuw in its row. The click is deferred so that
            ' it runs once the dialog is showing.
            f.BeginInvoke(New MethodInvoker(Sub() ClickCell(grid, "colZuw", RowOf(grid, "colOrt", ort))))
        End If
    End Sub

    <Fact>
    Public Sub EditBuildingAndSeeItInTheList()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbb(typ)
        ' The building gets a property and object "001" afterwards. The list then shows the name
        ' with the object in parentheses, as checked below.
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
            ' A click on the edit cell opens the building dialog. The handler types the new name
            ' and phone number and finishes with cmdAbschliessen.
            ClickCell(grid, "colEdit", RowOf(grid, "colEbbId", ebb))
        End Using
        Assert.Equal("0732 1234", Scalar("select telefon from t_em_ebb where ebb_id = " & ebb))
        ' The grid row is read again after the dialog closes, so the list must have been refreshed
        ' with the new name, for example "Amtshaus… (001)".
        Assert.Equal(name & " (001)", grid.Rows(RowOf(grid, "colEbbId", ebb)).Cells("colBezeichnung").Value)
        Close(pool)
    End Sub

    <Fact>
    Public Sub DeleteBuildingInTheTree()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim pool = OpenPool()
        Invoke(Tree(pool), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(NodeOf(Of EbbNode)(pool, ebb), MouseButtons.Right, 1, 0, 0))
        ' Answers Yes to the confirmation. Messages records the single question that was asked.
        Using d As New Dialogs(DialogResult.Yes)
            Field(Of ToolStripMenuItem)(pool, "cmsDel").PerformClick()
            Assert.Equal({"Wollen Sie die Einträge wirklich löschen?"}, d.Messages)
        End Using
        Assert.Equal(0, CInt(Scalar("select count(*) from t_em_ebb where ebb_id = " & ebb)))
        Assert.Null(NodeOf(Of EbbNode)(pool, ebb))
        ' After the deletion, the selection moves to the building's type node.
        Assert.Same(NodeOf(Of EbbTypNode)(pool, typ), Tree(pool).SelectedNode)
        Close(pool)
    End Sub

    <Fact>
    Public Sub DeleteBuildingInTheList()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim mitZaehler = NewEbbOnProperty(typ)
        NewZaehler(mitZaehler)
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Using d As New Dialogs(DialogResult.Yes)
            ClickCell(grid, "colDelete", RowOf(grid, "colEbbId", ebb))
            ' A building with meters shows a blank there: a click asks nothing and deletes nothing.
            ClickCell(grid, "colDelete", RowOf(grid, "colEbbId", mitZaehler))
            Assert.Equal({"Wollen Sie den Datensatz wirklich löschen?"}, d.Messages)
        End Using
        Assert.Equal(0, CInt(Scalar("select count(*) from t_em_ebb where ebb_id = " & ebb)))
        ' The building with a meter must still exist.
        Assert.Equal(1, CInt(Scalar("select count(*) from t_em_ebb where ebb_id = " & mitZaehler)))
        Assert.Equal(-1, RowOf(grid, "colEbbId", ebb))
        Close(pool)
    End Sub

    <Fact>
    Public Sub MoveBuildingAndTypeByDragAndDrop()
        Dim source = NewEbbTyp()
        Dim target = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(source)
        Dim pool = OpenPool()
        Using New Dialogs(DialogResult.Yes)
            Drop(pool, NodeOf(Of EbbNode)(pool, ebb), NodeOf(Of EbbTypNode)(pool, target))
            ' The type is dropped as well, which sets its typgruppe to the target's typbezeichnung
            ' and nests it under the target.
            Drop(pool, NodeOf(Of EbbTypNode)(pool, source), NodeOf(Of EbbTypNode)(pool, target))
        End Using
        Assert.Equal(target, CInt(Scalar("select typ_id from t_em_ebb where ebb_id = " & ebb)))
        Assert.Equal(Scalar("select typbezeichnung from t_em_ebbtyp where typ_id = " & target), Scalar("select typgruppe from t_em_ebbtyp where typ_id = " & source))
        ' The tree is reloaded, so the new parents are read from the database rather than from the
        ' nodes that were moved.
        Field(Of ToolStripButton)(Nav(pool), "ToolStripButtonReload").PerformClick()
        Assert.Same(NodeOf(Of EbbTypNode)(pool, target), NodeOf(Of EbbNode)(pool, ebb).Parent)
        Assert.Same(NodeOf(Of EbbTypNode)(pool, target), NodeOf(Of EbbTypNode)(pool, source).Parent)
        Close(pool)
    End Sub

    ' Drags the node onto the target as the mouse does: over the target node, then dropped.
    Private Sub Drop(pool As ucEBBMain, node As TreeNode, target As TreeNode)
        Dim tree = PoolUi.Tree(pool)
        ' EnsureVisible comes first, because the drop point is computed from the target node's
        ' on-screen bounds.
        target.EnsureVisible()
        Dim b = target.Bounds
        ' DragEventArgs carry screen coordinates, so the centre of the target's bounds is
        ' converted from tree to screen coordinates.
        Dim p = tree.PointToScreen(New Drawing.Point(b.X + b.Width \ 2, b.Y + b.Height \ 2))
        Dim data As New DataObject(node)
        ' DragOver is raised before DragDrop, as a real drag does, with Move both allowed and
        ' requested.
        Invoke(tree, "OnDragOver", New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
        Invoke(tree, "OnDragDrop", New DragEventArgs(data, 0, p.X, p.Y, DragDropEffects.Move, DragDropEffects.Move))
        ' Lets any work the drop queued run before the test reads the result.
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub TypeListAndJumpToTheTree()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        NewZaehler(ebb)
        Dim pool = OpenPool()
        Dim list = OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ))
        Assert.Equal("Verwaltung", Field(Of Label)(list, "lblTyp").Text)
        Dim grid = Field(Of DataGridView)(list, "dgEbbPool")
        Dim row = RowOf(grid, "colEbbId", ebb)
        ' The building has a meter, yet the count reads "0  zugewiesen". The column counts
        ' reference quantities: after two are added, AddReferenceQuantities sees "2  zugewiesen".
        Assert.Equal("0  zugewiesen", grid.Rows(row).Cells("colCnt").Value)
        ' A click on the name jumps to the tree. The node is marked green and selected, and the
        ' meter view is shown on top.
        ClickCell(grid, "colBezeichnung", row)
        Dim node = NodeOf(Of EbbNode)(pool, ebb)
        Assert.Equal(Drawing.Color.LightGreen, node.BackColor)
        Assert.Same(node, Tree(pool).SelectedNode)
        Assert.IsType(Of ucZaehler)(TopView(pool))

        ' The tree's first root node lists all buildings, so the new building must appear there
        ' too.
        Dim all = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, Tree(pool).Nodes(0)), "dgEbbPool")
        Assert.True(RowOf(all, "colEbbId", ebb) >= 0)
        Close(pool)
    End Sub

    <Fact>
    Public Sub HideAndUnhideBuilding()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        ' Each click on colAusblenden toggles the flag in both the database and the grid cell.
        ClickCell(grid, "colAusblenden", RowOf(grid, "colEbbId", ebb))
        Assert.Equal(True, Scalar("select ausblenden from t_em_ebb where ebb_id = " & ebb))
        Assert.Equal(True, grid.Rows(RowOf(grid, "colEbbId", ebb)).Cells("colAusblenden").Value)
        ' After the reload, the hidden building is gone from the tree. The grid is still used
        ' afterwards to unhide it.
        Field(Of ToolStripButton)(Nav(pool), "ToolStripButtonReload").PerformClick()
        Assert.Null(NodeOf(Of EbbNode)(pool, ebb))

        ClickCell(grid, "colAusblenden", RowOf(grid, "colEbbId", ebb))
        Assert.Equal(False, Scalar("select ausblenden from t_em_ebb where ebb_id = " & ebb))
        Close(pool)
    End Sub

    <Fact>
    Public Sub BuildingDocuments()
        Dim typ = NewEbbTyp()
        Dim liegid = NewLiegenschaft()
        Dim ebb = NewEbbOnProperty(typ, liegid)
        ' An existing temporary file stands for the document that gets attached.
        Dim file = IO.Path.GetTempFileName()
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Using d As New Dialogs(DialogResult.OK, Sub(f)
                                                    Field(Of TextBox)(f, "m_path").Text = file
                                                    Dim add = Field(Of LinkLabel)(f, "m_add")
                                                    ' LinkClicked is raised with the link label's first
                                                    ' link, as a click on "add" would do.
                                                    Invoke(add, "OnLinkClicked", New LinkLabelLinkClickedEventArgs(add.Links(0)))
                                                    f.Close()
                                                End Sub)
            ClickCell(grid, "colDokumente", RowOf(grid, "colEbbId", ebb))
            ' The documents dialog is titled with the property id and building id, joined by a
            ' dash.
            Assert.Equal("Dokumente " & liegid & "-" & ebb, d.Forms.Single().Text)
        End Using
        ' The attached document is stored under rkv_id "liegid-ebb", the same pair as in the
        ' title, with categoryid 1850 and wid 60.
        Assert.Equal(1, CInt(Scalar("select count(*) from t_doc_ext where categoryid = 1850 and wid = 60 and rkv_id = '" & liegid & "-" & ebb & "'")))
        Close(pool)
    End Sub

    <Fact>
    Public Sub AddReferenceQuantities()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Using d As New Dialogs(DialogResult.OK, Sub(f)
                                               If Not TypeOf f Is FBezugsgroessen Then Return
                                               ' Amounts are typed with a decimal comma, as the
                                               ' host's regional settings expect. "3,5" is stored
                                               ' as 3.5.
                                               AddQuantity(f, 6, "3,5", #1/1/2020#)
                                               AddQuantity(f, 6, "3,2", #3/1/2021#)
                                               Field(Of Button)(f, "cmdExit").PerformClick()
                                           End Sub)
            ClickCell(grid, "colCnt", RowOf(grid, "colEbbId", ebb))
            ' No message box may appear while the two quantities are added.
            Assert.Empty(d.Messages)
        End Using
        Dim rows = Query("select menge, datumvon, datumbis from t_em_zuw_bezgr_ebb where bezgr_id = 6 and ebb_id = " & ebb & " order by datumvon").Rows
        Assert.Equal({3.5, 3.2}, rows.Cast(Of DataRow)().Select(Function(r) CDbl(r("menge"))))
        ' Dates are stored as text in the form yyyyMMddHHmm. The start of 1 March 2021 is
        ' "202103010000".
        Assert.Equal({"202001010000", "202103010000"}, rows.Cast(Of DataRow)().Select(Function(r) CStr(r("datumvon"))))
        ' The earlier period is closed on the day before the next one starts: 1 March 2021 minus
        ' one day gives "202102280000".
        Assert.Equal("202102280000", rows(0)("datumbis"))
        Assert.Equal("2  zugewiesen", grid.Rows(RowOf(grid, "colEbbId", ebb)).Cells("colCnt").Value)
        Close(pool)
    End Sub

    ' "hinzufügen" in FBezugsgroessen with a quantity, its amount and start date.
    Private Sub AddQuantity(f As Form, bezgr As Integer, menge As String, von As Date)
        Field(Of ComboBox)(f, "cbBezug").SelectedValue = bezgr
        Field(Of TextBox)(f, "tbMenge").Text = menge
        Field(Of DateTimePicker)(f, "dtp1").Value = von
        Field(Of Button)(f, "cmdAdd").PerformClick()
    End Sub

    <Fact>
    Public Sub QrLabelsOfTheMeters()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim z1 = NewZaehler(ebb)
        Dim z2 = NewZaehler(ebb)
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        ' The report cell opens the reports form. Its grid is expected to hold one row per meter,
        ' sorted by zaehler_nr.
        ClickCell(grid, "colBericht", RowOf(grid, "colEbbId", ebb))
        Dim report = OpenForm(Of TORTERIO.BLL.DRARALIO.FReports)()
        Dim rows = DirectCast(Field(Of DataGridView)(report, "m_grid").DataSource, DataTable).Rows.Cast(Of DataRow)()
        Assert.Equal({z1, z2}.OrderBy(Function(z) CStr(Scalar("select zaehler_nr from t_em_zaehler where zaehler_id = " & z))), rows.Select(Function(r) CInt(r("zaehler_id"))))
        ' Each row carries the QR code as image bytes, and the decoded bitmap must be 220 pixels
        ' wide.
        Using bmp As New Drawing.Bitmap(New IO.MemoryStream(DirectCast(rows.First()("qr_code"), Byte())))
            Assert.Equal(220, bmp.Width)
        End Using
        ' The report is also written as a workbook, and the link label's text is the path of that
        ' file, which must exist.
        Assert.True(IO.File.Exists(Field(Of LinkLabel)(report, "m_workbook").Text))
        report.Close()
        Close(pool)
    End Sub

    ' The rules the pool jobs rest on.

    ' "EBB-Pool Anlegen" from a type's context menu, filled by the handler.
    Private Function AddBuilding(typ As Integer, fill As Action(Of Form)) As Dialogs
        Dim pool = OpenPool()
        Invoke(Tree(pool), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(NodeOf(Of EbbTypNode)(pool, typ), MouseButtons.Right, 1, 0, 0))
        ' Only FAddEbbPool is filled. The fill is deferred until the dialog's message loop runs,
        ' so the handler can click through it.
        Dim d As New Dialogs(DialogResult.OK, Sub(f) If TypeOf f Is FAddEbbPool Then f.BeginInvoke(New MethodInvoker(Sub() fill(f))))
        Using d
            Field(Of ToolStripMenuItem)(pool, "cmsAdd").PerformClick()
        End Using
        Close(pool)
        ' The Dialogs object is returned after its Using block has ended, so callers can still
        ' read the messages it recorded.
        Return d
    End Function

    <Fact>
    Public Sub AddBuilding_NeedsPropertyObjectAndNameAndKeepsTheInput()
        Dim typ = NewEbbTyp()
        Dim liegid = NewLiegenschaft()
        ' A building whose id is the new type's id, which the dialog must not load.
        While CInt(Scalar("select coalesce(max(ebb_id), 0) from t_em_ebb")) < typ
            ' Adds buildings until the highest ebb_id reaches the type id.
            NewEbb()
        End While
        ' If that id was skipped, a building with exactly the type id is inserted, so that a
        ' dialog which loaded by the wrong id would show it.
        If CInt(Scalar("select count(*) from t_em_ebb where ebb_id = " & typ)) = 0 Then Insert("t_em_ebb", "ebb_id", "ebb_id", typ, "typ_id", 2, "bezeichnung", Unique("EBB"))
        Dim kept = ""
        Dim d = AddBuilding(typ, Sub(f)
                                     Dim save = Field(Of Button)(f, "cmdSave")
                                     ' The first save has nothing selected and must give only the
                                     ' property message.
                                     save.PerformClick()
                                     Field(Of ComboBox)(f, "cbLiegID").SelectedValue = liegid
                                     Field(Of ComboBox)(f, "cbObjekt").SelectedValue = "Bitte wählen"
                                     ' With a property but with "Bitte wählen" as the object,
                                     ' saving gives the object message.
                                     save.PerformClick()
                                     ' Choosing the property has filled the name from its
                                     ' wirtschaftskoerper. That name is kept and checked after the
                                     ' dialog closes.
                                     kept = Field(Of TextBox)(f, "tbWirtschaftskoerper").Text
                                     Field(Of ComboBox)(f, "cbObjekt").SelectedValue = "001"
                                     Field(Of TextBox)(f, "tbWirtschaftskoerper").Text = ""
                                     ' Saving with an empty name gives the third message, which
                                     ' ends in a space.
                                     save.PerformClick()
                                     Field(Of Button)(f, "cmdClose").PerformClick()
                                 End Sub)
        Assert.Equal({"Bitte wählen Sie eine Liegenschaft aus!", "Bitte wählen Sie ein Objekt aus.", "Bitte geben Sie einen Wirtschaftskörper an. "}, d.Messages)
        Assert.Equal(Scalar("select wirtschaftskoerper from t_liegenschaft where liegid = '" & liegid & "'"), kept)
        ' None of the three saves may have written a building for the type.
        Assert.Equal(0, CInt(Scalar("select count(*) from t_em_ebb where typ_id = " & typ)))
    End Sub

    <Fact>
    Public Sub AddBuilding_AbandonedPropertiesListedOnlyWhenTicked()
        Dim aufgelassen = NewLiegenschaft()
        Execute("update t_liegenschaft set eigentuemer = 'AUFGELASSEN' where liegid = @p0", aufgelassen)
        Dim listed As New List(Of Boolean)
        AddBuilding(NewEbbTyp(), Sub(f)
                                     Dim liste = Field(Of ComboBox)(f, "cbLiegID")
                                     ' The abandoned property is looked up in the combo box's data
                                     ' table before and after the box is ticked. The result must
                                     ' be not listed, then listed.
                                     listed.Add(DirectCast(liste.DataSource, DataTable).Select("liegid = '" & aufgelassen & "'").Length > 0)
                                     Field(Of CheckBox)(f, "chkAufgelassen").Checked = True
                                     listed.Add(DirectCast(liste.DataSource, DataTable).Select("liegid = '" & aufgelassen & "'").Length > 0)
                                     Field(Of Button)(f, "cmdClose").PerformClick()
                                 End Sub)
        Assert.Equal({False, True}, listed)
    End Sub

    <Fact>
    Public Sub AddBuilding_SavingAgainUpdatesTheNewBuilding()
        Dim typ = NewEbbTyp()
        Dim liegid = NewLiegenschaft()
        AddBuilding(typ, Sub(f)
                             Field(Of ComboBox)(f, "cbLiegID").SelectedValue = liegid
                             Field(Of ComboBox)(f, "cbObjekt").SelectedValue = "001"
                             ' The first save creates the building. cmdAbschliessen must update
                             ' that same row rather than insert a second one.
                             Field(Of Button)(f, "cmdSave").PerformClick()
                             Field(Of TextBox)(f, "tbTelefon").Text = "0732 555"
                             Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                         End Sub)
        Dim rows = Query("select telefon from t_em_ebb where typ_id = " & typ).Rows
        ' Exactly one row may exist for the type, and it must hold the phone number from the
        ' second save.
        Assert.Equal(1, rows.Count)
        Assert.Equal("0732 555", rows(0)("telefon"))
    End Sub

    <Fact>
    Public Sub EditBuilding_AddressFromTheOnlyLinkedPropertyIsReadOnly()
        Dim typ = NewEbbTyp()
        Dim linked = NewEbbOnProperty(typ)
        Dim liegid = CStr(Scalar("select liegid from t_em_ebb where ebb_id = " & linked))
        Dim shared1 = NewEbbOnProperty(typ, NewLiegenschaft())
        ' The second shared building sits on the same property as the first.
        Dim shared2 = NewEbbOnProperty(typ, CStr(Scalar("select liegid from t_em_ebb where ebb_id = " & shared1)))
        Dim states As New Dictionary(Of Integer, String)
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        For Each ebb In {linked, shared2}
            Dim id = ebb
            Using New Dialogs(DialogResult.OK, Sub(f)
                                                   Dim tb = Field(Of TextBox)(f, "tbStrasse")
                                                   ' Records the street box's ReadOnly flag and its
                                                   ' text as "True Hauptstraße 5" or "False ".
                                                   states(id) = tb.ReadOnly & " " & tb.Text
                                                   Field(Of Button)(f, "cmdClose").PerformClick()
                                               End Sub)
                ClickCell(grid, "colEdit", RowOf(grid, "colEbbId", id))
            End Using
        Next
        Close(pool)
        ' A building alone on its property shows that property's street, read-only.
        Assert.Equal("True Hauptstraße 5", states(linked))
        ' A building that shares its property with another shows an empty, editable street.
        Assert.Equal("False ", states(shared2))
    End Sub

    <Fact>
    Public Sub Readers_CannotChangeThePool()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        ' Without write rights, the context menu, dropping, the report button and the hide column
        ' are all absent.
        Dim pool = OpenPool(allowWrite:=False)
        Dim cms = Field(Of ContextMenuStrip)(pool, "cms")
        Invoke(Tree(pool), "OnNodeMouseClick", New TreeNodeMouseClickEventArgs(NodeOf(Of EbbTypNode)(pool, typ), MouseButtons.Right, 1, 0, 0))
        Assert.False(cms.Visible)
        Assert.False(Tree(pool).AllowDrop)
        Assert.False(Field(Of ToolStripButton)(Nav(pool), "tsbReport").Visible)
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Assert.False(grid.Columns.Contains("colAusblenden"))
        Dim buttons As New List(Of Boolean)
        Using New Dialogs(DialogResult.OK, Sub(f)
                                               Field(Of TextBox)(f, "tbTelefon").Text = "1"
                                               ' The edit dialog still opens, but Save and Finish
                                               ' stay disabled even after an input.
                                               buttons.Add(Field(Of Button)(f, "cmdSave").Enabled)
                                               buttons.Add(Field(Of Button)(f, "cmdAbschliessen").Enabled)
                                               Field(Of Button)(f, "cmdClose").PerformClick()
                                           End Sub)
            ClickCell(grid, "colEdit", RowOf(grid, "colEbbId", ebb))
        End Using
        Assert.Equal({False, False}, buttons)
        Close(pool)

        ' A writer at group level 120 has the hide column, but it is invisible, and the report
        ' button is hidden as well.
        Dim writer120 = OpenPool(groupLevel:=120)
        Dim grid120 = Field(Of DataGridView)(OpenView(Of ucEbbPool)(writer120, NodeOf(Of EbbTypNode)(writer120, typ)), "dgEbbPool")
        Assert.False(grid120.Columns("colAusblenden").Visible)
        Assert.False(Field(Of ToolStripButton)(Nav(writer120), "tsbReport").Visible)
        Close(writer120)
    End Sub

    <Fact>
    Public Sub Documents_NeedExactlyOneProperty()
        Dim typ = NewEbbTyp()
        ' A building made with NewEbb has no property link, so the documents cell refuses with a
        ' message and opens no form.
        Dim ebb = NewEbb(typ)
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Using d As New Dialogs(DialogResult.OK)
            ClickCell(grid, "colDokumente", RowOf(grid, "colEbbId", ebb))
            Assert.Equal({"Es ist noch keine Liegenschaft zugeordnet, oder es sind mehrere Liegenschaften zugeordnet(Stammdatenverwaltung)"}, d.Messages)
            Assert.Empty(d.Forms)
        End Using
        Close(pool)
    End Sub

    <Fact>
    Public Sub Search_ExactNameBeforePartOfAName()
        Dim typ = NewEbbTyp()
        Dim exact = NewEbbOnProperty(typ)
        Dim name = CStr(Scalar("select bezeichnung from t_em_ebb where ebb_id = " & exact))
        Dim longer = NewEbbOnProperty(typ)
        Execute("update t_em_ebb set bezeichnung = @p0 where ebb_id = @p1", name & " Nord", longer)
        Dim pool = OpenPool()
        Dim search = Field(Of TextBox)(pool, "tbSearch")
        ' The search ignores case. An exact name match wins, so the longer name, which merely
        ' contains it, stays unmarked.
        search.Text = name.ToUpper()
        Invoke(search, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal(Drawing.Color.LightGreen, NodeOf(Of EbbNode)(pool, exact).BackColor)
        Assert.NotEqual(Drawing.Color.LightGreen, NodeOf(Of EbbNode)(pool, longer).BackColor)
        ' A six-character piece from inside the name finds the longer building by part of its
        ' name.
        search.Text = name.Substring(4, 6)
        Invoke(search, "OnKeyDown", New KeyEventArgs(Keys.Enter))
        Assert.Equal(Drawing.Color.LightGreen, NodeOf(Of EbbNode)(pool, longer).BackColor)
        Close(pool)
    End Sub

    <Fact>
    Public Sub ReferenceQuantity_NeedsAmountAboveZeroAndDate()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim pool = OpenPool()
        Dim grid = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
        Dim errors As New List(Of String)
        Using New Dialogs(DialogResult.OK, Sub(f)
                                               If Not TypeOf f Is FBezugsgroessen Then Return
                                               Dim provider = Field(Of ErrorProvider)(f, "Error1")
                                               Field(Of ComboBox)(f, "cbBezug").SelectedValue = 6
                                               ' Zero is rejected as an amount. The date picker is
                                               ' expected to report its own error as well.
                                               Field(Of TextBox)(f, "tbMenge").Text = "0"
                                               Field(Of Button)(f, "cmdAdd").PerformClick()
                                               errors.Add(provider.GetError(Field(Of TextBox)(f, "tbMenge")))
                                               errors.Add(provider.GetError(Field(Of DateTimePicker)(f, "dtp1")))
                                               Field(Of Button)(f, "cmdExit").PerformClick()
                                           End Sub)
            ClickCell(grid, "colCnt", RowOf(grid, "colEbbId", ebb))
        End Using
        Assert.Equal({"Menge muss ausgefüllt werden und größer 0 sein", "Datum muss ausgefüllt werden!"}, errors)
        ' Neither error may let a row be written.
        Assert.Equal(0, CInt(Scalar("select count(*) from t_em_zuw_bezgr_ebb where ebb_id = " & ebb)))
        Close(pool)
    End Sub

End Class
