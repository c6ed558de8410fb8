' Hosts the energy-management plug-in. On load it checks the user's rights, then either builds a
' fixed navigation tree in trv1 or opens the building pool view directly in the right split panel.
' Tree selections swap ucStammdaten, ucBehFlaechenZuw or ucEBBMain controls into splMain.Panel2,
' and each switch first asks ucStammdaten.DarfgewechseltWerden so that unsaved edits are not
' dropped. The tree is built in two steps that must run in order: LoadTreeStruktur fills m_dt with
' ID and parent rows, and LoadTreeDaten turns those rows into linked EbbNode objects. Shared
' helpers for validation, dates, grid sizing and SQL lookups can be called without an instance.
' Several context-menu handlers rewrite article, tariff and price areas directly in the database.
Imports TORTERIO.PlugInLib
Imports TORTERIO.XMLStructure
Imports TORTERIO.BLL
Imports TORTERIO.TORTERIO_Theming
Imports TORTERIO
Imports TORTERIO.TORTERIO_Theming.Themes

'Hauptformular der                       Energieverwaltung, 
'wird initial aufgerufen, 
'enthält den Tree mit Navigationsmenü der einzelnen Energie-Bereiche
''' <summary>
''' Entry control of the plug-in. The plug-in and its security settings are both registered under
''' ProvidedName.
''' </summary>
<PlugInInfo(EMMain.ProvidedName, Enabled:=True, Description:=EMMain.ProvidedName, Frame:=False),
SecurityInfo(EMMain.ProvidedName)>
Public Class EMMain
    Inherits AbstractPlugInUC

    ''' <summary>
    ''' Data source named by My.Settings.DataSource. It is resolved once in the constructor and
    ''' passed to every child control, report window and query in this class.
    ''' </summary>
    Private m_ds As TORTERIODataSource
    ''' <summary>
    ''' Rights looked up for ProvidedName. AllowWrite and GroupLevel decide the start view in Load,
    ''' and AllowWrite also decides whether cmdPoolUC can close the pool view again.
    ''' </summary>
    Private m_SecPolicy As DRARALIOSecurityPolicy    'Security Objekt 

    ''' <summary>
    ''' Flat node table with the columns ID, PID, Name and ClassID. Each column is added without a
    ''' type, so it holds strings. LoadTreeStruktur fills it, and LoadTreeDaten converts the values
    ''' back with CInt.
    ''' </summary>
    Dim m_dt As New DataTable               'daten für Treenodes-Struktur
    Dim m_dt_Daten As DataTable             ' tree daten anzeige, aktuell nicht benuzt
    ''' <summary>
    ''' Nodes keyed by their ID so that each child can find its parent through PID. A repeated ID
    ''' makes Add throw inside the Try of LoadTreeDaten, and the catch there ends the build before
    ''' the root is added to trv1.
    ''' </summary>
    Dim m_fmsNodes As New Dictionary(Of Integer, EbbNode)
    ''' <summary>
    ''' Root of the tree, which is the node whose PID is 0. If several nodes have PID 0, the last
    ''' one visited in the dictionary is kept.
    ''' </summary>
    Dim m_ParentNode As EbbNode

    ''' <summary>
    ''' Set in Load from Me.PlugInManager. Each child control or window receives the value this
    ''' field holds at the moment it is created.
    ''' </summary>
    Private m_pluginmanager As PlugInLib.PlugInManager



    ''' <summary>
    ''' One key used for the plug-in attribute, the security lookup, the header title, the document
    ''' category name and the root node label.
    ''' </summary>
    Public Const ProvidedName As String = "Energiemanagement"        'Provided skey

    ''' <summary>
    ''' Security keys published for other parts of the plug-in. No code in this class reads them.
    ''' </summary>
    Public Const ProvidedNameArtikelaufsummierung As String = "EnergiemanagementArtikelaufsummierung"        'Provided skey
    Public Const ProvidedNameNurDokumente As String = "EnergiemanagementNurDokumente"        'Provided skey
    ''' <summary>
    ''' Open report windows keyed by FReport.ID, shared by all EMMain instances. cmdReport_Click
    ''' adds entries and DeleteFreport removes them, and the count decides whether the pool view
    ''' shows check boxes.
    ''' </summary>
    Public Shared m_ReportCount As New Dictionary(Of String, FReport)


    ''' <summary>
    ''' Document category registered in Load. The word item IDs below are numbered within this
    ''' category in steps of 10.
    ''' </summary>
    Public Const DOC_CAT As Integer = 1850
    Public Const DOC_WID_ITEM_Energietraeger As Integer = 10
    Public Const DOC_WID_ITEM_Versorger As Integer = 20
    Public Const DOC_WID_ITEM_Artikel As Integer = 30
    Public Const DOC_WID_ITEM_Tarifmodell As Integer = 40
    Public Const DOC_WID_ITEM_Bezugsgroessen As Integer = 50
    Public Const Doc_WID_ITEM_EBB As Integer = 60
    Public Const Doc_WID_ITEM_Zaehler As Integer = 70
    Public Const Doc_WID_ITEM_VerbrauchJahr As Integer = 80

    ''' <summary>
    ''' Stored procedure that btnPreisCalc_Click calls with one parameter, Jahr.
    ''' </summary>
    Public Const m_ProcedureEMUpdatePrices As String = "[dbo].[spEMUpdatePrices]"

    Public Sub New()
        ' The security policy and data source are resolved here, before Load runs, so every
        ' handler can use them.
        MyBase.New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        ' Sicherheitsobjekt holen
        m_SecPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy(ProvidedName)
        ' Datenquelle ermitteln
        m_ds = XMLProject.ActiveProject.GetDataSource(My.Settings.DataSource)

    End Sub

    ''' <summary>
    ''' beim laden 
    ''' rechtebehandlung, 
    ''' baum aufbauen 
    ''' ribbons 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub EMMain_Load(sender As Object, e As System.EventArgs) Handles Me.Load
        ' Load picks the start view by rights: write access with GroupLevel up to 100 gets the
        ' navigation tree, while write access above 100 and read-only access open the building
        ' pool straight away. Any exception ends Load with an error message, and the steps after
        ' the failing one do not run.
        Try
            ' The header is built first, so the title and the help button appear even when a later
            ' step in Load throws.
            LoadHeader()
            ' Takes the window icon from the shared helper of ucStammdaten and sets it on the
            ' hosting form.
            ContainerForm.Icon = ucStammdaten.GetPlugInIcon()


            If m_SecPolicy.AllowWrite Then  'wenn Schreibrecht vorhanden, dann Treestruktur laden
                ' For example, GroupLevel 100 loads the tree, while 120 opens the pool view at
                ' once.
                If m_SecPolicy.GroupLevel <= 100 Then

                    LoadTreeStruktur()
                    LoadTreeDaten()
                Else
                    'GroupLevel 120 MA Bearbeiter wird direkt Ebbgebäude Main aufgerufen
                    cmdPoolUC_Click(Me, Nothing)     'Gebäuderfassung laden
                    ' The button is hidden because no tree was built. A second click with write
                    ' access would only uncover the empty left panel.
                    cmdPoolUC.Visible = False

                End If
            Else            'wenn Lesezugriff, dann Tree nicht laden sofort Gebäuderfassung starten
                ' On the read-only path cmdPoolUC stays visible, but clicking it again changes
                ' nothing, because closing the view in cmdPoolUC_Click requires AllowWrite.
                cmdPoolUC_Click(Me, Nothing)    'Gebäuderfassung laden
            End If
            ' Assigned after the start view is built. A pool view opened in the steps above
            ' therefore got this field before it was set.
            m_pluginmanager = Me.PlugInManager

            ' The category and all eight words are registered on every load. What happens when an
            ' entry already exists is decided inside FMDocuments.
            TORTERIO.BLL.FMDocuments.CreateCategory(m_ds, DOC_CAT, EMMain.ProvidedName, "DokumenteEnergietraeger", EMMain.ProvidedName)
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, DOC_WID_ITEM_Energietraeger, "Energietraeger")
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, DOC_WID_ITEM_Versorger, "Versorger")
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, DOC_WID_ITEM_Artikel, "Artikel")
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, DOC_WID_ITEM_Tarifmodell, "Tarifmodell")
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, DOC_WID_ITEM_Bezugsgroessen, "Bezugsgroessen")
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, Doc_WID_ITEM_EBB, "EBB")
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, Doc_WID_ITEM_Zaehler, "Zaehler")
            TORTERIO.BLL.FMDocuments.CreateWord(m_ds, DOC_CAT, Doc_WID_ITEM_VerbrauchJahr, "VerbrauchJahr")
            ' MOD BASE-177 Es wird kontrolliert ob die Menüitems aktiviert werden können
            CheckStatisitcs()
        Catch ex As Exception
            MsgBox("Fehler beim Laden. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub

    Private Sub LoadHeader()

        ' The header is placed in panTop with the plug-in title, no report button and a help
        ' button.
        Dim HeaderUC As ucHeader = New ucHeader()
        'add the Control
        Me.panTop.Controls.Add(HeaderUC)
        HeaderUC.Title = ProvidedName
        HeaderUC.ShowReports = False
        HeaderUC.ShowHelp = True
        ' Help clicks from the header go to cmdHelp_Click, which opens the energy-management page
        ' of the compiled help.
        AddHandler HeaderUC.HelpClicked, AddressOf cmdHelp_Click
        'dock it
        HeaderUC.Dock = DockStyle.Fill

    End Sub

    ''' <summary>
    ''' tree daten aufbauen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadTreeDaten()
        ' Any exception, such as a duplicate ID, is caught and ignored. trv1 then stays without
        ' the nodes built so far.
        Try
            For Each row As DataRow In m_dt.Rows

                ' PID is read through the column name PId. DataRow column lookup falls back to a
                ' case-insensitive match, so this finds the column that AddNode names PID.
                Dim fmsNode As New EbbNode(CInt(row.Item("ID")), CInt(row.Item("PId")), row)
                m_fmsNodes.Add(fmsNode.ID, fmsNode)
            Next

            ' The second pass runs after all nodes exist, so a child can be linked even when its
            ' row comes before its parent's row. For example, node 9 has PID 8 and goes into node
            ' 8's Nodes, and node 8 itself goes under node 1.
            For Each fmsNode As EbbNode In m_fmsNodes.Values

                If fmsNode.PID = 0 Then

                    m_ParentNode = fmsNode
                End If

                ' No node has ID 0, so the root finds no parent here. It is attached to the tree
                ' view below instead.
                If m_fmsNodes.ContainsKey(fmsNode.PID) Then

                    m_fmsNodes(fmsNode.PID).Nodes.Add(fmsNode)
                End If

            Next

            If m_ParentNode IsNot Nothing Then
                ' Only the root is added to trv1. Every other node appears as one of its
                ' descendants.
                trv1.Nodes.Add(m_ParentNode)

            End If
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Treestruktur eintragen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub LoadTreeStruktur()
        ' Defines the fixed menu. Each ID is cast to ModeEnum in trv1_AfterSelect, so changing an
        ' ID here changes which view the entry opens.
        Try

            ' The columns must exist before the first AddNode call. Without them the row
            ' assignments fail, AddNode catches the error, and the row is skipped.
            m_dt.Columns.Add("ID")
            m_dt.Columns.Add("PID")
            m_dt.Columns.Add("Name")
            m_dt.Columns.Add("ClassID")

            ' This is the root and has PID 0. Every top-level entry below uses PID 1 to hang under
            ' it.
            AddNode(1, 0, 2, ProvidedName)


            AddNode(2, 1, 4, "EBB-Typen")
            AddNode(3, 1, 4, "Bezugsgrößen")
            AddNode(4, 1, 4, "Energieträger")
            AddNode(5, 1, 4, "Heizgradtage")
            AddNode(6, 1, 4, "Versorger")

            ' Nodes 8, 15 and 22 only group their children. Selecting one of them leaves the
            ' current view unchanged in trv1_AfterSelect.
            AddNode(8, 1, 4, "Tarife-Artikel")
            ' Each of the three groups repeats the same six energy sub-entries with ClassID 26 to
            ' 33. Only the unique ID tells the entries apart when they are selected.
            AddNode(9, 8, 26, "Fernwärme")                'A-ID der Treeview

            AddNode(10, 8, 27, "Öl/Gas")

            AddNode(11, 8, 28, "Holz/Kohle")
            AddNode(12, 8, 29, "Strom")
            AddNode(13, 8, 32, "Wasser/Kanal")
            AddNode(14, 8, 33, "Motoren")

            AddNode(15, 1, 4, "Tarife-Modelle")
            AddNode(16, 15, 26, "Fernwärme")
            AddNode(17, 15, 27, "Öl/Gas")
            AddNode(18, 15, 28, "Holz/Kohle")
            AddNode(19, 15, 29, "Strom")
            AddNode(20, 15, 32, "Wasser/Kanal")
            AddNode(21, 15, 33, "Motoren")

            AddNode(22, 1, 4, "Artikel-Preise-Wartung")
            AddNode(23, 22, 26, "Fernwärme")
            AddNode(24, 22, 27, "Öl/Gas")
            AddNode(25, 22, 28, "Holz/Kohle")
            AddNode(26, 22, 29, "Strom")
            AddNode(27, 22, 32, "Wasser/Kanal")
            AddNode(28, 22, 33, "Motoren")

            ' These edit entries hang under node 4 (Energieträger), so they open as its children
            ' in the tree.
            AddNode(29, 4, 4, "Gruppen bearbeiten")
            AddNode(30, 4, 4, "Gruppen zuweisen")

            AddNode(31, 4, 4, "Einheiten bearbeiten")
            AddNode(32, 4, 4, "Einheiten zuweisen")

            AddNode(33, 4, 4, "Emissionen bearbeiten")
            AddNode(34, 4, 4, "Emissionen zuweisen")

            ' The IDs do not have to be contiguous. Only uniqueness matters, because m_fmsNodes is
            ' keyed by ID.
            AddNode(36, 1, 4, "Liegenschaft zu EBB")


            AddNode(40, 1, 4, "EBB-ID Lieg Überprüfung")
            AddNode(50, 1, 4, "Übernahme der beheizten Flächen")

        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' Hilfsroutine / fügt daten ein 
    ''' </summary>
    ''' <param name="ID">ab punkt kodierung, ID in der Datenbank </param>
    ''' <param name="PID">parentID</param>
    ''' <param name="Classid">ClassID laut Tree</param>
    ''' <param name="Name">name für Tree-Anzeige</param>
    ''' <remarks></remarks>
    Private Sub AddNode(ByVal ID As Integer, ByVal PID As Integer, ByVal Classid As Integer, ByVal Name As String)
        ' The values are stored in the string columns of m_dt. Any failure is caught and ignored,
        ' and only that one row is lost.
        Try
            Dim newrow As DataRow = m_dt.NewRow

            newrow("ID") = ID
            newrow("PID") = PID
            newrow("Name") = Name
            newrow("ClassID") = Classid

            m_dt.Rows.Add(newrow)
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' name der energieträgergruppe ermitteln anhand ID
    ''' </summary>
    ''' <param name="grpID">entspricht tabelle t_em_energietraeger_gruppe mit ihren gruppen-ids</param>
    ''' <returns>name energietraeger</returns>
    ''' <remarks></remarks>
    Public Shared Function GetGruppennameByID(grpID As Integer) As String
        ' Known group IDs are 1, 2, 3, 10, 20 and 30. For example, 10 gives Strom, and any other
        ' ID falls through to an empty string. Some texts differ from the tree labels, for example
        ' "Holz / Kohle" has spaces.
        Try
            If grpID = 1 Then
                Return "Fernwärme"
            ElseIf grpID = 2 Then
                Return "Öl/Gas"
            ElseIf grpID = 3 Then
                Return "Holz / Kohle"
            ElseIf grpID = 10 Then
                Return "Strom"
            ElseIf grpID = 20 Then
                Return "Wasserkanal"
            ElseIf grpID = 30 Then
                Return "Motoren"

            End If
            Return ""
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' formular:
    ''' ebb-typ hauptmenü aufrufen in neuem fenster, 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdPool_Click(sender As Object, e As EventArgs) Handles cmdPool.Click
        Try
            ' Opens the pool in a separate FEbbMain window. Like the panel switches, it is blocked
            ' while ucStammdaten reports unsaved data.
            If Not ucStammdaten.DarfgewechseltWerden Then
                MsgBox("Daten wurden noch nicht gespeichert.", MsgBoxStyle.Exclamation)
                Exit Sub
            End If

            Dim NewWindow As New FEbbMain(m_ds, m_pluginmanager)
            ' Each click opens another independent window. This form keeps no reference to it.
            NewWindow.Show()


        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' formular:
    ''' ebb-typ hauptmenü aufrufen im pnl2 der treeview
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdPoolUC_Click(sender As Object, e As EventArgs) Handles cmdPoolUC.Click
        ' Works as a toggle. Tag holds the open ucEBBMain, so Nothing means open the view and any
        ' other value means close it.
        If Not ucStammdaten.DarfgewechseltWerden Then
            MsgBox("Daten wurden noch nicht gespeichert.", MsgBoxStyle.Exclamation)
            Exit Sub
        End If

        If cmdPoolUC.Tag Is Nothing Then
            LoadUcebbMain()
        Else


            ' Only users with write access can close the pool view. For read-only users the click
            ' leaves the view open, because no tree was loaded to return to.
            If m_SecPolicy.AllowWrite Then
                ' Removing the view and expanding Panel1 brings the tree back. Resetting Tag and
                ' the colour then marks the button as closed for the next click.
                splMain.Panel2.Controls.Remove(cmdPoolUC.Tag)
                splMain.Panel1Collapsed = False
                cmdPoolUC.Enabled = True

                cmdPoolUC.Tag = Nothing
                cmdPoolUC.BackColor = SystemColors.Control
            End If
        End If
    End Sub
    ''' <summary>
    ''' treeview,
    ''' kopfdaten laden, tableiste 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub trv1_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles trv1.AfterSelect
        ' The node ID doubles as the ModeEnum value. This handler runs after the selection has
        ' already moved, so when the unsaved-data check fails, trv1 shows the new node while the
        ' old view stays in place.
        Dim i As ModeEnum = CType(DirectCast(e.Node, EbbNode).ID, ModeEnum)
        If Not ucStammdaten.DarfgewechseltWerden Then
            MsgBox("Daten wurden noch nicht gespeichert! ", MsgBoxStyle.Information)

            Exit Sub
        End If

        Select Case i
            ' EBB mode shows two lists inside splEBB: the types in Panel1 and the entries in
            ' Panel2. The two are linked through the DataModified event.
            Case ModeEnum.EBB
                Dim ebbtyp = New ucStammdaten(m_ds, CInt(i), StammdatenLaden.ebbtypen, m_pluginmanager)
                ' The old controls are removed one at a time and disposed, except splEBB. splEBB
                ' is reused here, so it must survive the clearing.
                Do While splMain.Panel2.Controls.Count > 0
                    Dim oldCtrl As Control = splMain.Panel2.Controls(0)
                    splMain.Panel2.Controls.Remove(oldCtrl)
                    If oldCtrl IsNot splEBB Then oldCtrl.Dispose()
                Loop
                splMain.Panel2.Controls.Add(splEBB)              '(ucebb)
                splEBB.Panel1.Controls.Clear()
                splEBB.Panel1.Controls.Add(ebbtyp)
                splEBB.Visible = True
                ebbtyp.Dock = DockStyle.Fill
                ' When the type list reports a change, DataModifed reloads the entry list in
                ' Panel2.
                AddHandler ebbtyp.DataModified, AddressOf DataModifed

                Dim ebb = New ucStammdaten(m_ds, CInt(i), StammdatenLaden.ebb, m_pluginmanager)
                splEBB.Panel2.Controls.Clear()
                splEBB.Panel2.Controls.Add(ebb)
                ebb.Dock = DockStyle.Fill

            Case ModeEnum.EnergietraegerGruppen, ModeEnum.EnergietraegerEinheiten
                ' splEBB is emptied and hidden before Panel2 is cleared. Controls.Clear detaches
                ' splEBB without disposing it, so the EBB case can add it back later.
                splEBB.Panel1.Controls.Clear()
                splEBB.Panel2.Controls.Clear()
                splEBB.Visible = False

                Dim gruppen = New ucStammdaten(m_ds, CInt(i), StammdatenLaden.gruppen, m_pluginmanager)
                splMain.Panel2.Controls.Clear()
                splMain.Panel2.Controls.Add(gruppen)
                gruppen.Dock = DockStyle.Fill

            ' Only this mode uses ucBehFlaechenZuw. It gets the data source but no mode number or
            ' plug-in manager.
            Case ModeEnum.UebernahmeBehFlaechen

                splEBB.Panel1.Controls.Clear()
                splEBB.Panel2.Controls.Clear()
                splEBB.Visible = False
                Dim behfläche = New ucBehFlaechenZuw(m_ds)
                splMain.Panel2.Controls.Clear()
                splMain.Panel2.Controls.Add(behfläche)
                behfläche.Dock = DockStyle.Fill

            ' Nodes 8 and 15 hit empty cases, and node 22 exits. All three are group headers and
            ' leave the current view unchanged.
            Case CType(8, ModeEnum)
            Case CType(15, ModeEnum)
            Case CType(22, ModeEnum)

                Exit Sub
            Case Else

                ' Every other ID opens ucStammdaten in normal mode. That control receives the ID
                ' and decides from it what to show.
                splEBB.Panel1.Controls.Clear()
                splEBB.Panel2.Controls.Clear()
                splEBB.Visible = False

                Dim uc = New ucStammdaten(m_ds, CInt(i), StammdatenLaden.normal, m_pluginmanager)
                splMain.Panel2.Controls.Clear()
                splMain.Panel2.Controls.Add(uc)
                uc.Dock = DockStyle.Fill

        End Select
    End Sub

    'Performance bedingte Verbesserung der Teilansicht, Daten werden nur bei Bedarf neu eingelesen
    ''' <summary>
    ''' wenn änderungen in typen vorgenomen wurden, daten neu einlesen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DataModifed(sender As Object, e As EventArgs)

        ' The type check protects the DirectCast. If Panel2 is empty or holds another control, the
        ' event is ignored.
        If splEBB.Panel2.Controls.Count > 0 AndAlso TypeOf splEBB.Panel2.Controls(0) Is ucStammdaten Then
            Dim table As ucStammdaten = DirectCast(splEBB.Panel2.Controls(0), ucStammdaten)
            table.LoadComboEbbTypes()
            table.LoadDG()
        End If

    End Sub

    ''' <summary>
    ''' formblatt erzeugen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdReport_Click(sender As Object, e As EventArgs) Handles cmdReport.Click


        ' Reports need the pool view. With any other view in Panel2 the click does nothing. The
        ' report receives ucEBBMain's shared lists of EBB and type IDs as they are at this moment.
        If splMain.Panel2.Controls.Count > 0 AndAlso TypeOf splMain.Panel2.Controls(0) Is ucEBBMain Then
            Dim table As ucEBBMain = DirectCast(splMain.Panel2.Controls(0), ucEBBMain)
            ' Check boxes stay on while at least one report is open. DeleteFreport turns them off
            ' when the last report closes.
            table.ShowCheckboxes = True
            Dim NewWindow As New FReport(m_ds, ucEBBMain.m_listEbbIDs, ucEBBMain.m_listEbbTypIDs)
            NewWindow.Dock = DockStyle.Fill
            ' Dictionary.Add throws if a report with the same ID is already registered. This
            ' handler does not catch that.
            m_ReportCount.Add(NewWindow.ID, NewWindow)
            AddHandler NewWindow.FormClosed, AddressOf DeleteFreport
            NewWindow.Show()
        End If

    End Sub

    Private Sub DeleteFreport(sender As Object, e As System.Windows.Forms.FormClosedEventArgs)
        ' The ContainsKey check means a repeated close event or an unknown ID removes nothing.
        If m_ReportCount.ContainsKey((DirectCast(sender, FReport).ID)) Then
            m_ReportCount.Remove(DirectCast(sender, FReport).ID)

        End If
        If splMain.Panel2.Controls.Count > 0 AndAlso TypeOf splMain.Panel2.Controls(0) Is ucEBBMain Then
            Dim table As ucEBBMain = DirectCast(splMain.Panel2.Controls(0), ucEBBMain)
            ' The count covers reports from all EMMain instances, because m_ReportCount is shared.
            table.ShowCheckboxes = m_ReportCount.Count > 0
        End If
    End Sub
    ''' <summary>
    ''' ebb main laden
    ''' </summary>
    ''' <remarks></remarks>

    Private Sub LoadUcebbMain()
        ' The pool view fills the whole form. Panel1 with the tree collapses, Tag marks the view
        ' as open for cmdPoolUC_Click, and the green colour shows that state.
        Dim uc = New ucEBBMain(m_ds, m_pluginmanager)
        ' Controls.Clear detaches the previous view without disposing it.
        splMain.Panel2.Controls.Clear()
        splMain.Panel1Collapsed = True

        splMain.Panel2.Controls.Add(uc)

        uc.Dock = DockStyle.Fill
        cmdPoolUC.Tag = uc
        cmdPoolUC.BackColor = Color.LightGreen

    End Sub

    Private Sub splMain_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles splMain.SplitterMoved
        ' After a splitter drag, focus moves to a dummy control so the splitter itself does not
        ' keep it.
        cmdDummy.Focus()
    End Sub
    ''' <summary>
    ''' anpassung der spaltenbreiten
    ''' </summary>
    ''' <param name="dg"></param>
    ''' <param name="GesamtBreite"></param>
    ''' <remarks></remarks>
    Public Shared Sub DGBreiteResize(dg As DataGridView, GesamtBreite As Integer)
        ' Each column's Tag holds a percentage of GesamtBreite, and column 0 is skipped. For
        ' example, GesamtBreite 800 and Tag 25 give (800 / 100) * 25 = 200 pixels. A column
        ' without a numeric Tag throws, and the loop stops there with the earlier widths kept.
        Try
            For iCol As Integer = 1 To (dg.Columns.Count - 1)
                dg.Columns(iCol).Width = (GesamtBreite / 100) * dg.Columns(iCol).Tag

                dg.Columns(iCol).Width = (GesamtBreite / 100) * dg.Columns(iCol).Tag

            Next
        Catch ex As Exception

        End Try

    End Sub

    ''' <summary>
    ''' anpassung der formulartabellenhöhe
    ''' wird z.b. für preise geländert, bei mehreren eintragungen
    ''' </summary>
    ''' <param name="dg"></param>
    ''' <param name="tform"></param>
    ''' <remarks></remarks>
    Public Shared Sub AnpassungHoeheFormular(dg As DataGridView, tform As Form)
        Try

            ' With no rows the height stays as it is. Otherwise the new height is the row count
            ' plus 20, times the height of the first row. For example, 5 rows of 22 pixels give (5
            ' + 20) * 22 = 550.
            If dg.RowCount > 0 Then
                tform.Height = (dg.RowCount + 20) * dg.Rows(0).Height

            End If

        Catch ex As Exception
            MsgBox("Fehler beim Anpassen der Formularhöhe. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub

    ''' <summary>
    ''' helplink 
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmdHelp_Click(sender As Object, e As EventArgs)
        ' The ms-its path points to a page in a .chm file nested inside hilfesystem.chm, at the
        ' EnergieUeberschrift anchor.
        TORTERIO.PlugInLib.PlugInManager.ShowHelp(Me, "ms-its:hilfesystem.chm::/Energiemanagement.chm::/Energiemanagement.htm#EnergieUeberschrift")
    End Sub

    ''' <summary>
    ''' eintragungen auf gültigkeit überprüfen
    ''' laut fehler den Dialog aufrufen
    ''' </summary>
    ''' <param name="el"></param>
    ''' <param name="tbFeld"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function TextboxEintrag(el As String, tbFeld As String) As Boolean
        ' Or does not short-circuit, so Trim also runs when el is Nothing. VB's Trim returns an
        ' empty string for Nothing, so this case gets the "muß ausgefüllt werden" message.
        If el Is Nothing Or Trim(el) = String.Empty Then
            MsgBox(tbFeld & " muß ausgefüllt werden!", MsgBoxStyle.Exclamation)
            Return False
        ElseIf el.Contains("'") Or el.Contains("#") Or el.Contains("/") Then
            MsgBox(tbFeld & " darf keine Sonderzeichen beinhalten!", MsgBoxStyle.Exclamation)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' datum auf gültigkeit überprüfen
    ''' </summary>
    ''' <param name="tDatum"></param>
    ''' <returns>true / false</returns>
    ''' <remarks></remarks>
    Public Shared Function DatumUeberprüfung(tDatum As String) As Boolean
        Try

            ' IsDate parses with the current culture settings. The same string can therefore pass
            ' on one machine and fail on another.
            If IsDate(tDatum) Then

                Return True
            Else
                Return False
            End If


        Catch ex As Exception
            Return False
        End Try
    End Function

    Public Shared Function GetTLiegenschaftsDaten(tliegid As String, ds As TORTERIODataSource) As DataTable
        Try
            ' Quotes in tliegid are doubled so the value stays inside its SQL string literal. On
            ' an error the user sees a message and the caller gets Nothing, so callers must check
            ' for it.
            Dim strSQL As String = "select wirtschaftskoerper,strasse,ort,plz,hausnr from t_liegenschaft where liegid='" & Replace(tliegid, "'", "''") & "'"

            Return ds.RunQuery(strSQL)
        Catch ex As Exception
            MsgBox("Fehler beim Auslesen der Daten. " & ex.Message & " " & If(ex.InnerException IsNot Nothing, ex.InnerException.Message, ""))
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' wandelt string von datebased datum in string für datenbank
    ''' </summary>
    ''' <param name="datum"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function DateToString(ByVal datum As String) As String
        Try

            ' Expects a day-first string with two-digit day and month and a four-digit year at
            ' positions 6 to 9. For example, DD.MM.YYYY becomes YYYYMMDD0000. A string shorter
            ' than 10 characters throws in Substring and gives an empty string.
            Return (datum.ToString.Substring(6, 4)) & datum.ToString.Substring(3, 2) & datum.ToString.Substring(0, 2) & "0000"

        Catch ex As Exception
            Return ""
        End Try

    End Function


    ''' <summary>
    ''' Schaltjahr rechnen
    ''' </summary>
    ''' <param name="Jahr">zu prüfendes Jahr</param>
    ''' <returns>boolean</returns>
    ''' <remarks></remarks>
    Public Shared Function IsSchaltjahr(ByVal Jahr As Integer) As Boolean
        ' Values below 100 are taken as 2000 plus the value, so 24 becomes 2024. DaysInMonth then
        ' decides, and a resulting year outside 1 to 9999 throws to the caller.
        If (Jahr < 100) Then
            Jahr = 2000 + Jahr

        End If
        If ((Date.DaysInMonth(Jahr, 2)) = 29) Then
            Return True
        Else
            Return False
        End If
    End Function

    Public Shared Function GetZaehlerinfoByZaehlerID(ZaehlerID As Integer, ds As TORTERIODataSource) As DataTable
        Try

            ' -1 means no counter and returns Nothing without a query. The string literal is
            ' converted to a number, so the test behaves like ZaehlerID = -1. Errors are logged
            ' rather than shown, and also return Nothing.
            If Not ZaehlerID = "-1" Then
                Dim strSQL = "select * from t_em_zaehler where zaehler_id= " & ZaehlerID
                Return ds.RunQuery(strSQL)
            Else
                Return Nothing
            End If


        Catch ex As Exception
            LogHandler.LogError(GetType(EMMain), "Fehler beim Auslesen der Zählerinformation " & ex.Message, ex)
            Return Nothing
        End Try
    End Function


    'alle bereiche anlegen für artikel und zählermodelle
    ''' <summary>
    ''' momentan keine funktion
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmnuBereiche_Click(sender As Object, e As EventArgs) Handles cmnuBereiche.Click
        Try
            ' After confirmation, VorhandenBereicheSetzen first recomputes all article areas. Each
            ' tariff then takes its area from the EBB type of the first row found for its
            ' counters. Articles in the other swappable area are replaced by the same-named
            ' article of the matching area, which is looked up or created.
            If (MsgBox("Wollen Sie die Artikel/Modelle kopieren nur ska,pwh und landesstellen", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes) Then
                VorhandenBereicheSetzen()
                Dim tablearts As DataTable = Dblayer.GetTarifmodelle(m_ds)
                For Each rowart As DataRow In tablearts.Rows
                    Dim count As Integer = 0
                    Dim Bereich As String = ""
                    Dim sqlTyp As String = "select * from T_EM_EBBTYP where TYP_ID in (select TYP_ID from T_EM_EBB where EBB_ID in (select EBB_ID from T_EM_ZAEHLER where TARIF_ID=" & rowart("tarif_id") & "))"
                    Dim dt_typ As DataTable = m_ds.RunQuery(sqlTyp)
                    If dt_typ.Rows.Count > 0 Then
                        ' count holds the type ID of the first matching row. Type 3 maps to
                        ' Landesstellen, the listed IDs map to Sonderkrankenanstalten, and any
                        ' other type maps to its own typbezeichnung. For example, a tariff whose
                        ' counters belong to type 44 gets Sonderkrankenanstalten.
                        count = dt_typ.Rows(0).Item("typ_id")
                        If count = 3 Then
                            Bereich = EnumEBBTypen.Landesstellen.ToString
                        ElseIf count = 14 Or count = 15 Or count = 16 Or count = 17 Or count = 18 Or count = 19 Or count = 44 Or count = 53 Or count = 41 Or count = 45 Or count = 46 Or count = 48 Or count = 49 Or count = 50 Or count = 51 Then
                            Bereich = EnumEBBTypen.Sonderkrankenanstalten.ToString
                        Else
                            Bereich = dt_typ.Rows(0).Item("typbezeichnung")
                        End If
                    End If

                    ' A tariff whose counters lead to no type keeps count 0 and is skipped, so its
                    ' article links and its area stay unchanged.
                    If count > 0 Then

                        Dim sql_art As String = "select tarart.*,art.Bereich,art.kurzname from t_em_tarif_artikel tarart " &
                                                "left join T_EM_ARTIKEL art on art.ARTIKEL_ID=tarart.ARTIKEL_ID " &
                                                "where tarif_id=" & rowart("tarif_id")
                        Dim dt_art As DataTable = m_ds.RunQuery(sql_art)
                        For Each rowart2 As DataRow In dt_art.Rows

                            If Not IsDBNull(rowart2.Item("Bereich")) Then

                                ' Only articles in the two swappable areas are moved. An article
                                ' in any other area keeps its link.
                                If rowart2.Item("bereich") <> Bereich Then
                                    ' A Sonderkrankenanstalten article is replaced by the
                                    ' Landesstellen article with the same short name. If none
                                    ' exists, ArtikelAnlegen makes a copy, and passing
                                    ' Sonderkrankenanstalten gives that copy the area
                                    ' Landesstellen.
                                    If rowart2.Item("Bereich") = EnumEBBTypen.Sonderkrankenanstalten.ToString Then
                                        Dim sql_newart As String = "select * from t_em_artikel where bereich='" & EnumEBBTypen.Landesstellen.ToString & "' and kurzname='" & rowart2.Item("kurzname").ToString.Replace("'", "''") & "'"
                                        Dim dt_newart As DataTable = m_ds.RunQuery(sql_newart)
                                        If dt_newart.Rows.Count > 0 Then
                                            ' The link row is matched by tariff and old article ID
                                            ' and rewritten in place, so the tariff then points to
                                            ' the other article.
                                            Dim sqlupt As String = "update t_em_tarif_artikel set artikel_id=" & dt_newart.Rows(0).Item("artikel_id") & " where tarif_id=" & rowart("tarif_id") & " and artikel_id=" & rowart2.Item("artikel_id")
                                            m_ds.ExcecuteNonQuery(sqlupt)
                                        Else
                                            Dim artikelid As Integer = ArtikelAnlegen(rowart2("artikel_id"), EnumEBBTypen.Sonderkrankenanstalten)
                                            Dim sqlupt As String = "update t_em_tarif_artikel set artikel_id=" & artikelid & " where tarif_id=" & rowart("tarif_id") & " and artikel_id=" & rowart2.Item("artikel_id")
                                            m_ds.ExcecuteNonQuery(sqlupt)
                                        End If

                                    ElseIf rowart2.Item("bereich") = EnumEBBTypen.Landesstellen.ToString Then
                                        Dim sql_newart As String = "select * from t_em_artikel where bereich='" & EnumEBBTypen.Sonderkrankenanstalten.ToString & "' and kurzname='" & rowart2.Item("kurzname").ToString.Replace("'", "''") & "'"
                                        Dim dt_newart As DataTable = m_ds.RunQuery(sql_newart)
                                        If dt_newart.Rows.Count > 0 Then
                                            Dim sqlupt As String = "update t_em_tarif_artikel set artikel_id=" & dt_newart.Rows(0).Item("artikel_id") & " where tarif_id=" & rowart("tarif_id") & " and artikel_id=" & rowart2.Item("artikel_id")
                                            m_ds.ExcecuteNonQuery(sqlupt)
                                        Else
                                            Dim artikelid As Integer = ArtikelAnlegen(rowart2("artikel_id"), EnumEBBTypen.Landesstellen)
                                            Dim sqlupt As String = "update t_em_tarif_artikel set artikel_id=" & artikelid & " where tarif_id=" & rowart("tarif_id") & " and artikel_id=" & rowart2.Item("artikel_id")
                                            m_ds.ExcecuteNonQuery(sqlupt)
                                        End If
                                    ElseIf rowart2.Item("bereich") = String.Empty Then

                                    End If
                                End If

                            End If


                        Next

                        ' The tariff's own area is written last, after its article links have been
                        ' swapped.
                        Dim sqlupttarif As String = "update t_em_tarif set bereich='" & Replace(Bereich, "'", "''") & "' where tarif_id=" & rowart("tarif_id")
                        m_ds.ExcecuteNonQuery(sqlupttarif)
                    End If
                Next
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(EMMain), "Fehler " & ex.Message, ex)
        End Try

    End Sub

    'bereiche in treeartikel updaten nach Tarif
    ''' <summary>
    ''' momentan keine funktion
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub VorhandenBereicheSetzen()
        Try
            ' All article areas are cleared first and then rebuilt. An article that no rule below
            ' matches keeps an empty area.
            Dim sqlemptyall As String = "update t_em_artikel set bereich=''"
            m_ds.ExcecuteNonQuery(sqlemptyall)
            Dim sql As String = "select * from t_em_artikel"
            Dim dt As DataTable = m_ds.RunQuery(sql)
            For Each row As DataRow In dt.Rows
                sql = "select * from t_em_tarif_artikel where artikel_id=" & row("artikel_id")
                Dim dt_tarif_art As DataTable = m_ds.RunQuery(sql)
                ' An article without a tariff takes the type of the first EBB found through its
                ' consumption details. In this branch only types 6, 20 and 13 set an area.
                If dt_tarif_art.Rows.Count = 0 Then ' keine tarifzuordnung
                    sql = "select typ_id from t_em_ebb where ebb_id in (select ebb_id from t_em_verbrauch_detail where artikel_id=" & row("artikel_id") & ")"
                    Dim dt_typ As DataTable = m_ds.RunQuery(sql)
                    If dt_typ.Rows.Count > 0 Then
                        Dim typ_id As Integer = dt_typ.Rows(0).Item("typ_id")
                        If typ_id > 0 Then
                            Dim haspwhbereich As Boolean = False
                            Dim sqlupt As String = "update t_em_artikel " & vbNewLine
                            ' For example, type 20 maps to Sonderkrankenanstalten. Type 3 has no
                            ' rule in this branch, so such an article stays empty.
                            If typ_id = 6 Then
                                sqlupt &= "set bereich='" & EnumEBBTypen.Landesstellen.ToString & "'" & vbNewLine
                                haspwhbereich = True
                            ElseIf typ_id = 20 Then
                                sqlupt &= "set bereich='" & EnumEBBTypen.Sonderkrankenanstalten.ToString & "'" & vbNewLine
                                haspwhbereich = True
                            ElseIf typ_id = 13 Then
                                sqlupt &= "set bereich='" & EnumEBBTypen.Personalwohnhäuser.ToString & "'" & vbNewLine
                                haspwhbereich = True
                            End If
                            sqlupt &= "where artikel_id=" & row("artikel_id")
                            If haspwhbereich Then
                                m_ds.ExcecuteNonQuery(sqlupt)
                            End If


                        End If
                    End If
                Else 'tarif zugeordnet
                    ' Each tariff of the article is checked in turn, and each match overwrites the
                    ' area. The last tariff with a matching type therefore decides.
                    For Each row_tarif_art As DataRow In dt_tarif_art.Rows
                        sql = "select typ_id from t_em_ebb where ebb_id in (select ebb_id from t_em_zaehler where tarif_id=" & row_tarif_art.Item("tarif_id") & ")" & vbNewLine
                        Dim typ_id As Integer = m_ds.GetValue(sql, "typ_id")
                        ' A value of 0 or less goes to the Else branch, which handles tariffs
                        ' without a counter-linked type.
                        If typ_id > 0 Then
                            Dim haspwhbereich As Boolean = False
                            Dim sqlupt As String = "update t_em_artikel " & vbNewLine
                            If typ_id = 6 Then
                                sqlupt &= "set bereich='" & EnumEBBTypen.Landesstellen.ToString & "'" & vbNewLine
                                haspwhbereich = True
                            ElseIf typ_id = 20 Then
                                sqlupt &= "set bereich='" & EnumEBBTypen.Sonderkrankenanstalten.ToString & "'" & vbNewLine
                                haspwhbereich = True
                            ElseIf typ_id = 13 Then
                                sqlupt &= "set bereich='" & EnumEBBTypen.Personalwohnhäuser.ToString & "'" & vbNewLine
                                haspwhbereich = True
                            End If
                            sqlupt &= "where artikel_id=" & row("artikel_id")
                            If haspwhbereich Then
                                m_ds.ExcecuteNonQuery(sqlupt)
                            ElseIf Not haspwhbereich Then
                                ' After types 6, 20 and 13, the same Sonderkrankenanstalten list
                                ' and type 3 for Landesstellen are applied as in
                                ' cmnuBereiche_Click.
                                If typ_id = 14 Or typ_id = 15 Or typ_id = 16 Or typ_id = 17 Or typ_id = 18 Or typ_id = 19 Or typ_id = 44 Or typ_id = 53 Or typ_id = 41 Or typ_id = 45 Or typ_id = 46 Or typ_id = 48 Or typ_id = 49 Or typ_id = 50 Or typ_id = 51 Then
                                    sqlupt = "update t_em_artikel " & vbNewLine
                                    sqlupt &= "set bereich='" & EnumEBBTypen.Sonderkrankenanstalten.ToString & "'" & vbNewLine
                                    sqlupt &= "where artikel_id=" & row("artikel_id")
                                    m_ds.ExcecuteNonQuery(sqlupt)
                                ElseIf typ_id = 3 Then
                                    sqlupt = "update t_em_artikel " & vbNewLine
                                    sqlupt &= "set bereich='" & EnumEBBTypen.Landesstellen.ToString & "'" & vbNewLine
                                    sqlupt &= "where artikel_id=" & row("artikel_id")
                                    m_ds.ExcecuteNonQuery(sqlupt)
                                End If
                            End If
                        Else
                            Dim sqlupt As String = "update t_em_artikel " & vbNewLine &
                                "set bereich='Artikel ist Tarif zugordnet - der Tarif aber keinem Zähler'" & vbNewLine &
                                "where artikel_id=" & row("artikel_id")
                        End If
                    Next


                End If

            Next

        Catch ex As Exception
            LogHandler.ShowError(GetType(EMMain), " " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' tarif laden und neu anlegen für spez bereich
    ''' </summary>
    ''' <param name="TarifAltid"></param>
    ''' <param name="tTyp"></param>
    ''' <returns></returns>
    ''' <remarks>momentan keine funkton</remarks>
    Private Function TarifAnlegen(TarifAltid As Integer, tTyp As EnumEBBTypen) As Integer
        ' Copies one tariff row into a new row and returns the highest tarif_id afterwards as the
        ' new ID. The area is set to the opposite of tTyp, and any other tTyp leaves bereich
        ' unset. If the old ID is not found or an error occurs, the function returns 0.
        Try
            Dim sqlselect As String = "select * from t_em_tarif where tarif_id=" & TarifAltid
            Dim dt As DataTable = m_ds.RunQuery(sqlselect)
            If dt.Rows.Count > 0 Then
                Dim row As DataRow = dt.Rows(0)

                Dim i As New InsertUpateManager(m_ds, "t_em_tarif")
                i.AddDataParameter("gruppe", row("gruppe"))
                i.AddDataParameter("bezeichnung", row("bezeichnung"))
                i.AddDataParameter("TARIFABKUERZ", row("TARIFABKUERZ"))
                i.AddDataParameter("ANMERKUNG", row("ANMERKUNG"))
                i.AddDataParameter("MENGENEINHEIT", row("MENGENEINHEIT"))
                i.AddDataParameter("ME_VERGLEICH", row("ME_VERGLEICH"))
                i.AddDataParameter("FO_VERGLEICH", row("FO_VERGLEICH"))
                i.AddDataParameter("RABATT", row("RABATT"))
                i.AddDataParameter("OLDID", row("OLDID"))
                If tTyp = EnumEBBTypen.Sonderkrankenanstalten Then
                    i.AddDataParameter("bereich", EnumEBBTypen.Landesstellen.ToString)
                ElseIf tTyp = EnumEBBTypen.Landesstellen Then
                    i.AddDataParameter("bereich", EnumEBBTypen.Sonderkrankenanstalten.ToString)

                End If
                i.PerformInsert()

                Return FMCommon.GetMaxAutoIDFromTable(m_ds, "t_em_tarif", "tarif_id")

            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(EMMain), " " & ex.Message, ex)

        End Try
    End Function

    'neue artikel anlegen mit den jeweiligen bereich
    ''' <summary>
    ''' artikel laden anhand der altid und neu anlegen mit neuer id
    ''' </summary>
    ''' <param name="ArtikelAltID"></param>
    ''' <param name="tTyp"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function ArtikelAnlegen(ArtikelAltID As Integer, tTyp As EnumEBBTypen) As Integer
        Try
            ' Copies each row found for ArtikelAltID into T_EM_ARTIKEL. The result is the highest
            ' artikel_id after the inserts. When no source row exists, no insert runs and the
            ' current highest ID is returned. Errors are shown and give 0.
            Dim sqlselect As String = "select * from t_em_artikel where artikel_id=" & ArtikelAltID
            Dim dt As DataTable = m_ds.RunQuery(sqlselect)
            For Each row As DataRow In dt.Rows
                Dim i As New InsertUpateManager(m_ds, "T_EM_ARTIKEL")
                i.AddDataParameter("gruppe", row("gruppe"))
                i.AddDataParameter("kurzname", row("kurzname"))
                i.AddDataParameter("name", row("name"))
                i.AddDataParameter("anmerkung", row("anmerkung"))
                i.AddDataParameter("mengeneinheit", row("mengeneinheit"))
                i.AddDataParameter("me_vergleich", row("me_vergleich"))
                i.AddDataParameter("preis", row("preis"))
                i.AddDataParameter("mwst", row("mwst"))
                i.AddDataParameter("art", row("art"))
                i.AddDataParameter("faktor", row("faktor"))
                i.AddDataParameter("artugru", row("artugru"))
                i.AddDataParameter("wiso", row("wiso"))
                i.AddDataParameter("oldid", row("oldid"))
                ' tTyp names the area being left. Sonderkrankenanstalten produces a Landesstellen
                ' copy and the reverse. Any other value leaves bereich unset.
                If tTyp = EnumEBBTypen.Sonderkrankenanstalten Then
                    i.AddDataParameter("bereich", EnumEBBTypen.Landesstellen.ToString)
                ElseIf tTyp = EnumEBBTypen.Landesstellen Then
                    i.AddDataParameter("bereich", EnumEBBTypen.Sonderkrankenanstalten.ToString)
                End If
                i.PerformInsert()
            Next

            Return FMCommon.GetMaxAutoIDFromTable(m_ds, "t_em_artikel", "artikel_id")

        Catch ex As Exception
            LogHandler.ShowError(GetType(EMMain), "Fehler " & ex.Message, ex)
        End Try

    End Function

    ''' <summary>
    ''' alle nicht verwendeten artikel löschen
    ''' momentan keine funktion
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmnuDelArtikel_Click(sender As Object, e As EventArgs) Handles cmnuDelArtikel.Click
        Try
            If (MsgBox("Wollen Sie wirklich alle nicht verwendetetn Artikel löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes) Then

                ' Selects articles that neither tariff links nor consumption details refer to. The
                ' two count columns are only part of the result and are not used in the loop.
                Dim sql As String = "SELECT distinct T_EM_Artikel.artikel_id,kurzname,name,gruppe,mengeneinheit,bereich," & vbNewLine &
                                    "(SELECT count(tarif_id) FROM T_EM_TARIF_ARTIKEL where artikel_id= t_em_artikel.artikel_id) as cnt," & vbNewLine &
                                    " ( SELECT count(tarif_id) FROM T_EM_VERBRAUCH_DETAIL where artikel_id=t_em_artikel.artikel_id) as cnt2 " & vbNewLine &
                                    " FROM T_EM_Artikel " & vbNewLine &
                                    " where (SELECT count(tarif_id) FROM T_EM_TARIF_ARTIKEL where artikel_id= t_em_artikel.artikel_id) = 0 " & vbNewLine &
                                    "and ( SELECT count(tarif_id) FROM T_EM_VERBRAUCH_DETAIL where artikel_id=t_em_artikel.artikel_id) = 0" & vbNewLine
                Dim dt As DataTable = m_ds.RunQuery(sql)
                For Each rowartikel As DataRow In dt.Rows
                    ' Each delete runs on its own. A failure stops the loop with the earlier
                    ' deletions kept, and the success message is not shown.
                    Dim squpt As String = "delete from t_em_artikel where artikel_id = " & rowartikel("artikel_id")
                    m_ds.ExcecuteNonQuery(squpt)
                Next
                MsgBox("Löschen erfolgreich", MsgBoxStyle.Information)
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(EMMain), "Fehler beim Löschen " & ex.Message, ex)

        End Try
    End Sub

    ''' <summary>
    ''' unbenuzte tarife löshen
    ''' momentan keine funktion
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmnuDelTarife_Click(sender As Object, e As EventArgs) Handles cmnuDelTarife.Click
        Try

            If (MsgBox("Wollen Sie wirklich alle nicht verwendetetn Artikel löschen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes) Then
                Dim sql As String = ""
                ' Selects tariffs that no counter and no consumption record refers to, then
                ' deletes them one by one.
                sql &= "SELECT T_EM_TARIF.tarif_id,gruppe,bezeichnung,mengeneinheit ,bereich,tarifabkuerz," & vbNewLine
                sql &= "(SELECT count(tarif_id) FROM T_EM_ZAEHLER where tarif_id=t_em_tarif.tarif_id) as cnt ," & vbNewLine
                sql &= "( SELECT count(tarif_id)  FROM T_EM_VERBRAUCH where tarif_id=t_em_tarif.tarif_id) as cnt2" & vbNewLine
                sql &= " FROM T_EM_TARIF " & vbNewLine
                sql &= " where (SELECT count(tarif_id) FROM T_EM_ZAEHLER where tarif_id=t_em_tarif.tarif_id) = 0" & vbNewLine
                sql &= "and (SELECT count(tarif_id)  FROM T_EM_VERBRAUCH where tarif_id=t_em_tarif.tarif_id) =0" & vbNewLine
                Dim dt As DataTable = m_ds.RunQuery(sql)
                For Each rowartikel As DataRow In dt.Rows
                    Dim squpt As String = "delete from t_em_tarif where tarif_id = " & rowartikel("tarif_id")
                    m_ds.ExcecuteNonQuery(squpt)
                Next
                MsgBox("Löschen erfolgreich", MsgBoxStyle.Information)
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(EMMain), "Fehler beim Löschen " & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' preise anlegen falls nicht existent
    ''' momentan keine funktion
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub cmnAnlegenPreise_Click(sender As Object, e As EventArgs) Handles cmnAnlegenPreise.Click
        Try
            If (MsgBox("Wollen Sie die Preise anpassen?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question) = MsgBoxResult.Yes) Then
                ' For each price row whose article belongs to one of the two swappable areas, the
                ' same-named article of the other area is looked up. A copy of the price is then
                ' added for it unless an identical tariff, period and price already exists.
                Dim sql As String = "select * from t_em_tarif_preise"
                Dim dt As DataTable = m_ds.RunQuery(sql)

                For Each row As DataRow In dt.Rows
                    sql = "select * from t_em_artikel where artikel_id=" & row("artikel_id")
                    Dim dt_art As DataTable = m_ds.RunQuery(sql)
                    If dt_art.Rows.Count > 0 Then
                        Dim Bereich As String = dt_art.Rows(0).Item("bereich").ToString
                        If Bereich = EnumEBBTypen.Sonderkrankenanstalten.ToString Then
                            sql = "select * from t_em_artikel where kurzname='" & dt_art.Rows(0).Item("kurzname").ToString.Replace("'", "''") & "' and bereich='" & EnumEBBTypen.Landesstellen.ToString & "'"

                        ElseIf Bereich = EnumEBBTypen.Landesstellen.ToString Then
                            sql = "select * from t_em_artikel where kurzname='" & dt_art.Rows(0).Item("kurzname").ToString.Replace("'", "''") & "' and bereich='" & EnumEBBTypen.Sonderkrankenanstalten.ToString & "'"
                        Else
                            sql = ""
                        End If
                        If Not Bereich = String.Empty Then
                            Dim dtnewart As DataTable = m_ds.RunQuery(sql)
                            If dtnewart.Rows.Count > 0 Then
                                Dim newartid As Integer = dtnewart.Rows(0).Item("artikel_id")
                                Dim sqlchk As String = "select * from t_em_tarif_preise where artikel_id=" & CStr(newartid) & " and tarif_id=" & row("tarif_id") & " and zeit_von='" & row("zeit_von") & "'" & vbNewLine
                                ' The price is written with a dot as decimal separator, so the SQL
                                ' literal does not depend on a comma produced by the local number
                                ' format.
                                sqlchk &= "and zeit_bis='" & row("zeit_bis") & "' and preis=" & row("preis").ToString.Replace(",", ".")
                                Dim dt_chk As DataTable = m_ds.RunQuery(sqlchk)
                                If dt_chk.Rows.Count = 0 Then 'neuanlegen
                                    Dim NewPL As New InsertUpateManager(m_ds, "T_EM_TARIF_PREISE")
                                    NewPL.AddDataParameter("gruppe", row("gruppe"))
                                    NewPL.AddDataParameter("artikel_id", newartid)
                                    NewPL.AddDataParameter("versorger_id", row("versorger_id"))
                                    NewPL.AddDataParameter("tarif_id", row("tarif_id"))
                                    NewPL.AddDataParameter("zaehler_id", row("zaehler_id"))
                                    NewPL.AddDataParameter("zeit_von", row("zeit_von"))
                                    NewPL.AddDataParameter("zeit_bis", row("zeit_bis"))
                                    NewPL.AddDataParameter("preis", row("preis"))
                                    NewPL.AddDataParameter("preisfaktor", row("preisfaktor"))
                                    ' New price rows record the current user and the current time,
                                    ' not the values of the copied row.
                                    NewPL.AddDataParameter("uid", DRARALIOSecurityProvider.CurrentUser.ID)
                                    NewPL.AddDataParameter("datum_erfassung", Now())
                                    NewPL.PerformInsert()


                                End If
                            End If
                        End If


                    End If
                Next
                MsgBox("durch")
            End If
        Catch ex As Exception
            LogHandler.ShowError(GetType(EMMain), "Fehler " & ex.Message, ex)
        End Try
    End Sub

    Private Sub tsmiImportStatistics_Click(sender As Object, e As EventArgs) Handles tsmiImportStatistics.Click
        ' MOD BASE-177 Es wird kontrolliert ob die angegebene Datenquelle einen Eintrag enthält/vorhanden ist
        Dim ds As TORTERIODataSource = XMLStructure.XMLProject.ActiveProject.GetDataSource("ADE")
        ' Nothing happens when no data source named ADE exists. CheckStatisitcs disables this menu
        ' item in the same case at load.
        If Not ds Is Nothing Then
            ' DirectCast requires "ADE" to be an TORTERIOSqlServerDS. Any other data source type throws
            ' here, outside the inner Try.
            Dim sqlds As TORTERIOSqlServerDS = DirectCast(ds, TORTERIOSqlServerDS)
            LogHandler.LogDebug(GetType(EMMain), "Statistic Datasource: Name:" & ds.Name & ";ServerName:" & sqlds.ServerName & ";DataBase:" & sqlds.DefaultDatabase)
            Try
                Dim testImport As New TORTERIOStatistics.ImportStatisticsData
                ' The connection and the import both run inside the inner Try, so a failure in
                ' either one shows the import error message.
                testImport.ConnectServer(ds)
                testImport.StartImport()
            Catch ex As Exception
                LogHandler.LogDebug(GetType(EMMain), "Importfehler" & ex.Message, ex)
                MsgBox("Importfehler " & ex.Message, MsgBoxStyle.Exclamation)
                Exit Sub
            End Try
            ' This message is shown only when the import did not throw. Import errors are logged
            ' and shown to the user.
            MsgBox("Lastgangimport fertig!", MsgBoxStyle.Information)
        End If

    End Sub
    ''' <summary>
    ''' teste ob das textFeld aktiviert werden darf, gibt es eine Datenquelle mit dem namen "ADE"
    ''' </summary>
    Private Sub CheckStatisitcs()
        ' MOD BASE-177 Es wird kontrolliert ob die angegebene Datenquelle einen Eintrag enthält/vorhanden ist
        Try
            ' The item is enabled first and disabled when the lookup returns Nothing or throws. It
            ' ends enabled only when the ADE source resolves.
            tsmiImportStatistics.Enabled = True
            If XMLStructure.XMLProject.ActiveProject.GetDataSource("ADE") Is Nothing Then
                tsmiImportStatistics.Enabled = False
                LogHandler.LogDebug(GetType(EMMain), "Es wurde keine Datenquelle mit dem Namen ""ADE"" gefunden")
            End If
        Catch ex As Exception
            tsmiImportStatistics.Enabled = False
            LogHandler.LogDebug(GetType(EMMain), "Es wurde keine Datenquelle mit dem Namen ""ADE"" gefunden", ex)
        End Try
    End Sub

    Private Sub btnPreisCalc_Click(sender As Object, e As EventArgs) Handles btnPreisCalc.Click
        ' Preise nachrechnen
        Try
            Dim jahr As Object = 0
            Dim jahrAuswahl As New FJahrAuswahl
            ' Cancel leaves the prices unchanged. The selected combo item is passed as the
            ' parameter Jahr without conversion. Errors are logged and shown to the user.
            If jahrAuswahl.ShowDialog = DialogResult.OK Then
                jahr = jahrAuswahl.cmbJahr.SelectedItem
                Dim plist As New List(Of Data.Common.DbParameter)
                plist.Add(m_ds.GetNewParameter("Jahr", jahr))
                ' The procedure receives only the selected year. Which prices it recalculates is
                ' decided inside the database.
                m_ds.ExcecuteProcedure(m_ProcedureEMUpdatePrices, plist.ToArray)
                MessageBox.Show("Die Preise wurden aktualisiert", "Erfolg")
            End If
        Catch ex As Exception
            ' MyBase.GetType() gives the runtime type of this control, while the other handlers
            ' log under GetType(EMMain).
            LogHandler.LogError(MyBase.GetType(), "Fehler beim aktualisieren der Preise", ex)
            MsgBox("Fehler beim aktualisieren der Preise. " & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub
End Class
