' Builds a tree of EBB types and the EBBs under them from the database, and lets the user open
' views from it, add and delete EBBs, move nodes by drag and drop, check nodes for reports and
' search by text or EBB ID. On load, LoadKnoten clears every node cache and creates the root type
' node, then LoadTree queries types and EBBs, links each to its parent through m_EbbTypNodes and
' adds only the root to trvPool. When the group level is above 100, AuslesenEBBtypenUndEBBs first
' fills m_zuwEbbTypen, which LoadTree then uses as a filter on types. Every rebuild must call
' LoadKnoten before LoadTree, because LoadTree relies on the root node that LoadKnoten puts into
' m_EbbTypNodes. Checking nodes fills the shared ID dictionaries that FReport receives, and they
' are emptied when the last report window closes.
Imports TORTERIO.XMLStructure
Imports System.Windows.Forms
Imports TORTERIO
Imports TORTERIO.PlugInLib

Public Class ucEBBMain
    Inherits UserControlEx
    ''' <summary>
    ''' Security policy and data source are fixed per instance; every query below runs through
    ''' m_datasource.
    ''' </summary>
    Dim m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Type nodes keyed by typ_id, including the synthetic root with ID 1; LoadTree looks parents
    ''' up here by PID.
    ''' </summary>
    Dim m_EbbTypNodes As Dictionary(Of Integer, TreeNode) = New Dictionary(Of Integer, TreeNode)
    ''' <summary>
    ''' EBB nodes keyed by ebb_id; a second Add with the same ID throws, so LoadTree and
    ''' cmsAdd_Click avoid duplicates before adding.
    ''' </summary>
    Dim m_EbbNodes As Dictionary(Of Integer, TreeNode) = New Dictionary(Of Integer, TreeNode)
    Dim m_ParentNode As EbbTypNode
    Dim m_ParentID As Integer
    Dim m_classid As Integer

    ''' <summary>
    ''' Open report windows keyed by FReport.ID; the tree keeps its checkboxes for as long as this
    ''' holds any entry.
    ''' </summary>
    Dim m_ReportWindows As Dictionary(Of String, FReport) = New Dictionary(Of String, FReport)
    ''' <summary>
    ''' Nodes the user expanded while trvPool.Tag is Nothing; CloseReport expands them again after
    ''' the checkboxes are switched off.
    ''' </summary>
    Dim m_ExpandedNodes As List(Of TreeNode) = New List(Of TreeNode)

    Dim m_secPolicy As TORTERIO.DRARALIOSecurityPolicy
    Dim m_PluginManager As PlugInManager
    ''' <summary>
    ''' Shared across all instances: checked EBB IDs and type IDs mapped to the node's Name, filled
    ''' in AfterCheck, handed to each new FReport and cleared when the last report closes.
    ''' </summary>
    Public Shared m_listEbbIDs As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)
    Public Shared m_listEbbTypIDs As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

    ''' <summary>
    ''' Layout is suspended around the switch so the tree is laid out once after CheckBoxes changes.
    ''' </summary>
    Public Property ShowCheckboxes As Boolean
        Set(value As Boolean)
            trvPool.SuspendLayout()
            trvPool.CheckBoxes = value
            trvPool.ResumeLayout(False)
        End Set
        Get
            Return trvPool.CheckBoxes
        End Get
    End Property

    Public m_SeachEBBID As Integer
    Dim m_SearchNodes As List(Of TreeNode) = New List(Of TreeNode)
    ''' <summary>
    ''' Setting the ID restores the background of earlier hits and then marks every EbbNode below
    ''' each root whose ID equals the value.
    ''' </summary>
    Public Property SearchEBBID As Integer
        Get
            Return m_SeachEBBID
        End Get
        Set(value As Integer)
            m_SeachEBBID = value
            Dim treenode As TreeNode
            For Each treenode In m_SearchNodes
                treenode.BackColor = trvPool.BackColor
            Next
            ' Only descendants of each root are tested, which is enough because the root is a type
            ' node and only EbbNode entries can match.
            For Each rootNode As TreeNode In trvPool.Nodes
                SearchTreeEBBID(rootNode, value)
            Next

        End Set
    End Property

    ''' <summary>
    ''' The constructor wires the navigation events; the tree itself is filled only later, in the
    ''' Load handler.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal PluginManager As PlugInManager)
        InitializeComponent()
        m_datasource = ds
        ' The inherited policy for "Energiemanagement" is read once here; Berechtigung and
        ' LoadTree both depend on it.
        m_secPolicy = TORTERIO.DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_PluginManager = PluginManager
        trvPool.AllowDrop = True
        trvPool.HideSelection = False
        AddHandler trvPool.AfterCheck, AddressOf reportFensterReload
        AddHandler mainNav.OpenReport, AddressOf OpenReport
        AddHandler mainNav.RelaodTree, AddressOf ReloadTree
    End Sub

    ''' <summary>
    ''' Order matters: LoadKnoten resets caches and adds the root, LoadTree fills and attaches
    ''' nodes, and Berechtigung then applies write rights to drop and the report button.
    ''' </summary>
    Private Sub ucEBBMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            LoadKnoten()
            LoadTree()


            Berechtigung()

            FReport.Abgleich(m_datasource, False)
        Catch ex As Exception
            MsgBox("Fehler beim laden." & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Clears the node caches, the expansion list and the view, then registers the synthetic root
    ''' type; any exception here is swallowed, leaving LoadTree to work with whatever state remains.
    ''' </summary>
    Private Sub LoadKnoten()
        Try
            m_EbbNodes.Clear()
            m_EbbTypNodes.Clear()
            m_ExpandedNodes.Clear()
            trvPool.Nodes.Clear()
            ' The columns are untyped, so they hold strings; the row only supplies the root's data
            ' in the same shape as the database rows passed to other nodes.
            Dim table As DataTable = New DataTable
            table.Columns.Add("ID")
            table.Columns.Add("PID")
            table.Columns.Add("Name")
            table.Columns.Add("classid")

            Dim dr As DataRow = table.NewRow()
            dr("ID") = 1
            dr("PID") = 0
            dr("Name") = "EBB-Gebäudepool"
            dr("classid") = 4
            ' The root gets ID 1 and PID 0: LoadTree picks the node with PID 0 as m_ParentNode,
            ' and top-level type rows are created with parent 1, so they hang under it.
            Dim EbbRootNode As EbbTypNode = New EbbTypNode(1, 0, dr)
            m_EbbTypNodes.Add(EbbRootNode.ID, EbbRootNode)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Drop is allowed only with write rights, and the report button appears only when the group
    ''' level is at most 100 and write is allowed; any other combination hides it.
    ''' </summary>
    Private Sub Berechtigung()
        Try
            trvPool.AllowDrop = m_secPolicy.AllowWrite
            If m_secPolicy.GroupLevel <= 100 AndAlso m_secPolicy.AllowWrite Then
                mainNav.ShowBerichtsButton = True
            Else

                mainNav.ShowBerichtsButton = False
            End If
        Catch ex As Exception
            MsgBox("Fehler bei Berechtigung." & ex.Message)
        End Try

    End Sub

    Private Sub LoadTree()
        Try
            ' `len(typbezeichnung+'') > 0` drops both empty and NULL names, because NULL
            ' concatenated with '' stays NULL and its length never compares as greater than zero.
            Dim strSQL = "select typ_id,typbezeichnung as name,typkommentar,typgruppe,3 as classid from t_em_ebbtyp where len(typbezeichnung+'') > 0   order by typbezeichnung"
            Dim table As DataTable = m_datasource.RunQuery(strSQL)
            ' Above level 100 the allowed type IDs are collected first; otherwise m_zuwEbbTypen
            ' stays empty, and the `Count = 0` checks below then let every type through.
            If m_secPolicy.GroupLevel > 100 Then
                AuslesenEBBtypenUndEBBs()
            End If
            ' Caches each group name to the typ_id of the type bearing that name, so each group is
            ' looked up in the database at most once per load.
            Dim d_names As Dictionary(Of String, Integer) = New Dictionary(Of String, Integer)
            For Each row As DataRow In table.Rows
                ' A type whose name equals its group is a top-level group and is placed directly
                ' under the root (parent 1).
                If row("name").ToString = row("typgruppe").ToString Then
                    Dim ebbtypnode As EbbTypNode = New EbbTypNode(CType(row("TYP_ID"), Integer), 1, row)
                    If m_zuwEbbTypen.Count = 0 OrElse m_zuwEbbTypen.Contains(ebbtypnode.ID) Then
                        ' Add throws on a typ_id that is already present, which would end the
                        ' whole load in the outer catch.
                        m_EbbTypNodes.Add(ebbtypnode.ID, ebbtypnode)
                    End If
                Else
                    ' Resolves the parent by name: the type whose typbezeichnung equals this row's
                    ' typgruppe becomes the parent; when the lookup yields Nothing, the name is
                    ' not cached and the row falls to the root below.
                    If Not d_names.ContainsKey(row("typgruppe")) Then

                        Dim val = m_datasource.GetValue("select typ_id from t_em_ebbtyp where typbezeichnung='" & row("typgruppe").ToString.Replace("'", "''") & "'")
                        If val IsNot Nothing Then
                            d_names.Add(CType(row("typgruppe"), String), CType(val, Integer))
                        End If
                    End If
                    If d_names.ContainsKey(CType(row("typgruppe"), String)) Then

                        ' Example: a row with typ_id 7 and typgruppe "Schulen", where the type
                        ' named "Schulen" has typ_id 3, becomes EbbTypNode(7, 3, row) and later
                        ' hangs under node 3.
                        Dim ebbtypnode As EbbTypNode = New EbbTypNode(CType(row("typ_id"), Integer), d_names(CType(row("typgruppe"), String)), row)
                        If m_zuwEbbTypen.Count = 0 OrElse m_zuwEbbTypen.Contains(ebbtypnode.ID) Then
                            m_EbbTypNodes.Add(ebbtypnode.ID, ebbtypnode)
                        End If
                    Else
                        ' Groups that cannot be resolved by name are still shown, but directly
                        ' under the root.
                        Dim ebbtypnode As EbbTypNode = New EbbTypNode(CType(row("TYP_ID"), Integer), 1, row)
                        If m_zuwEbbTypen.Count = 0 OrElse m_zuwEbbTypen.Contains(ebbtypnode.ID) Then
                            m_EbbTypNodes.Add(ebbtypnode.ID, ebbtypnode)
                        End If
                    End If

                End If

            Next

            ' Each EBB's PID is its typ_id, so EBBs hang under their type; rows with an empty name
            ' or a set ausblenden flag are excluded, and liegids is a comma-separated list such as
            ' "12,15,".
            strSQL = "select distinct LIEGID,ebb.ebb_id ,'99999' + convert(nvarchar,ebb.ebb_id) as id, bezeichnung as name,typ_id as PID,30 as classid " & vbNewLine
            strSQL &= ",(select distinct LIEG_ID + ',' as [text()] from T_EM_EBB_RKV rkv where rkv.EBB_ID = ebb.EBB_ID for XML path('')) as liegids" & vbNewLine
            strSQL &= "from t_em_ebb ebb" & vbNewLine
            strSQL &= " where len(bezeichnung + '') > 0 and (ausblenden = 0 or ausblenden is null)" & vbNewLine
            strSQL &= "order by bezeichnung" & vbNewLine

            table = m_datasource.RunQuery(strSQL)
            ' Above level 100, an EBB is dropped when it has no liegid at all or when any one of
            ' its liegids is not readable; for example, "12,15," with 15 unreadable removes the
            ' row.
            If m_secPolicy.GroupLevel > 100 Then
                ' Rows are gathered first and removed after the loop, since Rows cannot change
                ' during For Each.
                Dim liste As ArrayList = New ArrayList
                For Each row As DataRow In table.Rows
                    ' A NULL list becomes an empty string, and Split then yields a single empty
                    ' element, which the next check treats as "no liegid".
                    Dim liegschaften = row("liegids").ToString.TrimEnd(",").Split(",")
                    If liegschaften.Count > 0 AndAlso liegschaften(0) <> String.Empty Then
                        For Each liegid As String In liegschaften
                            Dim secpol = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend("Energiemanagement", If(liegid, String.Empty))
                            If Not secpol.AllowRead Then
                                liste.Add(row)
                                Exit For
                            End If
                        Next
                    Else
                        liste.Add(row)
                    End If
                Next
                'Löschen der Einträge 
                For Each row As DataRow In liste
                    table.Rows.Remove(row)
                Next
            End If


            ' Keeps only the first row per ebb_id, so m_EbbNodes.Add cannot fail on a repeated ID
            ' coming from the query.
            Dim namelist As List(Of String) = New List(Of String)
            For Each row As DataRow In table.Rows

                If Not namelist.Contains(row("ebb_id")) Then
                    Dim EbbNode As EbbNode = New EbbNode(CType(row("ebb_id"), Integer), CType(row("pid"), Integer), row)
                    m_EbbNodes.Add(EbbNode.ID, EbbNode)
                    namelist.Add(row("ebb_id"))
                End If
            Next

            ' Links each type node under its parent; a type whose parent is missing or was
            ' filtered out is not attached and so never reaches the view.
            For Each pNode In m_EbbTypNodes.Values
                If CType(pNode, EbbTypNode).PID = 0 Then
                    m_ParentNode = CType(pNode, EbbTypNode)
                End If
                If m_EbbTypNodes.ContainsKey(CType(pNode, EbbTypNode).PID) Then
                    m_EbbTypNodes(CType(pNode, EbbTypNode).PID).Nodes.Add(pNode)
                End If

            Next

            ' EBBs whose type is not in m_EbbTypNodes, for example because it was filtered out,
            ' are not shown.
            For Each pNode In m_EbbNodes.Values
                Dim node = CType(pNode, EbbNode)
                If m_EbbTypNodes.ContainsKey(node.PID) Then
                    Try
                        m_EbbTypNodes(node.PID).Nodes.Add(node)
                    Catch ex As Exception
                    End Try

                End If

            Next
            ' Only the root goes into trvPool; every other node appears through the parent links
            ' built above.
            If m_ParentNode IsNot Nothing Then
                trvPool.Nodes.Add(m_ParentNode)
            End If

        Catch ex As Exception
            MsgBox("Fehler beim Laden des Baumes" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Type IDs the user may see; empty means no restriction in LoadTree.
    ''' </summary>
    Dim m_zuwEbbTypen As List(Of Integer) = New List(Of Integer)
    ''' <summary>
    ''' Lesen aller Ebbtypen und welche EBBs die der Nutzer sehen darf
    ''' </summary>
    Private Sub AuslesenEBBtypenUndEBBs()
        ' Both lists are rebuilt from scratch on each call.
        Try
            m_zuwEbbTypen.Clear()
            m_zuwEbbIds.Clear()
            ' This query does not filter on ausblenden, so a type stays visible when any readable
            ' EBB, hidden ones included, belongs to it; the inner join skips EBBs without a
            ' matching type.
            Dim mistr As String = "SELECT t_em_ebb.typ_id,t_em_ebb.ebb_id,typgruppe,bezeichnung,strasse, plz + ' / ' + ort as adresse ,ausblenden,"
            mistr &= vbNewLine
            mistr &= "(select distinct LIEG_ID+ ',' as [text()] from T_EM_EBB_RKV rkv where rkv.EBB_ID = T_EM_EBB.EBB_ID FOR XML path('') ) as liegids" & vbNewLine
            mistr &= "FROM T_EM_EBB inner join T_EM_EBBTYP  on T_EM_EBB.TYP_ID=T_EM_EBBTYP.TYP_ID " & vbNewLine
            mistr &= "ORDER BY ausblenden,T_EM_EBBTYP.TYPBEZEICHNUNG,BEZEICHNUNG"
            Dim table = m_datasource.RunQuery(mistr)

            ' Same read rule as in LoadTree: an EBB without liegids, or with any unreadable
            ' liegid, is removed.
            Dim liste As ArrayList = New ArrayList
            For Each row As DataRow In table.Rows
                Dim liegschaften = row("liegids").ToString.TrimEnd(",").Split(",")
                If liegschaften.Count > 0 AndAlso liegschaften(0) <> String.Empty Then
                    For Each liegid As String In liegschaften
                        Dim secpol = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend("Energiemanagement", If(liegid, String.Empty))
                        If Not secpol.AllowRead Then
                            liste.Add(row)
                            Exit For
                        End If
                    Next
                Else
                    liste.Add(row)
                End If
            Next
            'Löschen der Einträge 
            For Each row As DataRow In liste
                table.Rows.Remove(row)
            Next
            ' Each remaining EBB adds its type once, and EBBTypenRekursion adds the ancestor group
            ' types, so the whole chain up to the top survives the filter in LoadTree.
            For Each row As DataRow In table.Rows
                If Not m_zuwEbbTypen.Contains(CType(row("typ_ID"), Integer)) Then
                    m_zuwEbbTypen.Add(CType(row("typ_id"), Integer))
                    EBBTypenRekursion(CType(row("typ_id"), Integer))
                End If
                If Not m_zuwEbbIds.Contains(CType(row("ebb_id"), Integer)) Then
                    m_zuwEbbIds.Add(CType(row("ebb_id"), Integer))
                End If
            Next
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucEBBMain), "Fehler " & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Walks up the group chain: if a type's name differs from its group, the type named by the
    ''' group is added and the walk continues from it; it stops at a type whose name equals its
    ''' group. Example: 7 (group "Schulen") leads to 3 "Schulen" (group "Schulen"), where it stops.
    ''' The return value is Nothing.
    ''' </summary>
    Private Function EBBTypenRekursion(ByVal Typ_id As Integer)
        Try
            Dim table As DataTable = m_datasource.RunQuery("select * from t_em_ebbtyp where typ_id=" & Typ_id)
            ' A missing type row makes Rows(0) throw; the exception is logged and the walk ends
            ' there.
            If table.Rows(0)("typbezeichnung") <> table.Rows(0)("typgruppe") Then
                Dim strSQL = "select * from t_em_ebbtyp where typbezeichnung='" & table.Rows(0)("typgruppe").ToString.Replace("'", "''") & "'"
                Dim table_ebbtyp As DataTable = m_datasource.RunQuery(strSQL)
                If Not m_zuwEbbTypen.Contains(CType(table_ebbtyp.Rows(0)("typ_id"), Integer)) Then
                    m_zuwEbbTypen.Add(CType(table_ebbtyp.Rows(0)("typ_id"), Integer))

                End If
                EBBTypenRekursion(CType(table_ebbtyp.Rows(0)("typ_id"), Integer))
            Else
                If Not m_zuwEbbTypen.Contains(CType(table.Rows(0)("typ_id"), Integer)) Then
                    m_zuwEbbTypen.Add(CType(table.Rows(0)("typ_id"), Integer))

                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucEBBMain), "Fehler " & ex.Message, ex)
        End Try

        Return Nothing
    End Function

    ''' <summary>
    ''' Descends into nodes that have children; a childless EbbTypNode is gathered in l_delete and
    ''' removed only after the loop, because the collection cannot change during For Each.
    ''' </summary>
    Private Sub LeereKnotenEntfernen(ByVal trv As TreeNodeCollection)
        Try

            Dim l_delete As ArrayList = New ArrayList
            For Each _trvNode As TreeNode In trv
                If _trvNode.Nodes.Count > 0 Then
                    LeereKnotenEntfernen(_trvNode.Nodes)
                Else
                    If _trvNode.GetType.Name = "EbbTypNode" Then
                        l_delete.Add(_trvNode)

                    End If
                    LeereKnotenEntfernen(_trvNode.Nodes)
                End If
            Next
            For Each node As TreeNode In l_delete
                trvPool.Nodes.Remove(node)
            Next
        Catch ex As Exception
            MsgBox("Fehler " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' Expansion is recorded only while Tag is Nothing, so the re-expansion replayed in CloseReport
    ''' does not add entries twice.
    ''' </summary>
    Private Sub trvPool_AfterExpand(sender As Object, e As TreeViewEventArgs) Handles trvPool.AfterExpand

        If trvPool.Tag Is Nothing Then
            m_ExpandedNodes.Add(e.Node)
        End If
    End Sub

    ''' <summary>
    ''' Collapses are ignored while CloseReport has Tag set, so switching off the checkboxes there
    ''' does not empty the list.
    ''' </summary>
    Private Sub trvPool_AfterCollapse(sender As Object, e As TreeViewEventArgs) Handles trvPool.AfterCollapse
        If trvPool.Tag Is Nothing Then
            m_ExpandedNodes.Remove(e.Node)
        End If
    End Sub


    ''' <summary>
    ''' True while SelectOnly moves the selection, so AfterSelect opens no view for it.
    ''' </summary>
    Dim m_SelectOnly As Boolean

    ''' <summary>
    ''' Selects the node without opening its view: context menu, drag hover and search hits.
    ''' </summary>
    Private Sub SelectOnly(ByVal node As TreeNode)
        ' AfterSelect runs synchronously inside the SelectedNode setter, so it sees the flag set,
        ' and the flag can be reset right after.
        m_SelectOnly = True
        trvPool.SelectedNode = node
        m_SelectOnly = False
    End Sub

    ''' <summary>
    ''' Keyboard and code-driven selections open a view here: a type node pushes a ucEbbPool and an
    ''' EBB node pushes a ucZaehler onto mainNav.
    ''' </summary>
    Private Sub trvPool_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trvPool.AfterSelect
        ' A click opens its view in NodeMouseClick.
        If e.Action = TreeViewAction.ByMouse OrElse m_SelectOnly Then Exit Sub
        If TypeOf e.Node Is EbbTypNode Then
            Dim main As ucEbbPool = New ucEbbPool(m_datasource, (CType(e.Node, EbbTypNode)).ID, m_PluginManager, Me)
            main.Text = e.Node.Text
            mainNav.AddToStack(main)
        ElseIf TypeOf e.Node Is EbbNode Then
            Dim main As ucZaehler = New ucZaehler(m_datasource, (CType(e.Node, EbbNode)).ID, (CType(e.Node, EbbNode)).Name, m_PluginManager)
            main.Text = e.Node.Text
            mainNav.AddToStack(main)
        End If

    End Sub


    ''' <summary>
    ''' A right-click shows the menu only with write rights, enabling Add for type nodes and Delete
    ''' for EBB nodes; a left-click opens the node's view.
    ''' </summary>
    Private Sub trvPool_NodeMouseClick(ByVal sender As Object, ByVal e As TreeNodeMouseClickEventArgs) Handles trvPool.NodeMouseClick
        Try
            If e.Button = MouseButtons.Right AndAlso TypeOf e.Node Is EbbTypNode Then
                If m_secPolicy.AllowWrite Then
                    ' The node is selected after the menu is shown, because cmsAdd_Click and
                    ' cmsDel_Click read trvPool.SelectedNode; SelectOnly keeps that selection from
                    ' opening a view.
                    cms.Show(trvPool, e.X, e.Y + 5)
                    Dim node As EbbTypNode = CType(e.Node, EbbTypNode)
                    SelectOnly(e.Node)
                    cmsAdd.Enabled = True
                    cmsDel.Enabled = False
                End If
            ElseIf e.Button = MouseButtons.Right AndAlso TypeOf e.Node Is EbbNode Then
                If m_secPolicy.AllowWrite Then
                    cms.Show(trvPool, e.X, e.Y + 5)
                    Dim node As EbbNode = CType(e.Node, EbbNode)
                    SelectOnly(e.Node)
                    cmsAdd.Enabled = False
                    cmsDel.Enabled = True
                End If
            ElseIf e.Button = MouseButtons.Left AndAlso TypeOf e.Node Is EbbNode Then
                Dim main As ucZaehler = New ucZaehler(m_datasource, (CType(e.Node, EbbNode)).ID, (CType(e.Node, EbbNode)).Name, m_PluginManager)
                main.Text = e.Node.Text
                mainNav.AddToStack(main)
            ElseIf e.Button = MouseButtons.Left AndAlso TypeOf e.Node Is EbbTypNode Then
                Dim main As ucEbbPool = New ucEbbPool(m_datasource, (CType(e.Node, EbbTypNode)).ID, m_PluginManager, Me)
                main.Text = e.Node.Text
                mainNav.AddToStack(main)
            End If
        Catch ex As Exception

            MsgBox("Fehler beim Einblenden des Menüs", MsgBoxStyle.Critical)
        End Try

    End Sub

    ''' <summary>
    ''' Adds an EBB under the selected type through FAddEbbPool; only a Yes result changes the tree.
    ''' </summary>
    Private Sub cmsAdd_Click(sender As Object, e As EventArgs) Handles cmsAdd.Click
        Try
            Dim n As EbbTypNode = CType(trvPool.SelectedNode, EbbTypNode)
            Dim f As FAddEbbPool = New FAddEbbPool(m_datasource, n.ID, StatusEbbPool.neu)
            f.Icon = ucStammdaten.GetPlugInIcon()
            f.StartPosition = FormStartPosition.CenterParent
            Dim result As DialogResult = f.ShowDialog()
            f.Dispose()
            ' The dialog is disposed first, but its result is already held in the local variable.
            If result = DialogResult.Yes Then
                ' The EBB with the highest ebb_id for the type is taken as the new one: with IDs
                ' 10, 14 and 21, a node for 21 is appended under the type and registered in
                ' m_EbbNodes.
                Dim str As String = "select *,bezeichnung as name from t_em_ebb where typ_id=" & n.ID & " order by ebb_id"
                Dim table As DataTable = m_datasource.RunQuery(str)
                If table.Rows.Count > 0 Then
                    Dim dr As DataRow = table.Rows(table.Rows.Count - 1)
                    Dim EbbNode As EbbNode = New EbbNode(CType(dr("ebb_id"), Integer), n.ID, dr)

                    m_EbbTypNodes(n.ID).Nodes.Add(EbbNode)
                    m_EbbNodes.Add(EbbNode.ID, EbbNode)
                Else
                    ' If no EBB is found for the type, the tree is rebuilt completely and the node
                    ' is looked up again by the former text.
                    Dim cNode As String = trvPool.SelectedNode.Text
                    LoadKnoten()
                    LoadTree()
                    trvPool.SelectedNode = trvPool.Nodes.Find(cNode, True)(0)
                    trvPool.SelectedNode.Expand()
                End If
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucEBBMain), "Fehler beim hinzufügen eines Knoten " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes only EBB nodes, and only after confirmation; the database row goes first, and then
    ''' the tree is rebuilt.
    ''' </summary>
    Private Sub cmsDel_Click(sender As Object, e As EventArgs) Handles cmsDel.Click
        Try
            If trvPool.SelectedNode.GetType.Name = "EbbNode" Then
                If MsgBox("Wollen Sie die Einträge wirklich löschen?", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' The parent's text is taken before the rebuild, because LoadKnoten discards
                    ' the old node objects.
                    Dim parenttext As String = trvPool.SelectedNode.Parent.Text
                    Dim n As EbbNode = CType(trvPool.SelectedNode, EbbNode)
                    Dim strSQL As String = "delete from t_em_ebb where ebb_id=" & n.ID
                    m_datasource.ExcecuteNonQuery(strSQL)
                    If Not trvPool.SelectedNode Is Nothing AndAlso m_EbbTypNodes.ContainsKey(n.PID) Then
                        m_EbbTypNodes(n.PID).Nodes.Remove(n)
                    End If
                    LoadKnoten()
                    LoadTree()

                    trvPool.SelectedNode = trvPool.Nodes.Find(parenttext, True)(0)
                    trvPool.SelectedNode.Expand()
                End If
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Löschen eines Knoten", MsgBoxStyle.Critical)
        End Try

    End Sub


    ''' <summary>
    ''' DragEnter, DragOver and DragDrop look the dragged node up under the formats GarlaRen.EbbNode
    ''' and GarlaRen.EbbTypNode.
    ''' </summary>
    Sub trvPool_ItemDrag(ByVal sender As Object, ByVal e As ItemDragEventArgs) Handles trvPool.ItemDrag
        ' Set the drag node and initiate the DragDrop
        DoDragDrop(e.Item, DragDropEffects.Move)
    End Sub


    ''' <summary>
    ''' Only those two formats get the Move effect; anything else is refused.
    ''' </summary>
    Sub trvPool_DragEnter(ByVal sender As Object, ByVal e As DragEventArgs) Handles trvPool.DragEnter
        ' Check for the custom TreeNode format. 

        If e.Data.GetDataPresent("GarlaRen.EbbNode", True) OrElse e.Data.GetDataPresent("GarlaRen.EbbTypNode", True) Then
            e.Effect = DragDropEffects.Move
        Else
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Hovering over a type node selects it without opening a view; DragDrop later uses that
    ''' selection as the target.
    ''' </summary>
    Sub trvPool_DragOver(ByVal sender As Object, ByVal e As DragEventArgs) Handles trvPool.DragOver
        ' Check for the custom TreeNode format. 
        If e.Data.GetDataPresent("GarlaRen.EbbNode", True) OrElse e.Data.GetDataPresent("GarlaRen.EbbTypNode", True) Then

            ' Select the node at the current mouse pointer location. 

            Dim selectedNode As TreeView = CType(sender, TreeView)
            Dim p As Point = CType(sender, TreeView).PointToClient(New Point(e.X, e.Y))
            Dim targetNode As EbbTypNode
            ' Hovering over an EBB node leaves the effect as it was, since only type nodes can
            ' receive a drop.
            If TypeOf selectedNode.GetNodeAt(p) Is EbbTypNode Then

                targetNode = CType(selectedNode.GetNodeAt(p), EbbTypNode)

                ' Prevent dropping a Node on itself or any child Node.
                If selectedNode IsNot targetNode Then

                    SelectOnly(targetNode)

                    Dim movingNode As TreeNode = CType(e.Data.GetData("GarlaRen.EbbNode"), TreeNode)
                    If movingNode Is Nothing Then movingNode = CType(e.Data.GetData("GarlaRen.EbbTypNode"), TreeNode)
                    ' Walks up from the target; if the moving node is met, the drop would go into
                    ' itself or its own subtree and is refused. Example: dragging type 3 over its
                    ' child 7 meets 3 on the way up.
                    While targetNode IsNot Nothing

                        If targetNode Is movingNode Then
                            'não passou no teste... cancela
                            e.Effect = DragDropEffects.None
                            Exit Sub
                        End If
                        targetNode = CType(targetNode.Parent, EbbTypNode)
                    End While
                End If
                ' Can move the Node if the mouse pointer is not hovering over a child of the moving Node or the moving Node itself. 
                e.Effect = DragDropEffects.Move
            End If

        End If

    End Sub


    ''' <summary>
    ''' The target is the node selected during DragOver, not the node under the pointer at drop
    ''' time.
    ''' </summary>
    Sub trvPool_DragDrop(ByVal sender As Object, ByVal e As DragEventArgs) Handles trvPool.DragDrop
        ' check for the custom TreeNode format 
        If MsgBox("Wollen Sie den Ebb-Bereich wirklich verschieben? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
            If e.Data.GetDataPresent("GarlaRen.EbbNode", True) OrElse e.Data.GetDataPresent("GarlaRen.EbbTypNode", True) Then
                Dim selectedNode As TreeView = CType(sender, TreeView)

                'Source
                Dim IsEBBTypNode As Boolean = False
                Dim movingNode As TreeNode = CType(e.Data.GetData("GarlaRen.EbbNode"), TreeNode)
                If movingNode Is Nothing Then
                    IsEBBTypNode = True
                    movingNode = CType(e.Data.GetData("GarlaRen.EbbTypNode"), TreeNode)
                Else
                    IsEBBTypNode = False
                End If
                'Target
                Dim targetNode As TreeNode = selectedNode.SelectedNode
                ' Only a type node can take the drop; the node is moved in the view first, and
                ' then the database is updated.
                If targetNode.GetType.Name = "EbbTypNode" Then
                    'Remove source from tree
                    movingNode.Remove()
                    'Insert move node as a child of the target node

                    If targetNode Is Nothing Then
                        selectedNode.Nodes.Add(movingNode)
                    Else
                        targetNode.Nodes.Add(movingNode)
                        Dim strSql = ""
                        If IsEBBTypNode = True Then
                            ' A moved type stores the target's Name as typgruppe, and LoadTree
                            ' resolves typgruppe by typbezeichnung, so the next load places it
                            ' under the same parent.
                            strSql = "update t_em_ebbtyp set typgruppe='" & CType(targetNode, EbbTypNode).Name.Replace("'", "''") & "' where typ_id =" & CType(movingNode, EbbTypNode).ID

                        Else
                            ' A moved EBB gets the target type's ID as typ_id, which LoadTree uses
                            ' as its PID.
                            strSql = "update t_em_ebb set typ_id=" & CType(targetNode, EbbTypNode).ID & " where ebb_id =" & CType(movingNode, EbbNode).ID
                        End If


                        m_datasource.ExcecuteNonQuery(strSql)
                        Me.DialogResult = DialogResult.OK

                    End If
                    movingNode.EnsureVisible()
                    selectedNode.SelectedNode = movingNode
                End If
            End If
        End If

    End Sub

    Private Sub reportFensterReload(ByVal sender As Object, ByVal e As TreeViewEventArgs)

    End Sub

    ''' <summary>
    ''' Keeps the shared dictionaries in step with the checkboxes, keyed by node ID; a repeated
    ''' check is ignored, and unchecking an ID that is absent does nothing.
    ''' </summary>
    Private Sub trvPool_AfterCheck(ByVal sender As Object, ByVal e As TreeViewEventArgs) Handles trvPool.AfterCheck
        Try
            If e.Node.GetType.Name = "EbbTypNode" Then
                Dim n As EbbTypNode = CType(e.Node, EbbTypNode)
                If e.Node.Checked Then
                    ' Any node that is not an EbbTypNode is treated as an EbbNode; a failed cast
                    ' is swallowed.
                    If Not m_listEbbTypIDs.ContainsKey(n.ID) Then
                        m_listEbbTypIDs.Add(n.ID, e.Node.Name)
                    End If
                Else
                    m_listEbbTypIDs.Remove(n.ID)
                End If

            Else
                Dim n As EbbNode = CType(e.Node, EbbNode)
                If e.Node.Checked Then
                    If Not m_listEbbIDs.ContainsKey(n.ID) Then
                        m_listEbbIDs.Add(n.ID, e.Node.Name)
                    End If
                Else
                    m_listEbbIDs.Remove(n.ID)
                End If
            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' The report receives the shared dictionaries and is registered by its ID, and closing it
    ''' leads to CloseReport.
    ''' </summary>
    Private Sub OpenReport(ByVal sender As Object, e As EventArgs)
        Dim f_report As New FReport(m_datasource, m_listEbbIDs, m_listEbbTypIDs)
        f_report.Dock = DockStyle.Fill
        m_ReportWindows.Add(f_report.ID, f_report)
        AddHandler f_report.FormClosed, AddressOf CloseReport
        f_report.Show()
        ' Checkboxes are switched on so that nodes can be chosen for the report.
        trvPool.CheckBoxes = True


    End Sub

    ''' <summary>
    ''' Once the last report closes, the checkbox mode is left and the selection dictionaries are
    ''' emptied.
    ''' </summary>
    Private Sub CloseReport(sender As Object, e As FormClosedEventArgs)
        Dim report As FReport = sender
        If m_ReportWindows.ContainsKey(report.ID) Then
            m_ReportWindows.Remove(report.ID)
        End If
        If m_ReportWindows.Count = 0 Then

            ' Tag is set before CheckBoxes changes and cleared only after the replay, so the
            ' expand and collapse handlers leave m_ExpandedNodes unchanged meanwhile.
            trvPool.Tag = "CHECK"
            trvPool.CheckBoxes = False
            For Each treenode As TreeNode In m_ExpandedNodes
                treenode.Expand()
            Next
            trvPool.Tag = Nothing
            m_listEbbIDs.Clear()
            m_listEbbTypIDs.Clear()

        End If

    End Sub

    ''' <summary>
    ''' Rebuilds the tree and tries to restore the selection; if nothing was selected or no match is
    ''' found, nothing is selected.
    ''' </summary>
    Private Sub ReloadTree()
        ' The text is captured before LoadKnoten, which clears the tree.
        Dim cNode As String = If(trvPool.SelectedNode Is Nothing, "", trvPool.SelectedNode.Text)
        LoadKnoten()
        LoadTree()
        If cNode = "" Then Return
        Dim nodes As TreeNode() = trvPool.Nodes.Find(cNode, True)
        If nodes.Length = 0 Then Return
        Dim treenode As TreeNode = nodes(0)
        trvPool.SelectedNode = treenode
        trvPool.SelectedNode.Expand()
    End Sub

    ''' <summary>
    ''' EBB IDs readable by the user, filled together with m_zuwEbbTypen.
    ''' </summary>
    Dim m_zuwEbbIds As List(Of Integer) = New List(Of Integer)

    ''' <summary>
    ''' Clears earlier highlighting and then searches in up to four passes, stopping at the first
    ''' pass with a hit: exact, "text*", "*text" and "*text*".
    ''' </summary>
    Private Sub imgSearch_Click(sender As Object, e As EventArgs) Handles imgSearch.Click
        Try
            If tbSearch.Text <> String.Empty Then
                trvPool.BeginUpdate()
                For Each treenode As TreeNode In m_SearchNodes
                    treenode.BackColor = trvPool.BackColor
                Next
                m_SearchNodes.Clear()
                Dim nFound As Integer = 0
                Dim Durchlauf As Integer = 1
                Dim SearchString = tbSearch.Text
                ' Example: "schul" finds nothing exactly, so the second pass tries "schul*" and
                ' matches "Schule Nord". Characters such as ?, # and [ in the input act as Like
                ' pattern characters.
                While nFound = 0 AndAlso Durchlauf <= 4
                    For Each TreeNode As TreeNode In trvPool.Nodes
                        nFound += SearchTree(TreeNode, SearchString)
                    Next
                    Durchlauf += 1
                    If nFound = 0 Then
                        ' Durchlauf has already been increased here, so 2 prepares the second
                        ' pass, 3 the third, and any higher value the contains-pattern.
                        If Durchlauf = 2 Then
                            SearchString = tbSearch.Text & "*"
                        ElseIf Durchlauf = 3 Then
                            SearchString = "*" & tbSearch.Text
                        Else
                            SearchString = "*" & tbSearch.Text & "*"
                        End If
                    End If
                End While
                trvPool.EndUpdate()
            Else
                ' With an empty box, the search only removes the earlier highlighting.
                For Each treenode As TreeNode In m_SearchNodes
                    treenode.BackColor = trvPool.BackColor
                Next
                m_SearchNodes.Clear()


            End If
        Catch ex As Exception
            LogHandler.LogError(GetType(ucEBBMain), "Fehler beim Suchen." & vbNewLine & ex.Message, ex)
        End Try

    End Sub

    ''' <summary>
    ''' Enter runs the same search as the button.
    ''' </summary>
    Private Sub tbSearch_KeyDown(sender As Object, e As KeyEventArgs) Handles tbSearch.KeyDown
        If e.KeyCode = Keys.Enter Then
            imgSearch_Click(Me, Nothing)
        End If
    End Sub

    ''' <summary>
    ''' Depth-first: a node's descendants are searched before the node itself, and the node passed
    ''' in is not tested. Every hit is highlighted, expanded and selected in turn, so the last one
    ''' processed stays selected. Returns the number of hits, or 0 after a logged error.
    ''' </summary>
    Private Function SearchTree(ByVal ParentNode As TreeNode, ByVal SearchText As String) As Integer
        Try
            Dim Weiter As Boolean = True
            Dim Count As Integer = 0
            For Each Node As TreeNode In ParentNode.Nodes
                If Node.Nodes.Count > 0 Then
                    Count += SearchTree(Node, SearchText)
                End If
                Dim Found As Boolean = False
                ' Both sides are lowercased, so the Like match ignores case.
                If Node.Text.ToLower Like SearchText.ToLower Then
                    Found = True
                End If
                If Found = True Then
                    Count += 1
                    Call ColorSearchNode(Node)

                    ' The hit is expanded so that its children are visible as well.
                    If Not Node.IsExpanded Then Node.Expand()
                    If Weiter = True Then
                        SelectOnly(Node)
                        Node.EnsureVisible()
                    End If
                End If

            Next
            Return Count

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucEBBMain), "Fehler in SearchTree " & vbNewLine & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' Remembers the node so the next search can restore its background colour.
    ''' </summary>
    Private Sub ColorSearchNode(ByVal Node As TreeNode)
        m_SearchNodes.Add(Node)
        Node.BackColor = Color.LightGreen
        Node.EnsureVisible()
    End Sub


    ''' <summary>
    ''' Same depth-first walk as SearchTree, but only EbbNode entries are compared, by ID and not by
    ''' text.
    ''' </summary>
    Private Function SearchTreeEBBID(ByVal ParentNode As TreeNode, ByVal SearchEBBID As String) As Integer
        Try
            Dim Weiter As Boolean = True
            Dim Count As Integer = 0
            For Each Node As TreeNode In ParentNode.Nodes
                If Node.Nodes.Count > 0 Then
                    Count += SearchTreeEBBID(Node, SearchEBBID)
                End If
                Dim Found As Boolean = False
                If Node.GetType.Name = "EbbNode" Then
                    ' The ID is passed as a string and compared with the integer ID through the
                    ' language's implicit conversion.
                    If CType(Node, EbbNode).ID = SearchEBBID Then

                        Found = True
                    End If
                    If Found = True Then
                        Count += 1
                        Call ColorSearchNode(Node)

                        If Not Node.IsExpanded Then Node.Expand()
                        If Weiter = True Then
                            trvPool.SelectedNode = Node
                            Node.EnsureVisible()
                        End If
                    End If


                End If

            Next
            Return Count

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucEBBMain), "Fehler in SearchTree " & vbNewLine & ex.Message, ex)
        End Try

    End Function

End Class
