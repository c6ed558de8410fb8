Imports GarlaRen

' Master data as a user reaches it: EMMain's tree, the view a node shows, its grid and its cells.
Public Module MasterData

    Public ReadOnly ThreadErrors As New List(Of Exception)
    Private m_watching As Boolean

    ''' <summary>Starts collecting the failures of window messages and dialog handlers for this test.</summary>
    Public Sub Watch()
        If Not m_watching Then
            ' Mono ends the application on an exception in a window message; keep it for the test instead.
            AddHandler Application.ThreadException, Sub(s, e) ThreadErrors.Add(e.Exception)
            m_watching = True
        End If
        ThreadErrors.Clear()
    End Sub

    ''' <summary>EMMain for a writer, with the view of that tree node shown.</summary>
    Public Function OpenNode(nodeId As Integer, Optional ByRef main As EMMain = Nothing) As ucStammdaten
        Watch()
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

    ''' <summary>Types a value into a cell and leaves the row, as a user does; False when the grid refused it.</summary>
    Public Function EditCell(g As DataGridView, row As Integer, column As String, value As Object) As Boolean
        g.CurrentCell = g.Rows(row).Cells(column)
        Dim ok As Boolean
        If TypeOf g.CurrentCell Is DataGridViewTextBoxCell AndAlso g.BeginEdit(True) Then
            g.EditingControl.Text = Convert.ToString(value)
            ok = g.EndEdit()
        ElseIf TypeOf g.CurrentCell Is DataGridViewComboBoxCell AndAlso g.BeginEdit(True) Then
            ' The item with the value is chosen from the cell's list.
            Dim combo = DirectCast(g.EditingControl, ComboBox)
            If combo.DataSource Is Nothing Then combo.SelectedItem = value Else combo.SelectedValue = value
            ok = g.EndEdit()
        Else
            g.CurrentCell.Value = value
            ok = True
        End If
        If ok Then
            Dim item = TryCast(g.Rows(row).DataBoundItem, DataRowView)
            If item IsNot Nothing Then item.EndEdit()
        Else
            g.CancelEdit()
            g.EndEdit()
        End If
        Application.DoEvents()
        Return ok
    End Function

    ''' <summary>Fills the view's entry boxes (tbAdd, tbZweiteTb, tbAbk) and clicks "hinzufügen".</summary>
    Public Sub Add(view As ucStammdaten, Optional text As String = Nothing, Optional second As String = Nothing, Optional abk As String = Nothing)
        If text IsNot Nothing Then Field(Of TextBox)(view, "tbAdd").Text = text
        If second IsNot Nothing Then Field(Of TextBox)(view, "tbZweiteTb").Text = second
        If abk IsNot Nothing Then Field(Of TextBox)(view, "tbAbk").Text = abk
        Field(Of Button)(view, "cmdAdd").PerformClick()
        Application.DoEvents()
    End Sub

    Public Sub Save(view As ucStammdaten)
        Field(Of Button)(view, "cmdSave").PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' Dialogs whose handler may fail without leaving its window open: the failure is kept for
    ''' CloseMain and the window closed.
    ''' </summary>
    Public Function Answer(Optional result As DialogResult = DialogResult.OK, Optional onForm As Action(Of Form) = Nothing) As Dialogs
        Return New Dialogs(result, Sub(f) Safely(f, result, onForm))
    End Function

    ''' <summary>
    ''' Runs an action that opens modal windows while another modal window is being answered (a
    ''' timer does not tick again while its own tick runs): message boxes get the result, new
    ''' windows the handler; the messages are returned.
    ''' </summary>
    Public Function Inner(action As Action, Optional result As DialogResult = DialogResult.OK, Optional onForm As Action(Of Form) = Nothing) As List(Of String)
        Dim open = Application.OpenForms.Cast(Of Form)().ToList()
        Using d As New Dialogs(result, Sub(f) If Not open.Contains(f) Then Safely(f, result, onForm))
            action()
            Return d.Messages.ToList()
        End Using
    End Function

    Private Sub Safely(f As Form, result As DialogResult, onForm As Action(Of Form))
        Try
            If onForm Is Nothing Then f.DialogResult = result Else onForm(f)
        Catch ex As Exception
            ThreadErrors.Add(ex)
            f.Close()
        End Try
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
