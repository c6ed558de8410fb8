' Shows and manages the consumption entries (T_EM_VERBRAUCH) of one meter within one EBB and meter
' group: a detail grid lists each entry plus a computed totals row, and an overview grid sums the
' entries per year and shows year-on-year deviations. On load the form builds the detail columns,
' then queries and fills the detail grid, appends the totals row, and then fills the overview,
' which also supplies the unit texts that the overview's header formatting reads. Adding an entry,
' editing an entry and editing the meter replace the grid panel with a docked sub-control; when it
' closes with OK the grids are reloaded. LoadDaten is only ever called right after LoadDG, because
' each refill of the detail grid replaces the table that held the totals row. Other handlers open
' linked documents, a cost comparison report, and statistics views that need a data source named
' "ADE".
Imports TORTERIO.XMLStructure
Imports System.Data.Common
Imports TORTERIO.BLL.PlugIn
Imports TORTERIO.BLL
Imports TORTERIOStatistics
Imports System.Data.SqlClient

Public Class FVerbrauch

#Region "fields"
    ''' <summary>
    ''' Meter, EBB and group keys fixed by the constructor; every query in this form filters on
    ''' them, and the detail and overview queries use all three.
    ''' </summary>
    Private m_ZaehlerID As Int32
    Private m_EbbID As Int32

    ''' <summary>
    ''' EBB display name, used in the heading label, in the cost comparison report, and passed on to
    ''' the meter editor.
    ''' </summary>
    Private m_EbbName As String = ""

    Private m_GrpID As Integer
    Private m_datasource As TORTERIODataSource
    Private m_dt As DataTable
    Private m_einheit As String
    Private m_me_vergleich As String
    ''' <summary>
    ''' Policy for "Energiemanagement": AllowWrite gates adding, deleting and document editing, and
    ''' GroupLevel decides whether and how the tariff column is shown and whether it can be clicked.
    ''' </summary>
    Private m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Second policy that grants only document editing; in the document dialog either this policy
    ''' or m_secPolicy with AllowWrite is enough to add or remove documents.
    ''' </summary>
    Private m_secPolicyNurDokumente As DRARALIOSecurityPolicy
    ''' <summary>
    ''' One-shot flag for dgVerbrauch_Paint: False means the next paint scrolls to the newest entry
    ''' and selects it, after which the handler sets it to True.
    ''' </summary>
    Private m_SelectLastRow As Boolean = False
    Private m_PluginManager As TORTERIO.PlugInLib.PlugInManager
#End Region

#Region "Initizalisieren"
    ''' <summary>
    ''' Stores the keys, data source and plugin manager for later queries, registers both grids with
    ''' the shared grid service, and reads both security policies once. cmdSave starts disabled.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIODataSource, ByVal ZaehlerId As Int32, ByVal EbbId As Int32, ByVal grpID As Integer, ByVal EbbName As String, ByVal PluginMan As TORTERIO.PlugInLib.PlugInManager)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Register(Me.dgUebersicht)
        TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Register(Me.dgVerbrauch)

        m_datasource = ds
        m_ZaehlerID = ZaehlerId
        m_EbbID = EbbId
        m_EbbName = EbbName
        m_GrpID = grpID
        m_PluginManager = PluginMan
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.cmdSave.Enabled = False

        ' Both policies are read here, before Load runs, because LoadStruktur and Berechtigung
        ' already need m_secPolicy when the form loads.
        m_secPolicy = TORTERIO.DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_secPolicyNurDokumente = TORTERIO.DRARALIOSecurityProvider.GetInheritedSecPolicy("EnergiemanagementNurDokumente")

    End Sub
#End Region

#Region "Load Methode"
    ''' <summary>
    ''' The order matters: columns must exist before LoadDG fills the grid (AutoGenerateColumns is
    ''' off), LoadDaten needs the filled grid to sum it, and LoadDatenUebersicht sets the unit
    ''' fields that dgUebersicht_CellFormatting reads.
    ''' </summary>
    Private Sub FVerbrauch_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadStruktur(dgVerbrauch)
        LoadDG()
        LoadDaten()
        LoadStrukturUebersicht()
        LoadDatenUebersicht()
        Berechtigung()
        CheckStatisitcs()
        ' Reset so that the first paint after loading scrolls to the newest consumption entry.
        m_SelectLastRow = False
        ' Preset the report year range to last year through the current year, for example 2023 to
        ' 2024 when the form is opened in 2024.
        tbVonJahr.Value = Now.Year - 1
        tbBisJahr.Value = Now.Year
    End Sub
#End Region

#Region "Berechtigungen setzen"
    ''' <summary>
    ''' Only the add button is switched here; deleting is checked again against AllowWrite in the
    ''' click handler. A failure while reading the policy is reported in a message box and leaves
    ''' the button as it was.
    ''' </summary>
    Private Sub Berechtigung()
        Try
            ' Berechtigung der Buttons löschen / Hinzufügen
            Me.cmdAdd.Enabled = m_secPolicy.AllowWrite
        Catch ex As Exception
            MsgBox("Fehler bei Berechtigung. " & ex.Message)
        End Try
    End Sub

#End Region

#Region "Strukturdaten DG Tabelle"
    Private Sub LoadStruktur(ByVal dg As DataGridView)
        ' The properties are set on dgVerbrauch directly, while the columns are added to dg; the
        ' method is called only with dgVerbrauch.
        Me.dgVerbrauch.AutoGenerateColumns = False
        Me.dgVerbrauch.ReadOnly = True
        Dim colname As New TORTERIO.TORTERIO_LinkColumn
        colname.DataPropertyName = "kennr"
        colname.Name = "colKennNr"
        colname.HeaderText = "Zähler/KennNr"
        colname.Width = "80"
        dg.Columns.Add(colname)

        Dim colZeitVon As New TORTERIO.TORTERIO_LinkColumn
        colZeitVon.DataPropertyName = "Zeit_von"
        colZeitVon.Name = "colZeitVon"
        colZeitVon.HeaderText = "VB von"
        colZeitVon.Width = "70"
        dg.Columns.Add(colZeitVon)

        ucStammdaten.AddTextboxColumnToDG(dg, "colZeitBis", "VB bis", "Zeit_bis", 10, 70, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

        ' A group level of 100 or less gets a link column, which dgVerbrauch_CellContentClick
        ' turns into opening the tariff editor. A level of exactly 500 gets a plain text column
        ' that cannot be clicked.
        If Me.m_secPolicy.GroupLevel <= 100 Then
            Dim ColTarif As New TORTERIO.TORTERIO_LinkColumn : ColTarif.DataPropertyName = "tarifabkuerz"
            ColTarif.Name = "colTarif" : ColTarif.HeaderText = "Tarif" : ColTarif.Width = "170"
            ColTarif.AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill : dg.Columns.Add(ColTarif)
        ElseIf Me.m_secPolicy.GroupLevel = 500 Then
            TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dg, "colTarif", "Tarif", "tarifabkuerz", 10, 170, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
        End If
        ' The input consumption is gmeh divided by the tariff's fo_vergleich (see LoadDG), shown
        ' next to the tariff's mengeneinheit.
        ucStammdaten.AddTextboxColumnToDG(dg, "colVBEingabe", "Verbrauch Eingabe", "verbraucheingabe", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)

        '' add to show ment_einheit of Gmeh like m³,m² kWh 
        ucStammdaten.AddTextboxColumnToDG(dg, "colVBEingabeEinheit", "", "mengeneinheit", 10, 40, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)

        ucStammdaten.AddTextboxColumnToDG(dg, "colVB", "Verbrauch", "gmeh", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
        ucStammdaten.AddTextboxColumnToDG(dg, "colGesamtkosten", "Gesamt- kosten", "gmko", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
        ucStammdaten.AddTextboxColumnToDG(dg, "colKostenEH", "Kosten/EH", "kostenEH", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
        ucStammdaten.AddTextboxColumnToDG(dg, "colKostenNetto", "Kosten/Netto", "GMKONETTO", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)

        ucStammdaten.dgAddEditColumn(dg)
        ucStammdaten.dgAddDeleteColumn(dg)
        TORTERIO.BLL.FMCommon.AddTextboxColumnToDG(dg, "colChange", "letzte Änderung", "lastChange", 100, 100, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)

        ' Key columns that the click handlers read: colTarifID opens the tariff editor, and
        ' colVBID identifies the entry to edit or delete.
        ucStammdaten.AddTextboxColumnToDG(dg, "colTarifID", "", "tarif_id", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
        ucStammdaten.AddTextboxColumnToDG(dg, "colVBID", "", "vb_id", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)

        dg.Columns("colKennNr").Tag = 9
        dg.Columns("colZeitVon").Tag = 9
        dg.Columns("colZeitBis").Tag = 9
        ' Levels between 100 and 500 (120, the MA Bearbeiter) get no tariff column.
        If dg.Columns.Contains("colTarif") Then dg.Columns("colTarif").Tag = 18
        dg.Columns("colVBEingabe").Tag = 9
        dg.Columns("colVBEingabeEinheit").Tag = 4
        dg.Columns("colVB").Tag = 9
        dg.Columns("colGesamtkosten").Tag = 9
        dg.Columns("colKostenEH").Tag = 9
        dg.Columns("colKostenNetto").Tag = 9
        dg.Columns("colEdit").Tag = 3
        dg.Columns("colDelete").Tag = 3
        dg.Columns("colChange").Tag = 6
    End Sub
#End Region

#Region "chargieren DG"
    ''' <summary>
    ''' Queries all entries of this EBB, meter and group, formats them, and fills dgVerbrauch. Any
    ''' failure is shown as a message, and the grid then keeps its previous content.
    ''' </summary>
    Private Sub LoadDG()
        Try
            Dim strsql As String = ""
            strsql += "SELECT " + vbCrLf
            ' The display key joins the meter number and the entry's kennNr, for example "4711 /
            ' 2"; missing parts become empty strings.
            strsql += "convert(NVARCHAR, isnull(z.zaehler_nr, '')) + ' / ' + convert(NVARCHAR, isnull(v.kennNr, '')) AS kennr" + vbCrLf
            ' zeit_von and zeit_bis are stored as yyyymmdd text and rearranged into German date
            ' form, for example "20230115" becomes "15.01.2023". The raw value is kept as zeitsort
            ' so that sorting stays chronological.
            strsql += "	,substring(v.zeit_von, 7, 2) + '.' + substring(v.zeit_von, 5, 2) + '.' + substring(v.zeit_von, 1, 4) AS zeit_von" + vbCrLf
            strsql += "	,substring(v.zeit_bis, 7, 2) + '.' + substring(v.zeit_bis, 5, 2) + '.' + substring(v.zeit_bis, 1, 4) AS zeit_bis" + vbCrLf
            strsql += "	,v.zeit_von AS zeitsort" + vbCrLf
            strsql += "	,v.vb_id" + vbCrLf
            strsql += "	,t.tarifabkuerz" + vbCrLf
            strsql += "	,v.zaehler_id" + vbCrLf
            strsql += "	,v.tarif_id" + vbCrLf
            strsql += "	,v.vb_id" + vbCrLf
            strsql += "	,v.gmeh" + vbCrLf
            strsql += "	,v.gmko" + vbCrLf
            strsql += "	,v.GMKONETTO" + vbCrLf
            strsql += "	,z.GRUPPE" + vbCrLf
            ' Consumption in input units, for example gmeh 1000 with fo_vergleich 10 gives 100. It
            ' is NULL when the entry has no tariff, because of the left join.
            strsql += "	,v.gmeh / t.fo_vergleich AS verbrauchEingabe" + vbCrLf
            strsql += "	,t.mengeneinheit" + vbCrLf
            strsql += "	,t.me_vergleich" + vbCrLf
            ' Unit cost rounded to 6 places; an entry with zero gmeh is not divided.
            strsql += "	,CASE " + vbCrLf
            strsql += "		WHEN v.gmeh = 0" + vbCrLf
            strsql += "			THEN ''" + vbCrLf
            strsql += "		ELSE round(v.gmko / v.gmeh, 6)" + vbCrLf
            strsql += "		END AS kosteneh" + vbCrLf
            strsql += "	,ixuser.Name AS lastChange" + vbCrLf
            strsql += "FROM T_EM_VERBRAUCH v" + vbCrLf
            strsql += "INNER JOIN T_EM_ZAEHLER z ON v.ZAEHLER_ID = z.ZAEHLER_ID" + vbCrLf
            ' Left joins keep entries that have no tariff or no known last-changing user; their
            ' tariff and user fields come back as NULL.
            strsql += "LEFT JOIN T_EM_TARIF t ON v.tarif_id = t.tarif_id" + vbCrLf
            strsql += "LEFT JOIN ixuser ixUser ON ixuser.id = v.UID" + vbCrLf
            strsql += "WHERE v.EBB_ID = @ebbid" + vbCrLf
            strsql += "	AND v.zaehler_id = @zaehlerid" + vbCrLf
            strsql += "	AND z.GRUPPE = @grpid" + vbCrLf
            ' All rows share one zaehler_id, so they are ordered by zeit_von. This makes the last
            ' data row the newest entry, which the delete, edit and paint logic rely on.
            strsql += "ORDER BY v.zaehler_id,zeitsort" + vbCrLf

            ' The keys are sent as parameters, unlike the overview query, which inserts them into
            ' the SQL text.
            Dim params As New List(Of DbParameter)
            params.Add(m_datasource.GetNewParameter("@ebbid", m_EbbID))
            params.Add(m_datasource.GetNewParameter("@zaehlerid", m_ZaehlerID))
            params.Add(m_datasource.GetNewParameter("@grpid", m_GrpID))
            Dim dt As DataTable = m_datasource.RunQuery(strsql, params.ToArray)

            '******************************DGVerbrauch'********************************
            TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(Me.dgVerbrauch, dt)

            ' The heading uses the first row's kennr; with no entries the label keeps its previous
            ' text.
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    Dim row As DataRow = dt.Rows(0)
                    Me.lbUeberschrift.Text = "Verbrauchserfassung für Zähler (" & row("kennr").ToString & ")  Ebb-Name: " & m_EbbName
                End If
            End If
        Catch

            MsgBox("Fehler beim Laden der Tabelle", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "laden Daten DG"
    ''' <summary>
    ''' Sums the detail grid and appends a "Gesamt" row to its bound DataTable. This row becomes the
    ''' last grid row, so the newest entry sits at Rows.Count - 2 in the other handlers. DBNull
    ''' cells are skipped. For example, gmeh 100 and 300 with gmko 50 and 90 give gmko 140, gmeh 400
    ''' and kostenEH 0.35.
    ''' </summary>
    Private Sub LoadDaten()
        Try
            Dim gesamtVerbrauchFO As Double = 0.0
            Dim gesamtVerbrauchME As Double = 0.0
            Dim gesamtkosten As Double = 0.0
            Dim kostenEH As Double = 0.0

            ' Cell values are added late-bound, so a non-numeric cell raises an error that the
            ' Catch reports.
            For rowindex As Integer = 0 To dgVerbrauch.Rows.Count - 1
                If dgVerbrauch.Rows(rowindex).Cells("colVBEingabe").Value IsNot DBNull.Value Then
                    gesamtVerbrauchFO += dgVerbrauch.Rows(rowindex).Cells("colVBEingabe").Value
                End If
                If dgVerbrauch.Rows(rowindex).Cells("colVB").Value IsNot DBNull.Value Then
                    gesamtVerbrauchME += dgVerbrauch.Rows(rowindex).Cells("colVB").Value
                End If
                If dgVerbrauch.Rows(rowindex).Cells("colGesamtkosten").Value IsNot DBNull.Value Then
                    gesamtkosten += dgVerbrauch.Rows(rowindex).Cells("colGesamtkosten").Value
                End If

            Next
            ' Double division: when the total gmeh is 0 the division does not throw, and the
            ' result goes through the same "N6" formatting.
            kostenEH = gesamtkosten / gesamtVerbrauchME
            ' Assumes the grid service bound the query's DataTable as DataSource; the new row is
            ' added to that table and then appears in the grid.
            Dim dt As DataTable = dgVerbrauch.DataSource
            Dim dr As DataRow = dt.NewRow()
            ' The label goes into the "VB bis" column; the key columns stay empty, so this row has
            ' no vb_id or tarif_id.
            dr.Item("Zeit_Bis") = "Gesamt"
            dr.Item("verbraucheingabe") = gesamtVerbrauchFO
            dr.Item("gmeh") = gesamtVerbrauchME
            dr.Item("gmko") = gesamtkosten.ToString("N2")
            dr.Item("kostenEH") = kostenEH.ToString("N6")
            dt.Rows.Add(dr)
        Catch
            MsgBox("Fehler beim laden der Daten", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Strukturdaten Übersicht DG"
    ''' <summary>
    ''' Builds the yearly overview columns; their DataPropertyNames must match the aliases of
    ''' LoadDatenUebersicht. Any failure is ignored silently, which leaves a partial column set.
    ''' </summary>
    Private Sub LoadStrukturUebersicht()
        Try
            Me.dgUebersicht.AutoGenerateColumns = False
            Me.dgUebersicht.ReadOnly = True
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colEBBID", "", "ebb_id", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colZaehlerID", "Zähler", "zaehler_nr", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)

            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colJahr", "Jahr", "Jahr", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colTage", "Tage", "STage", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colVerbrauch2", "Verbrauch", "verbrauch_fo", 10, 70, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)

            ' colAbw and colAbwKo have no bound property; their values are computed in
            ' dgUebersicht_CellFormatting from the previous row.
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colAbw", "Abw %", "", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colSgmeh", "Verbrauch", "sgmeh", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colSgmko", "Gesamt- kosten", "sgmko", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)

            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colAbwKo", "Abw %", "", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colKosten_fo", "Kosten", "kosten_fo", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)
            ucStammdaten.AddTextboxColumnToDG(Me.dgUebersicht, "colKosten", "Kosten", "kosten", 10, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleRight)

            ' Image column that opens the document dialog for that year in
            ' dgUebersicht_CellContentClick.
            TORTERIO.BLL.FMCommon.AddImageColumnToDG(Me.dgUebersicht, "colDokumente", My.Resources.Resources.dokument, 25, Nothing)

            Me.dgUebersicht.Columns("colEBBID").Tag = 6
            Me.dgUebersicht.Columns("colZaehlerID").Tag = 8
            Me.dgUebersicht.Columns("colJahr").Tag = 8
            Me.dgUebersicht.Columns("colTage").Tag = 8
            Me.dgUebersicht.Columns("colVerbrauch2").Tag = 8
            Me.dgUebersicht.Columns("colAbw").Tag = 8
            Me.dgUebersicht.Columns("colSgmeh").Tag = 8
            Me.dgUebersicht.Columns("colSgmko").Tag = 8
            Me.dgUebersicht.Columns("colAbwKo").Tag = 8
            Me.dgUebersicht.Columns("colKosten").Tag = 15
            Me.dgUebersicht.Columns("colKosten_fo").Tag = 15
            Me.dgUebersicht.Columns("colDokumente").Tag = 3
        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Daten Übersicht DG"
    ''' <summary>
    ''' Sums the entries per year for the overview and remembers the unit texts used in the overview
    ''' headers. Failures are reported as a message.
    ''' </summary>
    Private Sub LoadDatenUebersicht()
        Try
            ' Cost sums are rounded to 2 places. NETTO and Tage are summed as well; the per-year
            ' day count appears as "Tage".
            Dim strsql As String = "SELECT T_EM_VERBRAUCH.EBB_ID, T_EM_VERBRAUCH.ZAEHLER_ID, round(Sum(T_EM_VERBRAUCH.GMKO),2) AS SGMKO, Sum(T_EM_VERBRAUCH.GMKONETTO) AS SGMKONETTO, Sum(T_EM_VERBRAUCH.GMEH) AS SGMEH, " & vbCrLf
            strsql += " T_EM_VERBRAUCH.JAHR, Sum(T_EM_VERBRAUCH.Tage) AS STage, T_EM_ZAEHLER.gruppe, T_EM_TARIF.ME_VERGLEICH, T_EM_TARIF.FO_VERGLEICH ,T_EM_ZAEHLER.zaehler_nr,t_em_zaehler.einheit,t_em_zaehler.kennnr,Sum(T_EM_VERBRAUCH.GMEH)/fo_vergleich as verbrauch_fo, " & vbCrLf
            strsql += " case when Sum(T_EM_VERBRAUCH.GMEH) = 0 then '' else round(Sum(T_EM_VERBRAUCH.GMKO)/ Sum(T_EM_VERBRAUCH.GMEH),6) end  as kosten," & vbCrLf
            ' Cost per unit and per input unit: for example, sum gmko 140, sum gmeh 400 and
            ' fo_vergleich 10 give kosten 0.35, kosten_fo 3.5 and verbrauch_fo 40. Years with zero
            ' consumption are not divided.
            strsql += " case when Sum(T_EM_VERBRAUCH.GMEH) = 0 then '' else round(Sum(T_EM_VERBRAUCH.GMKO)/ Sum(T_EM_VERBRAUCH.GMEH) * fo_vergleich,6) end  as kosten_fo FROM T_EM_VERBRAUCH " & vbCrLf
            ' An inner join with the tariff table, so here, unlike the detail grid, entries
            ' without a tariff are left out of the yearly sums.
            strsql += " INNER JOIN T_EM_ZAEHLER ON T_EM_VERBRAUCH.ZAEHLER_ID = T_EM_ZAEHLER.ZAEHLER_ID INNER JOIN T_EM_TARIF ON T_EM_VERBRAUCH.TARIF_ID = T_EM_TARIF.TARIF_ID "
            strsql += " WHERE T_EM_VERBRAUCH.EBB_ID =" & m_EbbID & " AND T_EM_VERBRAUCH.zaehler_id=" & m_ZaehlerID & " AND T_EM_ZAEHLER.GRUPPE =" & m_GrpID & vbCrLf
            ' FO_VERGLEICH and ME_VERGLEICH are in the GROUP BY, so one year can produce several
            ' rows if its entries use tariffs that differ in these values.
            strsql += " GROUP BY T_EM_VERBRAUCH.EBB_ID, T_EM_VERBRAUCH.ZAEHLER_ID, T_EM_VERBRAUCH.JAHR, T_EM_ZAEHLER.gruppe, T_EM_TARIF.ME_VERGLEICH, T_EM_TARIF.FO_VERGLEICH,t_em_zaehler.zaehler_nr,t_em_zaehler.einheit,t_em_zaehler.kennnr"
            strsql += " ORDER BY T_EM_VERBRAUCH.JAHR"

            Dim dt As DataTable = m_datasource.RunQuery(strsql)

            '******************************DGVerbrauch'********************************
            TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(Me.dgUebersicht, dt)

            ' The unit texts come from the first (earliest) year only. m_me_vergleich gets the
            ' meter's einheit and m_einheit gets the tariff's me_vergleich, and the header
            ' formatting reads them in that pairing.
            If Not dt Is Nothing Then
                If dt.Rows.Count > 0 Then
                    Dim row As DataRow = dt.Rows(0)
                    m_me_vergleich = row("einheit").ToString
                    m_einheit = row("me_vergleich").ToString
                End If
            End If
        Catch
            MsgBox("Fehler beim Laden der Tabelle(Übersicht)", MsgBoxStyle.Critical)
        End Try
    End Sub
#End Region

#Region "Schließen und Speichern Buttons"
    Private Sub cmdSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave.Click

    End Sub

    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Close()
    End Sub
#End Region

#Region "Editetion Guienable Überprüfung"
    ''' <summary>
    ''' Formats detail cells and sets the edit and delete images. Any conversion error, for example
    ''' CDbl on a DBNull in the cost columns, is ignored and leaves the cell unformatted.
    ''' </summary>
    Private Sub dgVerbrauch_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgVerbrauch.CellFormatting

        Try
            'Bildchen für Bearbeiten und Löschen einsetzen
            If dgVerbrauch.Columns(e.ColumnIndex).Name = "colDelete" Then
                ' Only the newest entry (the row just above the totals row) shows the delete
                ' image; this matches the check in the click handler.
                If e.RowIndex = dgVerbrauch.Rows.Count - 2 Then
                    e.Value = My.Resources.Resources.i_del
                Else
                    e.Value = My.Resources.Resources.blank
                End If
            ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colKostenEH" Then
                Dim value As Double = CDbl(e.Value)
                e.Value = value.ToString("N6")
            ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colEdit" Then
                ' The totals row, which is always last, gets a blank image instead of the edit
                ' image.
                If e.RowIndex = dgVerbrauch.Rows.Count - 1 Then
                    e.Value = My.Resources.Resources.blank
                End If
            ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colGesamtkosten" Then
                Dim value As Double = CDbl(e.Value)
                e.Value = value.ToString("N2")
            ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colVBEingabe" Then
                If Not IsDBNull(e.Value) Then
                    Dim verbraucheingabe As Double = CDbl(e.Value)
                    e.Value = FormatNumber(verbraucheingabe, 2)
                End If
            ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colVB" Then
                e.Value = FormatNumber(e.Value, 2)
            End If

        Catch ex As Exception

        End Try
    End Sub
#End Region

#Region "Anzeige Editetion Delete Klick"
    ''' <summary>
    ''' Dispatches clicks by column: delete the newest entry, edit the meter, edit the tariff, or
    ''' edit an entry. Every exception is ignored silently.
    ''' </summary>
    Private Sub dgVerbrauch_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgVerbrauch.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim row As DataGridViewRow = Me.dgVerbrauch.Rows(e.RowIndex)
                Dim drv As DataRowView = row.DataBoundItem

                If dgVerbrauch.Columns(e.ColumnIndex).Name = "colDelete" Then
                    ' Deleting is allowed only with write access and only on the newest entry, so
                    ' entries can only be removed from the end of the series.
                    If m_secPolicy.AllowWrite AndAlso e.RowIndex = dgVerbrauch.Rows.Count - 2 Then
                        If MsgBox("Wollen Sie den Eintrag wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                            ' Deletes in the database first, then reloads both grids, which
                            ' rebuilds the totals row and the yearly sums.
                            LoeschenVerbrauch(CInt(row.Cells("colVBID").Value))
                            dgVerbrauch.Rows.Remove(row)
                            LoadDG()
                            LoadDaten()
                            LoadDatenUebersicht()
                        End If
                    End If
                ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colKennNr" Then
                    ' Funktion für das Bearbeiten vom Zaehler
                    Dim CtrlZaehler As New FZaehlerEdit(Me.m_datasource, m_ZaehlerID, m_GrpID, m_EbbID, m_EbbName)
                    ' ShowSubControl returns at once; any reload after the meter editor closes
                    ' happens in SubControlClosed.
                    CtrlZaehler.Icon = ucStammdaten.GetPlugInIcon()
                    ShowSubControl(CtrlZaehler)
                ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colTarif" Then
                    ' The same group-level rule as in LoadStruktur; at level 500 the column is
                    ' plain text and clicks do nothing.
                    If Me.m_secPolicy.GroupLevel <= 100 Then
                        ' Funktion für das Bearbeiten vom Tarif
                        Dim CtrlModell As New FModellEdit(Me.m_datasource, CInt(row.Cells("colTarifID").Value), m_GrpID) With _
                        {.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog, .Icon = ucStammdaten.GetPlugInIcon(), .StartPosition = FormStartPosition.CenterParent, .ShowIcon = True}

                        CtrlModell.ShowDialog()
                        If CtrlModell.DialogResult = Windows.Forms.DialogResult.OK Then
                            LoadDG()
                            LoadDaten()
                        End If
                    End If
                ElseIf dgVerbrauch.Columns(e.ColumnIndex).Name = "colZeitVon" Or dgVerbrauch.Columns(e.ColumnIndex).Name = "colEdit" Then
                    ' 1 when the clicked row is the newest entry (RowIndex = Rows.Count - 2); for
                    ' example, with 3 entries plus the totals row, only row 2 gets 1.
                    Dim isLetzterVerbrauch As Integer
                    If e.RowIndex + 1 = dgVerbrauch.Rows.Count - 1 Then
                        isLetzterVerbrauch = 1
                    Else
                        isLetzterVerbrauch = 0
                    End If
                    ' The DataTable includes the totals row, so a count of 2 means exactly one
                    ' real entry and counts as the first record.
                    Dim dt As DataTable = dgVerbrauch.DataSource
                    Dim istersterdatensatz As Boolean = False
                    If dt.Rows.Count = 1 OrElse dt.Rows.Count = 2 Then
                        istersterdatensatz = True
                    End If
                    Dim isLetzterDatensatz As Boolean = True
                    ' False for rows older than the newest entry; the newest entry and the totals
                    ' row stay True.
                    If e.RowIndex + 1 < dgVerbrauch.Rows.Count - 1 Then
                        isLetzterDatensatz = False
                    End If
                    ' The entry id comes from colVBID. On the totals row this cell is empty and
                    ' CInt fails, and the Catch swallows the error.
                    Dim EditVB As New FVerbrauchEdit(Me.m_datasource, CInt(row.Cells("colVBID").Value), m_EbbID, m_ZaehlerID, isLetzterVerbrauch, False, istersterdatensatz, m_GrpID, isLetzterDatensatz)
                    EditVB.Icon = ucStammdaten.GetPlugInIcon()
                    ShowSubControl(EditVB)
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#End Region

#Region "löschen Verbrauch"
    ''' <summary>
    ''' Removes one entry with its detail rows, then updates the meter's DATUM_LVERBRAUCH so it
    ''' reflects the remaining entries. Errors are reported as a message after any steps that
    ''' already ran.
    ''' </summary>
    Private Sub LoeschenVerbrauch(ByVal VBID As Integer)
        Try
            ' The entry row and its detail rows are removed by two separate statements.
            Dim strsql As String = "delete from t_em_verbrauch where vb_id=" & VBID
            m_datasource.ExcecuteNonQuery(strsql)

            strsql = "delete from t_em_verbrauch_detail where vb_id = " & VBID
            m_datasource.ExcecuteNonQuery(strsql)
            Dim letzterVerbrauch As String = ""
            ' The entry with the highest vb_id for this meter, across all EBBs, decides the new
            ' last consumption date.
            strsql = "select zeit_bis from t_em_verbrauch where zaehler_id =" & m_ZaehlerID & " order by vb_id desc"
            Dim dt As DataTable = m_datasource.RunQuery(strsql)
            If dt.Rows.Count >= 1 Then
                letzterVerbrauch = dt.Rows(0)("zeit_bis").ToString

            Else
                ' With no entries left, the meter's date field is set to the text "neu".
                letzterVerbrauch = "neu"
            End If
            ' Quotes inside the value are doubled so the text literal stays valid.
            Dim strUpdate As String = "UPDATE  T_EM_ZAEHLER SET DATUM_LVERBRAUCH='" & letzterVerbrauch.Replace("'", "''") & "'" & " WHERE	zaehler_id=" & m_ZaehlerID
            m_datasource.ExcecuteNonQuery(strUpdate)

        Catch
            MsgBox("Fehler beim löschen des Verbrauchs", MsgBoxStyle.Critical)
        End Try

    End Sub
#End Region

#Region "Anzeigen Dokument DG"
    ''' <summary>
    ''' Opens the document dialog for the clicked overview row's year. Errors are shown through the
    ''' log handler.
    ''' </summary>
    Private Sub dgUebersicht_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgUebersicht.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim drv As DataRowView = CType(Me.dgUebersicht.Rows(e.RowIndex).DataBoundItem, DataRowView)

                If dgUebersicht.Columns(e.ColumnIndex).Name = "colDokumente" Then
                    ' Documents are keyed by EBB, year and meter, for example "12-2023-7".
                    Dim fd As New TORTERIO.BLL.DRARALIO.FDoc(Me.m_datasource, Me.m_PluginManager, 1850, 80, CStr(m_EbbID & "-" & drv("jahr") & "-" & drv("zaehler_id")), True)
                    fd.DocServerPath = TORTERIO.PropertyService.Get("RKVView.Documents.DocServerPath", "L:\RKVView_Dokumente")
                    fd.DocServerVerifyPath = TORTERIO.PropertyService.Get("RKVView.Documents.DocServerVerifyPath", "L:\RKVView_Dokumente\Verify")
                    fd.DocServerTimeOut = TORTERIO.PropertyService.Get("RKVView.Documents.Timeout", 120)
                    fd.DocServerUse = TORTERIO.PropertyService.Get("RKVView.Documents.UseDocServer", True)
                    ' Either policy with write access enables adding and removing documents;
                    ' otherwise the dialog is read-only.
                    If m_secPolicy.AllowWrite Or m_secPolicyNurDokumente.AllowWrite Then
                        fd.ShowAddLink = True
                        fd.ShowEntfernenColumn = True
                    Else
                        fd.ShowAddLink = False
                        fd.ShowEntfernenColumn = False
                    End If
                    fd.UseDatabaseForDocuments = True
                    ' The dialog is modal and is disposed as soon as it closes.
                    fd.ShowDialog()
                    fd.Dispose()
                    fd = Nothing
                End If
            End If
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FVerbrauch), "Fehler in der Übersichtstabelle " & vbNewLine & ex.Message, ex)
        End Try
    End Sub
#End Region

#Region "Verhalten von Zellen der dgUberSicht"
    ''' <summary>
    ''' Sets unit-dependent headers and formats overview cells, including the year-on-year
    ''' deviation. Any exception is ignored.
    ''' </summary>
    Private Sub dgUebersicht_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgUebersicht.CellFormatting
        Try
            ' The headers are rewritten on every formatted cell. An empty unit field shows "k.A"
            ' or "k.A.".
            If e.RowIndex >= 0 Then
                Dim einheit As String = ""
                Dim mengeneinheit As String = ""
                If m_einheit = String.Empty Then
                    einheit = "k.A"
                Else
                    einheit = m_einheit
                End If

                If m_me_vergleich = String.Empty Then
                    mengeneinheit = "k.A."
                Else
                    mengeneinheit = m_me_vergleich
                End If

                dgUebersicht.Columns("colSgmeh").HeaderText = "Verbrauch (" & einheit & ")"
                dgUebersicht.Columns("colVerbrauch2").HeaderText = "Verbrauch (" & mengeneinheit & ")"
                dgUebersicht.Columns("colKosten").HeaderText = "Kosten (" & einheit & ")"
                dgUebersicht.Columns("colKosten_fo").HeaderText = "Kosten (" & mengeneinheit & ")"
            End If


            ' Percent change against the previous row: for example, a previous 200 and a current
            ' 250 give 25.00. The first row has nothing to compare with, so it stays empty.
            If Me.dgUebersicht.Columns(e.ColumnIndex).Name = "colAbw" Then
                If e.RowIndex > 0 Then
                    Dim verbrauchAktuell As Object = Me.dgUebersicht.Rows(e.RowIndex).Cells("colSgmeh").Value
                    Dim verbrauchVorher As Object = Me.dgUebersicht.Rows(e.RowIndex - 1).Cells("colSgmeh").Value
                    ' If the previous value is DBNull or 0, the deviation is shown as 0 instead of
                    ' being divided.
                    If Not IsDBNull(verbrauchVorher) AndAlso verbrauchVorher <> 0 Then
                        Dim abw As Double = ((verbrauchAktuell / verbrauchVorher) * 100) - 100
                        e.Value = abw.ToString("N2")
                    Else
                        e.Value = 0
                    End If
                End If
            ElseIf Me.dgUebersicht.Columns(e.ColumnIndex).Name = "colAbwKo" Then
                If e.RowIndex > 0 Then
                    Dim kostenAktuell As Object = Me.dgUebersicht.Rows(e.RowIndex).Cells("colSgmko").Value
                    Dim kostenVorher As Object = Me.dgUebersicht.Rows(e.RowIndex - 1).Cells("colSgmko").Value
                    If Not IsDBNull(kostenVorher) AndAlso kostenVorher <> 0 Then
                        Dim abw As Double = ((kostenAktuell / kostenVorher) * 100) - 100
                        e.Value = abw.ToString("N2")
                    Else
                        e.Value = 0
                    End If
                End If

            ElseIf Me.dgUebersicht.Columns(e.ColumnIndex).Name = "colKosten" Then
                ' Values that CDbl cannot convert raise an error, which the Catch swallows,
                ' leaving the raw value.
                Dim kostenme As Double = CDbl(e.Value)
                e.Value = kostenme.ToString("N6")
            ElseIf Me.dgUebersicht.Columns(e.ColumnIndex).Name = "colKosten_fo" Then
                Dim kosten_fo As Double = CDbl(e.Value)
                e.Value = kosten_fo.ToString("N6")
            ElseIf Me.dgUebersicht.Columns(e.ColumnIndex).Name = "colVerbrauch2" Then
                If Not IsDBNull(e.Value) Then
                    Dim verbraucheingabe As Double = CDbl(e.Value)
                    e.Value = verbraucheingabe.ToString("N2")
                End If
            ElseIf Me.dgUebersicht.Columns(e.ColumnIndex).Name = "colSgmko" Then
                e.Value = FormatNumber(e.Value, 2)
            ElseIf Me.dgUebersicht.Columns(e.ColumnIndex).Name = "colSgmeh" Then
                e.Value = FormatNumber(e.Value, 2)
            End If
        Catch ex As Exception

        End Try

    End Sub
#End Region

#Region "Verbrauch erfassung Aktionen"
    ''' <summary>
    ''' Opens the entry editor for a new entry (id 0, newest and last entry). ShowSubControl does
    ''' not wait, so the grids are reloaded mainly through SubControlClosed.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click

        Dim dt As DataTable = dgVerbrauch.DataSource
        Dim istersterdatensatz As Boolean = False
        ' The table still holds the totals row, so a count of 1 means no real entries yet, and the
        ' new entry counts as the first record.
        If dt.Rows.Count + 1 = 1 OrElse dt.Rows.Count + 1 = 2 Then
            istersterdatensatz = True
        End If
        Dim EditVB As New FVerbrauchEdit(Me.m_datasource, 0, m_EbbID, m_ZaehlerID, 1, True, istersterdatensatz, m_GrpID, True)
        EditVB.Icon = ucStammdaten.GetPlugInIcon()
        ShowSubControl(EditVB)
        If EditVB.DialogResult = Windows.Forms.DialogResult.OK Then
            LoadDG()
            LoadDatenUebersicht()
        End If
    End Sub
#End Region

#Region "Formular wird geöffnet und Table wird unsichtbar"
    ''' <summary>
    ''' Hides the grid layout and docks the sub-control over the whole form; SubControlClosed
    ''' reverses this when the control raises CloseControl.
    ''' </summary>
    Private Sub ShowSubControl(ByVal Ctrl As UserControlEx)
        'Tabelle unsichtbar machen und control hinzufügen
        Me.TableLayoutPanel1.Visible = False

        Me.Controls.Add(Ctrl)
        Ctrl.Dock = DockStyle.Fill
        AddHandler Ctrl.CloseControl, AddressOf SubControlClosed
    End Sub
#End Region

#Region "SubControl wird geschlossen Tabelle wird wieder sichtbar"
    ''' <summary>
    ''' Removes the closed sub-control and shows the grids again. It reloads only when the control
    ''' reports OK: a meter edit refreshes the detail grid, and an entry edit also refreshes the
    ''' yearly overview.
    ''' </summary>
    Private Sub SubControlClosed(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.Controls.Remove(sender)
        Me.TableLayoutPanel1.Visible = True
        If DirectCast(sender, UserControlEx).DialogResult = Windows.Forms.DialogResult.OK Then
            If TypeOf (sender) Is FZaehlerEdit Then
                LoadDG()
                LoadDaten()
            ElseIf TypeOf (sender) Is FVerbrauchEdit Then
                LoadDG()
                LoadDaten()
                LoadDatenUebersicht()
            End If
        End If

    End Sub
#End Region

    ''' <summary>
    ''' Both grids are resized to the layout panel's width whenever the overview is resized; errors
    ''' are ignored.
    ''' </summary>
    Private Sub dgUebersicht_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles dgUebersicht.Resize
        Try
            EMMain.DGBreiteResize(dgVerbrauch, TableLayoutPanel1.Width)
            EMMain.DGBreiteResize(dgUebersicht, TableLayoutPanel1.Width)

        Catch ex As Exception

        End Try



    End Sub
#Region "Statistiken anzeigen"
    ''' <summary>
    ''' Shows the statistics context menu at a fixed offset of 10,10 from the button.
    ''' </summary>
    Private Sub bShowStatistics_Click(sender As Object, e As EventArgs) Handles bShowStatistics.Click
        cmsStatistik.Show(sender, 10, 10)
    End Sub

    ''' <summary>
    ''' The statistics button and menu are enabled only when the active project has a data source
    ''' named "ADE". Otherwise, or if the lookup throws, they are disabled and a tooltip explains
    ''' why.
    ''' </summary>
    Private Sub CheckStatisitcs()
        Try
            Dim ds As TORTERIODataSource = XMLProject.ActiveProject.GetDataSource("ADE")
            If ds IsNot Nothing Then
                bShowStatistics.Enabled = True
                cmsStatistik.Enabled = True
                ' Tooltip auch entfernen, wenn Button/Statistik aktiv
                ttStatistics.RemoveAll()
            Else
                bShowStatistics.Enabled = False
                cmsStatistik.Enabled = False
                ttStatistics.SetToolTip(bShowStatistics, "Es wurde keine Datenquelle mit dem Namen ""ADE"" gefunden")
                TORTERIO.LogHandler.LogDebug(GetType(FVerbrauch), "Es wurde keine Datenquelle mit dem Namen ""ADE"" gefunden")
            End If
        Catch ex As Exception
            bShowStatistics.Enabled = False
            cmsStatistik.Enabled = False
            ttStatistics.SetToolTip(bShowStatistics, "Es wurde keine Datenquelle mit dem Namen ""ADE"" gefunden")
            TORTERIO.LogHandler.LogDebug(GetType(FVerbrauch), "Es wurde keine Datenquelle mit dem Namen ""ADE"" gefunden")
        End Try
    End Sub



#End Region

    ''' <summary>
    ''' Runs on the first paint after loading, which is when the rows have a layout: it scrolls to
    ''' the newest entry and selects it. The flag stops later paints from jumping back there.
    ''' </summary>
    Private Sub dgVerbrauch_Paint(sender As Object, e As PaintEventArgs) Handles dgVerbrauch.Paint
        If m_SelectLastRow = False Then
            For Each row As DataGridViewRow In dgVerbrauch.Rows
                ' Rows.Count - 2 skips the totals row. With no entries this index is -1, no row
                ' matches, and nothing is scrolled.
                If row.Index = dgVerbrauch.Rows.Count - 2 Then
                    dgVerbrauch.FirstDisplayedScrollingRowIndex = dgVerbrauch.Rows.Count - 2
                    row.Selected = True
                    Exit For
                End If
            Next
            m_SelectLastRow = True
        End If

    End Sub

    ''' <summary>
    ''' Runs the cost and consumption comparison for this EBB and meter over the selected year
    ''' range; errors are shown through the log handler.
    ''' </summary>
    Private Sub cmdReportStromKostenvergleich_Click(sender As Object, e As EventArgs) Handles cmdReportStromKostenvergleich.Click
        Try

            Dim ebbs As New Dictionary(Of Integer, String)
            ebbs.Add(m_EbbID, m_EbbName)
            Standardreports.ReportKostenVerbrauchVergleich(m_datasource, ebbs, CInt(tbVonJahr.Value.ToString), CInt(tbBisJahr.Value.ToString), CStr(m_ZaehlerID), "")
        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(ucZaehler), "Fehler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a statistics graph for the meter's Zaehlpunkt in the "ADE" data and opens it in the
    ''' statistics window. Each failed lookup sets the same message, which the Finally shows; an
    ''' exception closes the window and shows the error instead.
    ''' </summary>
    Private Sub StatistikAnzeigenToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles StatistikAnzeigenToolStripMenuItem.Click

        Dim fstatI As TORTERIOStatistics.fStatistik = New TORTERIOStatistics.fStatistik()
        Dim sMessage As String = String.Empty

        Try
            ' The Zaehlpunkt name is used to find the matching series in the ADE data.
            Dim strSQL As String = "select Zaehlpunkt from T_EM_Zaehler where ZAEHLER_ID = " & m_ZaehlerID

            Dim dtZP As DataTable = m_datasource.RunQuery(strSQL)

            If Not dtZP Is Nothing Then
                If dtZP.Rows.Count > 0 Then
                    If Not IsDBNull(dtZP.Rows(0)(0)) And dtZP.Rows(0)(0).ToString() <> String.Empty Then
                        Dim sName As String = If(IsDBNull(dtZP.Rows(0)(0)), "", dtZP.Rows(0)(0))
                        Dim ADESource As TORTERIOStatistics.ADEDataSource = New TORTERIOStatistics.ADEDataSource("ADE")
                        ' The configuration is named after the Zaehlpunkt. The shared database
                        ' settings are assigned before the ADE source is initialised.
                        Dim statconf As StatisticConfig = New StatisticConfig("Energiemanagement - " & sName)

                        StatisticConfig.DatabaseRKVView = XMLProject.ActiveProject.DefaultDataSource
                        StatisticConfig.DatabaseADE = XMLProject.ActiveProject.GetDataSource("ADE")
                        statconf.InitADEDataSource(StatisticConfig.DatabaseADE)
                        statconf.ReportPath = TORTERIO.PlugInLib.PlugInManager.AppDataPath

                        Dim sID As Integer
                        Dim ADEMeteringPoint As TORTERIOStatistics.ADESource
                        Dim ADEDataSeries As TORTERIOStatistics.ADEDataSeries
                        Dim FilterDateExtended As TORTERIOStatistics.FilterDateExtended
                        Dim sdiag As TORTERIOStatistics.StatisticDiagram = Nothing
                        sID = statconf.GetSourceIdBySeriesName(sName)
                        ' Chain built here: ADE source, then metering point, then data series,
                        ' then date filter, then diagram. The metering point is found through the
                        ' id that belongs to the series name.
                        statconf.AddElement(ADESource)

                        ADEMeteringPoint = ADESource.GetSourceById(sID)

                        If Not ADEMeteringPoint Is Nothing Then
                            statconf.ConnectElements(ADESource, ADEMeteringPoint)
                            ADEDataSeries = ADEMeteringPoint.GetNodeBySeriesName(sName)
                            If Not ADEDataSeries Is Nothing Then

                                FilterDateExtended = New TORTERIOStatistics.FilterDateExtended
                                statconf.ConnectElements(ADEMeteringPoint, ADEDataSeries)
                                statconf.ConnectElements(ADEDataSeries, FilterDateExtended)

                                ' wenn nicht nur Benchmark angezeigt werden soll
                                statconf.ConnectElements(FilterDateExtended, New TORTERIOStatistics.StatisticDiagram)

                                ' in den Diagramm - Reiter wechseln
                                Dim l As New List(Of Type)()
                                l.Add(GetType(TORTERIOStatistics.FilterWorkDay))
                                l.Add(GetType(TORTERIOStatistics.FunctionDLG))
                                l.Add(GetType(TORTERIOStatistics.FilterHoliday))
                                l.Add(GetType(TORTERIOStatistics.FunctionCalendarWeek))
                                l.Add(GetType(TORTERIOStatistics.FilterNight))
                                l.Add(GetType(TORTERIOStatistics.FilterAverageDate))
                                l.Add(GetType(TORTERIOStatistics.FilterTime))
                                l.Add(GetType(TORTERIOStatistics.FilterSequentialDays))
                                l.Add(GetType(TORTERIOStatistics.FilterDayComparison))
                                l.Add(GetType(TORTERIOStatistics.FilterWeekAnalysis))

                                ' Adds one branch per analysis type to the same series: its
                                ' suggested parents are chained from the data series, then the
                                ' element itself, then its suggested children, ending in a
                                ' separate diagram.
                                For Each t As Type In l

                                    ' Each type is created with its parameterless constructor and
                                    ' must derive from StatisticConfigElement, otherwise the cast
                                    ' fails.
                                    Dim sce As StatisticConfigElement = DirectCast(Activator.CreateInstance(t), StatisticConfigElement)
                                    Dim ceparent As List(Of TORTERIOStatistics.StatisticConfigElement) = StatisticConfig.GetSuggestedParent(sce)
                                    Dim cechild As List(Of TORTERIOStatistics.StatisticConfigElement) = StatisticConfig.GetSuggestedChild(sce)
                                    Dim lastparent As StatisticConfigElement = ADEDataSeries
                                    Dim lastchild As StatisticConfigElement = sce
                                    If ceparent IsNot Nothing AndAlso ceparent.Count > 0 Then
                                        For Each parentElement As StatisticConfigElement In ceparent
                                            statconf.ConnectElements(lastparent, parentElement)
                                            lastparent = parentElement
                                        Next
                                    End If
                                    statconf.ConnectElements(lastparent, sce)
                                    If cechild IsNot Nothing AndAlso cechild.Count > 0 Then
                                        For Each childElement As StatisticConfigElement In cechild
                                            statconf.ConnectElements(lastchild, childElement)
                                            lastchild = childElement
                                        Next
                                    End If
                                    Dim tmpdiag = New TORTERIOStatistics.StatisticDiagram
                                    statconf.ConnectElements(lastchild, tmpdiag)
                                    ' The diagram of the FunctionDLG branch is remembered so that
                                    ' its tab can be selected once the view has been built.
                                    If t Is GetType(TORTERIOStatistics.FunctionDLG) Then
                                        sdiag = tmpdiag
                                    End If
                                Next
                                ' The statistics window is a WPF window. Modeless keyboard interop
                                ' lets it receive keyboard input while it is shown from this
                                ' WinForms host.
                                fstatI.WindowStartupLocation = System.Windows.WindowStartupLocation.CenterScreen
                                System.Windows.Forms.Integration.ElementHost.EnableModelessKeyboardInterop(fstatI)
                                fstatI.Show()
                                fstatI.StatisticConfig = statconf
                                ' Order used: show the window, assign the configuration, process
                                ' pending messages, then build the view and select the tab.
                                System.Windows.Forms.Application.DoEvents()
                                fstatI.StatisticView.CreateConifg()
                                If sdiag IsNot Nothing Then
                                    fstatI.StatisticView.SelectTab(sdiag)
                                End If
                            Else
                                sMessage = "Zu dem Zählpunkt """ & m_ZaehlerID & """ konnten keine Daten gefunden werden."
                            End If
                        Else
                            sMessage = "Zu dem Zählpunkt """ & m_ZaehlerID & """ konnten keine Daten gefunden werden."
                        End If
                    Else
                        sMessage = "Zu dem Zählpunkt """ & m_ZaehlerID & """ konnten keine Daten gefunden werden."
                    End If
                Else
                    sMessage = "Zu dem Zählpunkt """ & m_ZaehlerID & """ konnten keine Daten gefunden werden."
                End If
            Else
                sMessage = "Zu dem Zählpunkt """ & m_ZaehlerID & """ konnten keine Daten gefunden werden."
            End If
        Catch ex As Exception
            fstatI.Close()
            TORTERIO.LogHandler.LogDebug(GetType(FVerbrauch), "Fehler", ex)
            MsgBox(ex.ToString, MsgBoxStyle.Exclamation, "Statistik...")
        Finally
            If sMessage IsNot String.Empty Then
                MsgBox(sMessage, MsgBoxStyle.Information)
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Runs the benchmark report for this meter's Zaehlpunkt, starting from the "Von" year. Missing
    ''' rows or a missing ADE source end in an exception, which is shown through the log handler.
    ''' </summary>
    Private Sub AuswertungBenchmarkToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles AuswertungBenchmarkToolStripMenuItem.Click
        Try


            Dim strsqlZP As String = "select Zaehlpunkt,zaehler_name from T_EM_Zaehler where ZAEHLER_ID = " & m_ZaehlerID
            Dim drZP As DataTable = m_datasource.RunQuery(strsqlZP)
            If drZP.Rows.Count > 0 Then
                Dim datasourceADE As TORTERIOSqlServerDS = Nothing
                ' The ADE source is matched by name, ignoring case, and cast to a SQL Server data
                ' source so it can create parameters.
                For Each ds As TORTERIODataSource In XMLProject.ActiveProject.DataSources
                    If ds.Name.ToLower = "ade" Then
                        datasourceADE = CType(ds, TORTERIOSqlServerDS)
                        Exit For
                    End If
                Next

                ' The node is looked up by the Zaehlpunkt name, and the first match supplies
                ' NodeID and SourceID for the report.
                Dim strsqlNodes As String = "select * from Nodes where name=@name"
                Dim nodeParams As New List(Of DbParameter)
                nodeParams.Add(datasourceADE.GetNewParameter("@name", drZP.Rows(0).Item("Zaehlpunkt")))
                Dim drNode As DataTable = datasourceADE.RunQuery(strsqlNodes, nodeParams.ToArray)
                Standardreports.ReportStatistikBenchmark(datasourceADE, drNode.Rows(0).Item("NodeID"), drNode.Rows(0).Item("SourceID"), tbVonJahr.Value.ToString, drZP.Rows(0).Item("Zaehlpunkt"), drZP.Rows(0).Item("zaehler_name"))
            End If

        Catch ex As Exception
            TORTERIO.LogHandler.ShowError(GetType(FVerbrauch), "Fehler " & vbNewLine & ex.Message, ex)
        End Try
    End Sub
End Class
