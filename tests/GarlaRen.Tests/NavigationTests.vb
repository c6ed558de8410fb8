Imports GarlaRen

' Moving between the pool's views (NavPanel), reloading its tree, sub-views in place, date cells.
Public Class NavigationTests

    <Fact>
    Public Sub BackAndCloseAll()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim pool = OpenPool()
        ' Opening the list and then the meter view from tree nodes stacks two views in the nav
        ' panel.
        Dim list = OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ))
        Dim meters = OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebb))
        Dim toolbar = Field(Of ToolStrip)(Nav(pool), "toolNav")
        ' The item count is 7 fixed items plus one button per open view: 9 with two views, 8 after
        ' Back, 10 with three, 7 after closing all.
        Assert.Equal(9, toolbar.Items.Count)
        Field(Of ToolStripButton)(Nav(pool), "tsbBack").PerformClick()
        Assert.Same(list, TopView(pool))
        Assert.Equal(8, toolbar.Items.Count)
        OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ))
        OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebb))
        Assert.Equal(10, toolbar.Items.Count)
        ' Items(7) is the first view button after the 7 fixed items. Clicking it returns to the
        ' list and leaves only that one view, which gives 8 items.
        toolbar.Items(7).PerformClick()
        Assert.Same(list, TopView(pool))
        Assert.Equal(8, toolbar.Items.Count)
        Field(Of ToolStripButton)(Nav(pool), "tsbCloseAll").PerformClick()
        ' Closing all empties the view panel and leaves only the fixed items.
        Assert.Empty(Field(Of Panel)(Nav(pool), "panControls").Controls)
        Assert.Equal(7, toolbar.Items.Count)
        Close(pool)
    End Sub

    <Fact>
    Public Sub ReloadTree()
        Dim typ = NewEbbTyp()
        Dim pool = OpenPool()
        Dim reload = Field(Of ToolStripButton)(Nav(pool), "ToolStripButtonReload")
        ' The building is created after the pool has opened, so only the reload can make its node
        ' appear.
        Dim ebb = NewEbbOnProperty(typ)
        reload.PerformClick()
        Assert.NotNull(NodeOf(Of EbbNode)(pool, ebb))
        Tree(pool).SelectedNode = NodeOf(Of EbbTypNode)(pool, typ)
        Dim second = NewEbbOnProperty(typ)
        reload.PerformClick()
        ' After the reload the selection is again the type's node, now expanded, and the new
        ' building has a node.
        Assert.Same(NodeOf(Of EbbTypNode)(pool, typ), Tree(pool).SelectedNode)
        Assert.True(Tree(pool).SelectedNode.IsExpanded)
        Assert.NotNull(NodeOf(Of EbbNode)(pool, second))
        Close(pool)
    End Sub

    <Fact>
    Public Sub SubViewInPlaceOfTheMeterList()
        Dim ebb = NewEbbOnProperty(NewEbbTyp())
        Dim z = NewZaehler(ebb)
        Dim pool = OpenPool()
        Dim meters = OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebb))
        Dim grid = Field(Of DataGridView)(meters, "dgZaehler")
        ClickCell(grid, "colEdit", RowOf(grid, "colZaehlerID", z))
        Dim editor = All(Of FZaehlerEdit)(meters).Single()
        ' The editor replaces panZaehler inside panMain instead of opening as a separate view, so
        ' the nav panel's top view stays the meter list.
        Assert.False(Field(Of Panel)(meters, "panZaehler").Visible)
        Assert.Same(Field(Of Panel)(meters, "panMain"), editor.Parent)
        Assert.Same(meters, TopView(pool))
        Field(Of Button)(editor, "cmdExit").PerformClick()
        ' Exit shows the list panel again and removes the editor.
        Assert.True(Field(Of Panel)(meters, "panZaehler").Visible)
        Assert.Empty(All(Of FZaehlerEdit)(meters))
        Close(pool)
    End Sub

    <Fact>
    Public Sub DateCellsEditedWithThePicker()
        Dim typ = NewEbbTyp()
        Dim ebb = NewEbbOnProperty(typ)
        Dim area = Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 1, "ebb_id", ebb, "menge", 250.0, "datumvon", "202001010000")
        ' The first row has no end date and the second has one. The dialog sets the first's end
        ' date and clears the second's.
        Dim height = Insert("t_em_zuw_bezgr_ebb", "id", "bezgr_id", 6, "ebb_id", ebb, "menge", 3.0, "datumvon", "202001010000", "datumbis", "202012310000")
        Dim pool = OpenPool()
        Dim cell As DataGridViewCell = Nothing
        ' Finally closes the pool even if the dialog fails. The database checks run after the pool
        ' has closed.
        Try
            Dim list = Field(Of DataGridView)(OpenView(Of ucEbbPool)(pool, NodeOf(Of EbbTypNode)(pool, typ)), "dgEbbPool")
            Using New Dialogs(DialogResult.OK, Sub(f)
                                                   Dim grid = Field(Of DataGridView)(f, "dgBezug")
                                                   ' The cell is kept so that its type can be checked
                                                   ' after the pool has closed.
                                                   cell = grid.Rows(0).Cells("colCalendarBis")
                                                   EditDate(grid, 0, Sub(picker) picker.Value = #12/31/2020#)
                                                   ' Delete in the picker clears the end date, which is
                                                   ' then stored as an empty string.
                                                   EditDate(grid, 1, Sub(picker) Invoke(picker, "OnKeyDown", New KeyEventArgs(Keys.Delete)))
                                                   ' Moving to another cell commits the last edit
                                                   ' before the form is finished.
                                                   grid.CurrentCell = grid.Rows(0).Cells("colMenge")
                                                   Field(Of Button)(f, "cmdAbschliessen").PerformClick()
                                               End Sub)
                ClickCell(list, "colCnt", RowOf(list, "colEbbId", ebb))
            End Using
        Finally
            Close(pool)
        End Try
        ' The end-date column holds CalendarCell, whose editing control EditDate casts to a
        ' DateTimePicker.
        Assert.IsType(Of CalendarCell)(cell)
        Assert.Equal("202012310000", Scalar("select datumbis from t_em_zuw_bezgr_ebb where id = " & area))
        Assert.Equal("", Scalar("select datumbis from t_em_zuw_bezgr_ebb where id = " & height))
    End Sub

    ' The user clicks into a row's "Datum bis" cell, works the date picker and leaves the cell.
    Private Sub EditDate(grid As DataGridView, row As Integer, work As Action(Of DateTimePicker))
        grid.CurrentCell = grid.Rows(row).Cells("colCalendarBis")
        grid.BeginEdit(True)
        ' The cast fails if the column's editing control is not a DateTimePicker.
        work(DirectCast(grid.EditingControl, DateTimePicker))
        grid.EndEdit()
    End Sub

    <Fact>
    Public Sub NavPanel_KeepsButtonsForTheLastFiveViews()
        Dim typ = NewEbbTyp()
        ' Six buildings open six meter views. The toolbar ends at 12 items, 7 fixed plus 5 view
        ' buttons, while all six views stay in the panel.
        Dim ebbs = Enumerable.Range(1, 6).Select(Function(i) NewEbbOnProperty(typ)).ToList()
        Dim pool = OpenPool()
        For Each ebb In ebbs
            OpenView(Of ucZaehler)(pool, NodeOf(Of EbbNode)(pool, ebb))
        Next
        Dim toolbar = Field(Of ToolStrip)(Nav(pool), "toolNav")
        Assert.Equal(12, toolbar.Items.Count)
        Assert.Equal(6, Field(Of Panel)(Nav(pool), "panControls").Controls.Count)
        Close(pool)
    End Sub

End Class
