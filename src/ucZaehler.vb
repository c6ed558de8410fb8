' Shows the meters of one EBB in a grid and lets the user add, edit and delete them, or open
' sub-views for consumption, first readings, documents, drawings and consumption generation. The
' EBB id, the data source and two security policies are fixed in the constructor; the Load event
' then builds the columns, fills the grid, binds the group list and applies permissions, in that
' order. Editor and consumption views replace the meter panel inside panMain and trigger a reload
' when they close. Two toggle buttons share one flag and show a yearly report per energy type
' below the list, whose derived columns FormatGrid computes by comparing each row with the one
' above it. Other buttons print the grid, open report dialogs, or fill a two-sheet Excel template
' from the same aggregated data.
Option Explicit On
Imports TORTERIO
Imports TORTERIO.XMLStructure
Imports TORTERIO.RKVView.CommonUIControls
Imports TORTERIO.PlugInLib
Imports TORTERIO.BLL
Imports TORTERIO.Interfaces
Imports TORTERIO.Interfaces.Service
Imports DRARALIOSecure.Classes
Imports DRARALIOSecure.Authentification
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.BLL.EnergieManagement
Imports TORTERIO.BLL.FMCommon

''' <summary>
''' Every query in this control filters on the EBB id given at construction, and all database access
''' goes through the one data source, which is also handed on to each sub-form and dialog.
''' </summary>
Public Class ucZaehler
    Inherits NavControl
    Implements INavControl

    ''' <summary>
    ''' Set once in the constructor and never changed, so the control stays bound to one EBB for its
    ''' whole life; it also forms the first half of the document key.
    ''' </summary>
    Dim m_ebbId As Integer
    Dim m_EbbName As String = ""
    ''' <summary>
    ''' Shared with every sub-view and dialog opened from here, so they all read and write through
    ''' the same connection.
    ''' </summary>
    Dim m_datasource As TORTERIODataSource
    ''' <summary>
    ''' Holds the result of the last LoadDG query; each reload replaces it, and dgZaehler is filled
    ''' from it.
    ''' </summary>
    Dim m_dt As DataTable
    Dim m_aktiveAnzeige As Boolean = False
    ''' <summary>
    ''' One flag for both report buttons: True while either report is shown, and it decides whether
    ''' the next click hides or builds the report.
    ''' </summary>
    Dim m_Reportanzeigen As Boolean = False
    Dim m_PluginManager As PlugInManager
    Dim m_CatId As Integer = 750
    ''' <summary>
    ''' Governs write access: it enables the add and save buttons, the delete click, the generate
    ''' column and, in the document dialog, adding and removing.
    ''' </summary>
    Dim m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Consulted only in the document dialog, where write access under either policy allows adding
    ''' and removing documents.
    ''' </summary>
    Dim m_secPolicyNurDokumente As DRARALIOSecurityPolicy
    ''' <summary>
    ''' These three names are used both when the columns are added and when CellContentClick
    ''' dispatches a click, so both sides stay in step.
    ''' </summary>
    Const m_colGoToDox As String = "colGoToDox"
    Const m_colGoToPlan As String = "colGoToPlan"
    Const m_colGenerateVerbrauch As String = "colGenerateVerbrauch"


    ''' <summary>
    ''' Only stores its arguments and looks up the policies; no data is read until the Load event,
    ''' so the grid columns exist before the first fill.
    ''' </summary>
    Public Sub New(ByVal ds As XMLStructure.TORTERIODataSource, ByVal EbbID As Integer, ByVal EBBName As String, ByVal PluginMan As PlugInManager)
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        panMain.IsLoaded = True
        ' Fügen Sie Initialisierungen unterhalb des InitializeComponent()-Aufrufs hinzu.
        ''Connection zum DS aufbauen
        m_datasource = ds
        m_ebbId = EbbID
        m_EbbName = EBBName
        m_PluginManager = PluginMan
        'Berechtigung abhängig vom Bereich setzen
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_secPolicyNurDokumente = DRARALIOSecurityProvider.GetInheritedSecPolicy("EnergiemanagementNurDokumente")
    End Sub

    ''' <summary>
    ''' Columns are created before the first fill because automatic column generation is turned off,
    ''' so only predefined columns display data; permissions run after LoadGruppen so the group
    ''' combo they may disable is already bound.
    ''' </summary>
    Private Sub ucZaehler_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        LoadDGStruktur()
        ' Both grids are registered with the service provider before LoadDG fills dgZaehler
        ' through the same provider.
        TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Register(Me.dgZaehler)
        TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Register(Me.dgReport)
        LoadDG()
        LoadGruppen()
        Berechtigung()
        Label2.Text = "Zähler für den EBB:  " & m_EbbName
    End Sub

    ''' <summary>
    ''' Write permission enables add and save; a group level of exactly 500 additionally disables
    ''' the name box, the group combo and the add button, even when AllowWrite is True. Any other
    ''' level above 100 changes nothing beyond AllowWrite. An exception, for example from a missing
    ''' policy, is shown in a message box and leaves the buttons as they were.
    ''' </summary>
    Private Sub Berechtigung()
        Try
            cmdAdd.Enabled = m_secPolicy.AllowWrite
            cmdSave.Enabled = m_secPolicy.AllowWrite
            If m_secPolicy.GroupLevel > 100 Then
                Select Case m_secPolicy.GroupLevel
                    Case 500
                        TextBox1.Enabled = False
                        cbGruppe.Enabled = False
                        cmdAdd.Enabled = False
                End Select
            End If
        Catch ex As Exception
            MsgBox("Fehler bei Berechtigung. " & ex.Message)
        End Try
    End Sub
#Region "Data Grid"

    ''' <summary>
    ''' Builds the column set of dgZaehler once per load. Several bound columns (group id, meter id,
    ''' consumption count, end date, first-reading count, successor) exist so that the click and
    ''' formatting handlers can read those values per row by column name.
    ''' </summary>
    Private Sub LoadDGStruktur()
        Try
            dgZaehler.AutoGenerateColumns = False
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "colTgruId", "GruppenID", "tgru_id", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "colZaehlerID", "zählerid", "zaehler_id", 20, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "colCnt", "Zählercnt", "DelCnt", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
            ' Starts with a blank image; dgzaehler_CellFormatting swaps in the tariff-group icon
            ' per row, and a click on it opens the editor like the edit column does.
            Dim imgCol As New DataGridViewImageColumn
            imgCol.Image = My.Resources.Resources.blank_gif
            imgCol.Name = "colImgGr"
            imgCol.Width = 50
            imgCol.HeaderText = ""
            dgZaehler.Columns.Add(imgCol)
            ' Shows the date text prepared by the query ('neu' or day.month.year); clicking it
            ' opens the consumption view for that meter.
            Dim linkdatum As New TORTERIO.TORTERIO_LinkColumn
            linkdatum.DataPropertyName = "datum_lverbrauch"
            linkdatum.Name = "colDatum"
            linkdatum.HeaderText = "Verbrauch bis"
            linkdatum.Width = "80"
            linkdatum.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            dgZaehler.Columns.Add(linkdatum)
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "colZaehlerBeschr", "NR. / Bezeichnung / Vorgänger", "Zaehlerbeschreibung", 100, 200, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            FMCommon.AddTextboxColumnToDG(Me.dgZaehler, "colZaehlpunkt", "Zählpkt.", "zaehlpunktkurz", 100, 80, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft, Nothing)
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "colEnergiename", "Energieträger", "energiename", 20, 150, DataGridViewAutoSizeColumnsMode.Fill, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "colEnergieart", "Energieart", "en_art", 20, 70, DataGridViewAutoSizeColumnsMode.None, True, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgZaehler.Columns("colEnergieart").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            'Erstzählerstand
            Dim LinkColumn As New TORTERIO.TORTERIO_LinkColumn()
            LinkColumn.DataPropertyName = "Erstzaehlerstand"
            LinkColumn.Name = "lnkSpalte"
            LinkColumn.HeaderText = "Erstzählerstand"
            LinkColumn.Width = "100"
            dgZaehler.Columns.Add(LinkColumn)
            ' Clicking this image opens the document dialog keyed by EBB id and meter id.
            FMCommon.AddImageColumnToDG(Me.dgZaehler, "colDokumente", My.Resources.dokument, 25, Nothing)
            ucStammdaten.dgAddEditColumn(dgZaehler)
            ucStammdaten.dgAddDeleteColumn(dgZaehler)
            ucStammdaten.AddTextboxColumnToDG(Me.dgZaehler, "coldatum_ende", "datum_ende", "datum_ende", 10, 10, DataGridViewAutoSizeColumnsMode.None, False, False, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "lnkSpalteWert", "linkspaltederwert", "ErstzaehlerstandWert", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft) 'Wert in der linkspalte
            ucStammdaten.AddTextboxColumnToDG(dgZaehler, "colNachfolgezaehler", "nachfolgezaehler", "nachfolgezaehler", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)


            'Spalten für Wechsel zu ...
            FMCommon.AddImageColumnToDG(Me.dgZaehler,
                                        m_colGoToDox,
                                        My.Resources.Dox,
                                        25,
                                        "zur Anlage")
            FMCommon.AddImageColumnToDG(Me.dgZaehler,
                                        m_colGoToPlan,
                                        My.Resources.flaeche_ico.ToBitmap(),
                                        25,
                                        "zum Plan")

            ' The generate column exists only with write permission, so without it its click
            ' branch cannot be reached.
            If m_secPolicy.AllowWrite Then
                FMCommon.AddImageColumnToDG(Me.dgZaehler,
                                            m_colGenerateVerbrauch,
                                            My.Resources.add.ToBitmap(),
                                            25,
                                            "Verbräuche generieren")
            End If
        Catch ex As Exception

        End Try
    End Sub


    ''' <summary>
    ''' Builds the meter query for the current EBB, runs it, appends the successor number to each
    ''' description and binds the result to dgZaehler. The inactive filter compares stored end dates
    ''' against today's date written as an eight-character year-month-day string.
    ''' </summary>
    Private Sub LoadDG()
        Try
            'todayDate
            Dim todayDate, monat, tag As String
            ' Left-pads to two digits: month 3 gives 2 - 1 = 1 zero, so "03"; month 11 gives 0
            ' zeros, so "11".
            monat = New String(CChar("0"), 2 - Now.Month.ToString.Length) & Now.Month.ToString
            todayDate = monat
            tag = New String(CChar("0"), 2 - Now.Day.ToString.Length) & Now.Day.ToString
            ' Replaces the earlier partial value with year, month and day joined, so month 3 and
            ' day 14 give the year followed by "0314".
            todayDate = Now.Year.ToString & monat & tag
            Dim strSQL As String = ""
            ' datum_lverbrauch is stored as year-month-day text; characters 7-8, 5-6 and 1-4 are
            ' joined with dots, so "YYYYMMDD" is shown as "DD.MM.YYYY". A null or 'neu' value
            ' shows 'neu'.
            strSQL = "SELECT tgru_id,tarifgruppe,case when zae.datum_lverbrauch is null or zae.datum_lverbrauch = 'neu' then 'neu' else substring(zae.datum_lverbrauch,7,2) + '.' + substring(zae.datum_lverbrauch,5,2) + '.'+ substring(zae.datum_lverbrauch,1,4) end as datum_lverbrauch," & vbNewLine
            ' Null number or name become empty text, so a meter without a name still gives "nr /
            ' ". The energy column reads "name(unit)", or is empty when no energy carrier is
            ' joined.
            strSQL = strSQL & "zae.zaehler_id,isnull(zae.zaehler_nr,'') + ' / ' + isnull(zae.zaehler_name,'') as zaehlerbeschreibung,case when t_em_energie.name is null then '' else t_em_energie.name + '('+ t_em_energie.einheit + ')' end as energiename,en_art ," & vbNewLine
            ' Delcnt counts the meter's consumption rows; the delete icon and the delete click
            ' depend on it being 0. Erstzaehlerstand is the link text built from the count of
            ' first-reading rows.
            strSQL = strSQL & "(SELECT count(zaehler_id) FROM T_EM_VERBRAUCH where zaehler_id=zae.zaehler_id) as Delcnt, '('+convert(nvarchar,(SELECT  count(Art) FROM Q_ZD_ARTIKEL where zaehler_id=zae.zaehler_id)) + ')  zugewiesen' as Erstzaehlerstand , " & vbNewLine
            ' The same count as plain text, which the click handler compares with 0 before opening
            ' the first-reading view.
            strSQL = strSQL & "convert(nvarchar,(SELECT  count(Art) FROM Q_ZD_ARTIKEL where zaehler_id=zae.zaehler_id)) as ErstzaehlerstandWert,zae.nachfolgezaehler,zae.datum_ende " & vbNewLine
            ' zaehlpunktkurz keeps the last six characters of the metering point;
            ' nachfolgezaehlerNR and PIDX_UID are read after the query and in the navigation
            ' click.
            strSQL = strSQL & ",'Dokumente' as ZDo,zae.Zaehlpunkt,RIGHT(zae.zaehlpunkt,6) as zaehlpunktkurz,NachZaehler.ZAEHLER_Nr as nachfolgezaehlerNR,zae.PIDX_UID" & vbNewLine
            ' The inner join drops meters whose group has no tariff-group row; the left joins keep
            ' meters without an energy carrier or successor.
            strSQL = strSQL & " FROM T_EM_ZAEHLER zae inner join T_EM_TARIF_GRUPPE  on  zae.gruppe=T_EM_TARIF_GRUPPE.tgru_id  " & vbNewLine
            strSQL = strSQL & "left join t_em_energie on t_em_energie.ent_id = zae.energietraeger " & vbNewLine
            strSQL = strSQL & "left join t_em_zaehler as NachZaehler on NachZaehler.ZAEHLER_ID = zae.NachfolgeZaehler" & vbNewLine
            ' Unchecked: only meters whose end date's first eight characters sort after today's
            ' string, whose end date is shorter than eight characters, or which have none. The
            ' plain string comparison works because both sides are year-month-day digits of equal
            ' length. Checked: every meter of the EBB.
            If Me.chkInaktive.Checked = False Then
                strSQL = strSQL & " WHERE zae.EBB_ID =" & m_ebbId & " and (substring(zae.datum_ende,1,8) > '" & todayDate & "' or len(zae.datum_ende) < 8 or zae.datum_ende is null) order by tgru_id,zae.ZAEHLER_NR " & vbNewLine
            Else
                strSQL = strSQL & " WHERE zae.EBB_ID =" & m_ebbId & " order by tgru_id,zae.ZAEHLER_NR " & vbNewLine
            End If


            ' For a description "A1 / Pumpe" and successor number "B2" the row shows "A1 / Pumpe /
            ' B2"; rows without a successor keep the query text.
            m_dt = m_datasource.RunQuery(strSQL)
            For Each dr As DataRow In m_dt.Rows
                If Not IsDBNull(dr("nachfolgezaehlerNR")) Then
                    dr("zaehlerbeschreibung") = dr("zaehlerbeschreibung") & " / " & dr("nachfolgezaehlerNR")
                End If
            Next
            TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(Me.dgZaehler, m_dt)
        Catch ex As Exception
            ' On failure the grid keeps whatever it showed before.
            MsgBox("Fehler beim Befüllen der Tabelle" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub

    ''' <summary>
    ''' Binds every tariff group to the combo; its SelectedValue is the tgru_id that cmdAdd inserts.
    ''' There is no handler here, so a query error reaches the Load event.
    ''' </summary>
    Private Sub LoadGruppen()
        Dim strsql As String = "select * from T_EM_TARIF_GRUPPE"
        cbGruppe.ValueMember = "tgru_id"
        cbGruppe.DisplayMember = "tarifgruppe"
        cbGruppe.DataSource = m_datasource.RunQuery(strsql)
    End Sub

    ''' <summary>
    ''' The control reports that it does not track unsaved changes, and Dirty below is constantly
    ''' False.
    ''' </summary>
    Public ReadOnly Property SupportDirtyState As Boolean Implements INavControl.SupportDirtyState
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property Dirty As Boolean Implements INavControl.Dirty
        Get
            Return False
        End Get
    End Property

    Public Sub CancelChanges() Implements INavControl.CancelChanges

    End Sub

    Public Function SaveChanges() As Boolean Implements INavControl.SaveChanges

    End Function
    ''' <summary>
    ''' Dispatches a click by the clicked column's name; header clicks (row or column -1) are
    ''' ignored. The meter id is read before the branch, so a row without a numeric id fails the
    ''' conversion and the outer catch ends the click silently.
    ''' </summary>
    Private Sub dgZaehler_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgZaehler.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim dgvr As DataGridViewRow = dgZaehler.Rows(e.RowIndex)
                Dim drv As DataRowView = dgvr.DataBoundItem
                Dim id As Integer = dgvr.Cells("colZaehlerid").Value
                If dgZaehler.Columns(e.ColumnIndex).Name = "colDelete" Then
                    ' The same count that makes dgzaehler_CellFormatting show a blank image
                    ' instead of the delete icon guards the delete, so clicking that blank image
                    ' does nothing.
                    If m_secPolicy.AllowWrite AndAlso dgvr.Cells("colCnt").Value = 0 Then
                        ' Deletion requires write permission, no consumption rows and confirmation. The
                        ' grid row is removed locally instead of reloading the list.
                        If MsgBox("Wollen Sie den Eintrag wirklich löschen?", MsgBoxStyle.YesNo + MsgBoxStyle.Question) = MsgBoxResult.Yes Then
                            Dim str As String = "delete from t_em_zaehler where zaehler_id =" & dgvr.Cells("colZaehlerID").Value
                            m_datasource.ExcecuteNonQuery(str)
                            dgZaehler.Rows.Remove(dgvr)
                        End If

                    End If
                ElseIf dgZaehler.Columns(e.ColumnIndex).Name = "colEdit" Or dgZaehler.Columns(e.ColumnIndex).Name = "colImgGr" Then
                    Dim fe As New FZaehlerEdit(m_datasource, id, dgvr.Cells("colTgruId").Value, m_ebbId, m_EbbName)
                    fe.Icon = ucStammdaten.GetPlugInIcon()
                    ShowSubControl(fe)
                    LoadDG()
                ElseIf dgZaehler.Columns(e.ColumnIndex).Name = "lnkSpalte" Then
                    If dgZaehler("lnkSpalteWert", e.RowIndex).Value > 0 Then
                        Dim f31 As New FZaehlerErst(m_datasource, dgZaehler("colZaehlerID", e.RowIndex).Value)
                        f31.Icon = ucStammdaten.GetPlugInIcon()
                        ShowSubControl(f31)
                    End If
                ElseIf dgZaehler.Columns(e.ColumnIndex).Name = "colDatum" Then
                    ' The view is only docked and shown, so the DialogResult check runs right
                    ' after showing it; the reload on closing comes from SubControlClosed, which
                    ' handles FVerbrauch.
                    Dim fVerbrauch As New FVerbrauch(m_datasource, dgZaehler("colZaehlerID", e.RowIndex).Value, m_ebbId, dgvr.Cells("colTgruId").Value, m_EbbName, m_PluginManager)
                    fVerbrauch.Icon = ucStammdaten.GetPlugInIcon()
                    ShowSubControl(fVerbrauch)
                    If fVerbrauch.DialogResult = Windows.Forms.DialogResult.OK Then
                        LoadDG()
                    End If

                ElseIf dgZaehler.Columns(e.ColumnIndex).Name = "colDokumente" Then
                    ' Documents are keyed by EBB id and meter id joined with a hyphen, so EBB 7
                    ' and meter 42 use "7-42"; 1850 and 70 are passed as they stand.
                    Dim fDok As New DRARALIO.FDoc(m_datasource, m_PluginManager, 1850, 70, m_ebbId & "-" & drv("zaehler_id"), True)

                    ' Each document-server setting has a default that applies when no property is
                    ' stored; the timeout is in seconds.
                    fDok.DocServerPath = TORTERIO.PropertyService.Get(Of String)("RKVView.Documents.DocServerPath", "L:\RKVView_Dokumente")
                    fDok.DocServerVerifyPath = TORTERIO.PropertyService.Get(Of String)("RKVView.Documents.DocServerVerifyPath", "L:\RKVView_Dokumente\Verify")
                    fDok.DocServerTimeOut = TORTERIO.PropertyService.Get(Of Integer)("RKVView.Documents.Timeout", 120)  'in sekunden
                    fDok.DocServerUse = TORTERIO.PropertyService.Get(Of Boolean)("RKVView.Documents.UseDocServer", True)
                    ' Write access under either policy turns on adding and removing; without both,
                    ' the dialog only lists documents.
                    If m_secPolicy.AllowWrite Or m_secPolicyNurDokumente.AllowWrite Then
                        fDok.ShowAddLink = True
                        fDok.ShowEntfernenColumn = True
                    Else
                        fDok.ShowAddLink = False
                        fDok.ShowEntfernenColumn = False
                    End If
                    fDok.UseDatabaseForDocuments = True
                    ' Modal; the dialog is disposed as soon as it closes, and the meter list is
                    ' not reloaded.
                    fDok.ShowDialog()
                    fDok.Dispose()
                    fDok = Nothing
                ElseIf dgZaehler.Columns(e.ColumnIndex).Name = m_colGoToPlan OrElse dgZaehler.Columns(e.ColumnIndex).Name = m_colGoToDox Then
                    '********************************************************************************************************
                    'Einstieg aus den Energiemanagement in die Dokumentenverwaltung zum Startobjekt der Dokumentenanlage
                    '********************************************************************************************************
                    Try
                        'Parameter für Statistiktabelle ermitteln
                        Dim RefUID As String = drv("PIDX_UID").ToString
                        ' A meter without PIDX_UID cannot be located, so the user is told that no
                        ' assignment is stored and nothing is queried.
                        If RefUID <> String.Empty Then
                            Dim strSQL As String = ""
                            ' Finds the element's HID and the app space of the root it belongs to:
                            ' p lies under proot when its HID starts with the root's HID, and the
                            ' XID = 10 assignment links that root to Id2. Quotes in the UID are
                            ' doubled before it goes into the literal.
                            strSQL += "select p.HID, asg.Id2 as AppSpaceUid from TORTERIO_DOX.SEC_ASSIGN asg" & vbNewLine
                            strSQL += "inner join TORTERIO_DOX.PIDX proot on asg.Id1 = proot.UID" & vbNewLine
                            strSQL += "inner join TORTERIO_DOX.PIDX p on p.HID like proot.hid + '%'" & vbNewLine
                            strSQL += String.Format("where asg.XID = 10 and p .UID='{0}'", RefUID.Replace("'", "''")) & vbNewLine

                            ' No matching row gives Nothing and the "no assignment found" message.
                            Dim dr As Object = m_datasource.GetFirstRow(strSQL)
                            If dr IsNot Nothing Then
                                Dim HID As String = dr("HID").ToString
                                Dim strAppSpaceUid As String = dr("AppSpaceUid").ToString
                                If dgZaehler.Columns(e.ColumnIndex).Name = m_colGoToPlan Then
                                    ' Looks up the plans linked to the HID; with several results a
                                    ' row of type Zeichnungsreferenz is preferred, otherwise the
                                    ' first row is used. A null table or no rows ends in the "no
                                    ' assignment found" message.
                                    Dim dt As DataTable = DOX.Framework.Core.DataElements.GetAssociatedPlans2HID(m_datasource, HID)
                                    If dt?.Rows.Count > 0 Then
                                        Dim row As DataRow = dt.Rows(0)
                                        If dt.Rows.Count > 1 Then
                                            '1. Prio: Zeichnungsreferenz
                                            Dim zeichnRefs() As DataRow = dt.Select("REF_TYPE = 'Zeichnungsreferenz'")
                                            If zeichnRefs IsNot Nothing AndAlso zeichnRefs.Length > 0 Then
                                                row = zeichnRefs(0)
                                            End If
                                        End If
                                        ' Scale passed to every ZoomOnElement call below.
                                        Dim z As Double = 10 'viel Maßstab
                                        ' The drawing is opened and the selection cleared before
                                        ' zooming; the target is the first non-empty of RKV_ID,
                                        ' HID and HANDLE, and when all three are empty the drawing
                                        ' stays open without a zoom.
                                        m_PluginManager.OpenDrawingWaitForNew(row("DWF_NAME"))
                                        XMLDocument.XMLDoc.CurrentXMLDoc.GraphDoc.DeselectObjects()
                                        If row("RKV_ID").ToString <> String.Empty Then
                                            m_PluginManager.ZoomOnElement("", row("RKV_ID").ToString, "", "", z, True)
                                        ElseIf row("HID").ToString <> String.Empty Then
                                            m_PluginManager.ZoomOnElement("", "", row("HID").ToString, "", z, True)
                                        ElseIf row("HANDLE").ToString <> String.Empty Then
                                            m_PluginManager.ZoomOnElement("", "", "", row("HANDLE").ToString, z, True)
                                        End If
                                        'ins Plugin-Settings schreiben, worauf der Wechsel zurück geht ohne vorheriges Speichern beim Plugin-Wechsel
                                        TORTERIO.SessionService.Set("Energiemanagement", "RKVView_ViewerDoc_Foreground", 1)

                                    Else
                                        MsgBox("Es konnte keine Zuweisung gefunden werden!", MsgBoxStyle.Exclamation, "zur Zuweisung...")
                                    End If
                                Else
                                    'Wechsel in die DOX-Anlage
                                    TORTERIO.PlugInLib.PlugInManager.PluginSwitch.SwitchPluginDOX(strAppSpaceUid, HID)

                                End If
                            Else
                                MsgBox("Es konnte keine Zuweisung gefunden werden!", MsgBoxStyle.Exclamation, "zur Zuweisung...")
                            End If
                        Else
                            MsgBox("Es wurde keine Zuweisung hinterlegt!", MsgBoxStyle.Exclamation, "zur Zuweisung...")
                        End If
                    Catch ex As Exception
                        ' Any failure in navigation is logged and shown instead of falling through
                        ' to the outer handler that swallows errors.
                        LogHandler.ShowError(GetType(ucZaehler), "Fehler beim Wechslen zur Zuweisung!", ex)
                    End Try
                ElseIf dgZaehler.Columns(e.ColumnIndex).Name = m_colGenerateVerbrauch Then
                    'Zählerverbrauch generieren

                    If dgZaehler.DataSource.Rows(e.RowIndex)("tgru_id") = 20 Then

                        ' Opened non-modally, and the meter list is not reloaded afterwards.
                        Dim f20 As New FGenerateVerbrauchEnergie(m_datasource, sender.DataSource.Rows(e.RowIndex))
                        f20.Show()

                    End If

                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Runs for every painted cell, so it changes only the displayed values; any exception, for
    ''' example a non-numeric count, leaves the cell unchanged without a message.
    ''' </summary>
    Private Sub dgzaehler_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgZaehler.CellFormatting
        Try
            If dgZaehler.Columns(e.ColumnIndex).Name = "colDelete" Then
                ' Meters that already have consumption rows show a blank image instead of the
                ' delete icon, and CellContentClick does not delete them.
                If e.RowIndex >= 0 AndAlso dgZaehler("colCnt", e.RowIndex).Value <> 0 Then
                    e.Value = My.Resources.Resources.blank
                End If
            ElseIf dgZaehler.Columns(e.ColumnIndex).Name = "colImgGr" Then
                ' Only tariff groups 1, 2, 3, 10, 20 and 30 get an icon; any other group keeps the
                ' blank image from the column.
                If e.RowIndex >= 0 AndAlso Not IsDBNull(dgZaehler("colTgruId", e.RowIndex).Value) Then
                    Dim id As Integer = dgZaehler("colTgruId", e.RowIndex).Value
                    If id = 1 Then
                        e.Value = My.Resources._16_1
                    ElseIf id = 2 Then
                        e.Value = My.Resources._16_2
                    ElseIf id = 3 Then
                        e.Value = My.Resources._16_3
                    ElseIf id = 10 Then
                        e.Value = My.Resources._16_10
                    ElseIf id = 20 Then
                        e.Value = My.Resources._16_20
                    ElseIf id = 30 Then
                        e.Value = My.Resources._16_30
                    End If
                End If
            ElseIf dgZaehler.Columns(e.ColumnIndex).Name = "colDatum" Then


                ' Appends "   INAKTIV" to the date link when datum_ende is longer than 10
                ' characters; an eight-character date alone does not mark the meter. The value is
                ' tested against Nothing before its length is read.
                If e.RowIndex >= 0 AndAlso Not IsDBNull(dgZaehler("coldatum_ende", e.RowIndex).Value) Then
                    If dgZaehler("coldatum_ende", e.RowIndex).Value <> Nothing AndAlso dgZaehler("coldatum_ende", e.RowIndex).Value.ToString.Length > 10 Then
                        e.Value &= "   INAKTIV"
                    End If
                End If
            ElseIf dgZaehler.Columns(e.ColumnIndex).Name = "colZaehlerBeschr" Then
                If e.RowIndex >= 0 Then
                    If Not IsDBNull(dgZaehler("colNachfolgezaehler", e.RowIndex).Value) Then
                    End If
                End If
            End If

        Catch ex As Exception

        End Try
    End Sub

    Private Sub cmdSave2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSave2.Click
        Try
            Dim rowstate As DataRowState
            For Each row As DataRow In m_dt.Rows
                rowstate = row.RowState
                Select Case True


                End Select
            Next
            m_dt.AcceptChanges()
            cmdSave2.Enabled = False

        Catch ex As Exception

        End Try
    End Sub

#End Region

#Region "Speicherung"
    ''' <summary>
    ''' Removes every child control, list and buttons included, so the control stays empty until it
    ''' is created anew.
    ''' </summary>
    Private Sub cmdExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExit.Click
        Me.Controls.Clear()
    End Sub

    ''' <summary>
    ''' The new row has no end date, so LoadDG shows it among the active meters as long as its group
    ''' joins the tariff-group table. The name box is not cleared, so a second click inserts the
    ''' same name again.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAdd.Click
        Try
            Dim Sqlstatement As String
            ' Quotes in the name are doubled. versorger_id 2 and konstante 1 are fixed for every
            ' new meter. With no group selected, SelectedValue concatenates as an empty string,
            ' the statement is malformed and the insert fails with an error message.
            Sqlstatement = "insert into t_em_zaehler (Zaehler_name,gruppe,ebb_id,versorger_id,konstante) values('" & TextBox1.Text.Replace("'", "''") & "'," & cbGruppe.SelectedValue & "," & m_ebbId & ",2,1)"
            m_datasource.ExcecuteNonQuery(Sqlstatement)
            LoadDG()
        Catch ex As Exception
            MsgBox("Fehler beim Anlegen des Zählers " & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub


    ''' <summary>
    ''' Switching the box reloads the list with or without meters whose end date has passed.
    ''' </summary>
    Private Sub chkInaktive_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkInaktive.CheckedChanged
        Try
            Call LoadDG()
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Hides the meter panel and docks the sub-view over panMain; the method returns at once, and
    ''' the list reappears only when the sub-view raises CloseControl. Each new sub-view instance
    ''' gets its own handler.
    ''' </summary>
    Private Sub ShowSubControl(ByVal Ctrl As UserControlEx)
        panZaehler.Visible = False
        panMain.Controls.Add(Ctrl)
        Ctrl.Dock = DockStyle.Fill

        AddHandler Ctrl.CloseControl, AddressOf SubControlClosed
    End Sub

    ''' <summary>
    ''' Removes the closed sub-view and shows the list again; only the editor and the consumption
    ''' view cause a reload, since only they change what the list shows.
    ''' </summary>
    Private Sub SubControlClosed(ByVal sender As Object, ByVal e As EventArgs)
        panMain.Controls.Remove(sender)
        panZaehler.Visible = True
        If TypeOf sender Is FZaehlerEdit Or TypeOf sender Is FVerbrauch Then
            LoadDG()
        End If
    End Sub

#End Region


    Private Sub LinkLabel1_LinkClicked(sender As System.Object, e As System.Windows.Forms.LinkLabelLinkClickedEventArgs) Handles LinkLabel1.LinkClicked


    End Sub
    ''' <summary>
    ''' Copies the report rows and inserts an empty row wherever en_art changes, so types E, E, W
    ''' become E, E, blank, W. The input is ordered by EN_ART, so each type forms one block. The
    ''' blank rows are shrunk to thin red bars in dgReport_CellFormatting and act as breaks in
    ''' FormatGrid, which tests colEnArt for DBNull. On any error, for example a null en_art, the
    ''' original table is returned without separators.
    ''' </summary>
    Private Function DataTableLeerzeile(ByVal dt As DataTable) As DataTable
        Dim dt2 As DataTable
        Try
            dt2 = dt.Clone
            Dim altenart As String = ""
            For Each dr As DataRow In dt.Rows
                If altenart.ToString <> String.Empty AndAlso dr("en_art") <> altenart Then
                    Dim x2 As DataRow = dt2.NewRow()
                    dt2.Rows.Add(x2)

                End If
                dt2.ImportRow(dr)
                altenart = dr("en_art")
            Next


            Return dt2
        Catch ex As Exception
            Return dt
        End Try
    End Function

    Private Sub dgReport_Resize(sender As System.Object, e As System.EventArgs) Handles dgReport.Resize

        Try
            ' Column widths follow the meter panel's width, recalculated on each resize of the
            ' report grid.
            Call EMMain.DGBreiteResize(Me.dgReport, Me.panZaehler.Width)
        Catch ex As Exception

        End Try
    End Sub
    ''' <summary>
    ''' Builds the report columns, including the empty-bound ones that FormatGrid fills. The two
    ''' report modes differ only in the boolean arguments passed for KZ(K) and KZ. Sorting is
    ''' disabled on every column because FormatGrid compares each row with the row above it, and a
    ''' re-sorted grid would mix energy types.
    ''' </summary>
    Private Sub ReportStruktur(ByVal mode As Boolean)
        Try
            dgReport.AutoGenerateColumns = False
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colEnArt", "Art", "en_art", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colEnArt").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colJahr", "Jahr", "jahr", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colJahr").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colSTage", "S Tage", "stage", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colSTage").AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
            dgReport.Columns("colSTage").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ucStammdaten.AddTextboxColumnToDG(dgReport, "colSgmeh", "Verbrauch (Vergleich)", "Sgmeh", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colSgmeh").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colMeVergleich", "EH", "me_vergleich", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colAgmeh", "ABW %", "", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colAgmeh").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colsgmkoNetto", "Gesamtkosten (Netto)", "SGMKONETTO", 10, 100, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colsgmkoNetto").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ucStammdaten.AddTextboxColumnToDG(dgReport, "colsgmko", "Gesamtkosten", "sgmko", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colsgmko").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colAgmeh2", "ABW %", "", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colAgmeh2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colKosten", "Kosten/EH ", "", 10, 80, DataGridViewAutoSizeColumnsMode.Fill, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colKosten").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colAgmeh3", "ABW %", "", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colAgmeh3").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colM2", "m2", "", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colM2").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colHGT", "HGT", "", 10, 40, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
            dgReport.Columns("colHGT").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' False is passed by the yearly report, True by the report of Q_SU_VB_EKZ.
            If mode = False Then
                ucStammdaten.AddTextboxColumnToDG(dgReport, "colKZK", "KZ(K)", "", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)
                ucStammdaten.AddTextboxColumnToDG(dgReport, "colKZ", "KZ", "", 10, 50, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)

            Else
                ucStammdaten.AddTextboxColumnToDG(dgReport, "colKZK", "KZ(K)", "", 10, 50, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)
                ucStammdaten.AddTextboxColumnToDG(dgReport, "colKZ", "KZ", "", 10, 50, DataGridViewAutoSizeColumnsMode.None, False, True, "", DataGridViewContentAlignment.MiddleLeft)

            End If

            dgReport.Columns("colKZK").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            dgReport.Columns("colKZ").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            ' Meter count per row; FormatGrid divides the day sum by it and uses it to choose a
            ' KZ(K) branch.
            ucStammdaten.AddTextboxColumnToDG(dgReport, "colAnzahlZ", "AnzahlZ", "anzahl_z", 10, 10, DataGridViewAutoSizeColumnsMode.None, True, False, "", DataGridViewContentAlignment.MiddleLeft)

            dgReport.Columns("colEnArt").Tag = 6
            dgReport.Columns("colJahr").Tag = 6
            dgReport.Columns("colSTage").Tag = 6
            dgReport.Columns("colSgmeh").Tag = 12
            dgReport.Columns("colMeVergleich").Tag = 6
            dgReport.Columns("colAgmeh").Tag = 6
            dgReport.Columns("colsgmkoNetto").Tag = 10
            dgReport.Columns("colsgmko").Tag = 10
            dgReport.Columns("colAgmeh2").Tag = 6
            dgReport.Columns("colKosten").Tag = 10
            dgReport.Columns("colAgmeh3").Tag = 6
            dgReport.Columns("colM2").Tag = 6
            dgReport.Columns("colHGT").Tag = 6
            dgReport.Columns("colKZK").Tag = 6
            dgReport.Columns("colKZ").Tag = 6
            For Each col As DataGridViewColumn In dgReport.Columns
                col.SortMode = DataGridViewColumnSortMode.NotSortable
            Next
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Toggles the yearly report. While it is shown the other report button is disabled, so the
    ''' shared flag always belongs to the button that set it.
    ''' </summary>
    Private Sub cmdReportEJ_Click(sender As System.Object, e As System.EventArgs) Handles cmdReportEJ.Click
        Try

            If m_Reportanzeigen = True Then
                ' Columns are removed on hiding so the next ReportStruktur call can add them again
                ' without duplicate names.
                dgReport.Columns.Clear()
                m_Reportanzeigen = False
                Me.cmdReportEJ.BackColor = System.Drawing.SystemColors.Control
                cmdReportEKZ.Enabled = True
                splDG.Panel2Collapsed = True

            Else
                Call ReportStruktur(False)
                Dim strSQL As String = ""
                ' Sums cost, net cost, consumption, days and meter count per EBB, year, comparison
                ' unit and energy type, ordered by type then year, which is the order
                ' DataTableLeerzeile and FormatGrid rely on.
                strSQL = "SELECT Q_SU_VB.EBB_ID, Sum(Q_SU_VB.GMKO) AS SGMKO, Sum(Q_SU_VB.GMKONETTO) AS SGMKONETTO, Sum(Q_SU_VB.GMEH) AS SGMEH, "
                strSQL = strSQL & "Q_SU_VB.JAHR, Sum(Q_SU_VB.Tage) AS STage, T_EM_TARIF.ME_VERGLEICH, Sum(([GMEH]/[FO_VERGLEICH])) AS sgmeh2, T_EM_ENERGIE.EN_ART, "
                strSQL = strSQL & " Sum(Q_SU_VB.T) AS ANZAHL_Z,'' as auswahl "
                strSQL = strSQL & " FROM T_EM_ZAEHLER INNER JOIN T_EM_ENERGIE ON T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID INNER JOIN Q_SU_VB ON T_EM_ZAEHLER.ZAEHLER_ID = Q_SU_VB.ZAEHLER_ID INNER JOIN T_EM_TARIF ON T_EM_ZAEHLER.TARIF_ID = T_EM_TARIF.TARIF_ID "
                ' Val reads leading digits, so "2019x" gives 2019 and a non-numeric start year
                ' gives 0, which lists all years.
                strSQL = strSQL & " WHERE Q_SU_VB.EBB_ID = " & m_ebbId & " and jahr >=" & CInt(Val(Me.tbStartjahr.Text)) & " GROUP BY Q_SU_VB.EBB_ID, Q_SU_VB.JAHR, T_EM_TARIF.ME_VERGLEICH, T_EM_ENERGIE.EN_ART ORDER BY T_EM_ENERGIE.EN_ART, Q_SU_VB.JAHR"
                Dim dt As DataTable
                dt = m_datasource.RunQuery(strSQL)

                dgReport.DataSource = DataTableLeerzeile(dt)

                m_Reportanzeigen = True
                Me.cmdReportEJ.BackColor = Color.LightGreen
                cmdReportEKZ.Enabled = False
                splDG.Panel2Collapsed = False
                If dgZaehler.Rows.Count > 0 Then
                    ' The splitter sits just below the meter list: 8 rows of 22 pixels give (8 +
                    ' 2) * 22 = 220; an empty list uses 50.
                    splDG.SplitterDistance = (dgZaehler.Rows.Count + 2) * dgZaehler.Rows(0).Height
                Else
                    splDG.SplitterDistance = 50
                End If

                ' Runs once after binding, because it overwrites the day column with averages and
                ' a second pass would divide again.
                FormatGrid()
            End If


        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Daten" & ex.Message, MsgBoxStyle.Exclamation)
        End Try

    End Sub



    ''' <summary>
    ''' Same toggle as the yearly report, but reads Q_SU_VB_EKZ and leaves out meters whose ZAEHL_JA
    ''' is 'N'. ZAEHL_JA is part of the grouping, so different ZAEHL_JA values of one type and year
    ''' give separate rows.
    ''' </summary>
    Private Sub cmdReportEKZ_Click(sender As System.Object, e As System.EventArgs) Handles cmdReportEKZ.Click
        Try
            If m_Reportanzeigen = True Then
                dgReport.Columns.Clear()
                m_Reportanzeigen = False
                Me.cmdReportEKZ.BackColor = System.Drawing.SystemColors.Control
                cmdReportEJ.Enabled = True
                splDG.Panel2Collapsed = True
            Else
                Call ReportStruktur(True)

                Dim strSQL As String = ""
                strSQL = "SELECT Q_SU_VB_EKZ.EBB_ID, Sum(Q_SU_VB_EKZ.GMKO) AS SGMKO, Sum(Q_SU_VB_EKZ.GMKONETTO) AS SGMKONETTO, Sum(Q_SU_VB_EKZ.GMEH) AS SGMEH, Q_SU_VB_EKZ.JAHR, Sum(Q_SU_VB_EKZ.Tage) AS STage, T_EM_TARIF.ME_VERGLEICH, Sum(([GMEH]/[FO_VERGLEICH])) AS sgmeh2, T_EM_ENERGIE.EN_ART, T_EM_ZAEHLER.ZAEHL_JA, Sum(Q_SU_VB_EKZ.T) AS ANZAHL_Z " & vbNewLine
                strSQL = strSQL & " FROM T_EM_ZAEHLER INNER JOIN T_EM_ENERGIE ON T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID INNER JOIN Q_SU_VB_EKZ ON T_EM_ZAEHLER.ZAEHLER_ID = Q_SU_VB_EKZ.ZAEHLER_ID INNER JOIN T_EM_TARIF ON T_EM_ZAEHLER.TARIF_ID = T_EM_TARIF.TARIF_ID " & vbNewLine
                strSQL = strSQL & " WHERE Q_SU_VB_EKZ.EBB_ID=" & m_ebbId & " and jahr >= " & CInt(Val(Me.tbStartjahr.Text)) & " GROUP BY Q_SU_VB_EKZ.EBB_ID, Q_SU_VB_EKZ.JAHR, T_EM_TARIF.ME_VERGLEICH, T_EM_ENERGIE.EN_ART, T_EM_ZAEHLER.ZAEHL_JA HAVING T_EM_ZAEHLER.ZAEHL_JA<>'N'" & vbNewLine
                strSQL = strSQL & " ORDER BY T_EM_ENERGIE.EN_ART, Q_SU_VB_EKZ.JAHR"
                Dim dt As DataTable
                dt = m_datasource.RunQuery(strSQL)
                dgReport.DataSource = DataTableLeerzeile(dt)
                m_Reportanzeigen = True
                cmdReportEKZ.BackColor = Color.LightGreen
                cmdReportEJ.Enabled = False
                splDG.Panel2Collapsed = False
                If dgZaehler.Rows.Count > 0 Then
                    splDG.SplitterDistance = (dgZaehler.Rows.Count + 2) * dgZaehler.Rows(0).Height
                Else
                    splDG.SplitterDistance = 50
                End If

                FormatGrid()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim befüllen der Daten" & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    Private Sub LoadGesamt(ByVal mode As Boolean, ByVal dt_vor As DataTable)
        Try
            Dim strSQL As String = ""
            If mode = False Then
                strSQL = "SELECT 'Gesamt' as en_art,Q_SU_VB.EBB_ID, Sum(Q_SU_VB.GMKO) AS SGMKO, Sum(Q_SU_VB.GMEH) AS SGMEH, Q_SU_VB.JAHR, Sum(Q_SU_VB.Tage) AS STage, Sum(([GMEH]/[FO_VERGLEICH])) AS sgmeh2, T_EM_ZAEHLER.SUBZAEHLER_ID, Sum(Q_SU_VB.T) AS ANZAHL_Z "
                strSQL = strSQL & " FROM ((T_EM_ZAEHLER INNER JOIN T_EM_ENERGIE ON T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID) INNER JOIN Q_SU_VB ON T_EM_ZAEHLER.ZAEHLER_ID = Q_SU_VB.ZAEHLER_ID) INNER JOIN T_EM_TARIF ON T_EM_ZAEHLER.TARIF_ID = T_EM_TARIF.TARIF_ID "
                strSQL = strSQL & " GROUP BY Q_SU_VB.EBB_ID, Q_SU_VB.JAHR, T_EM_ZAEHLER.SUBZAEHLER_ID, Q_SU_VB.EBB_ID HAVING (((Q_SU_VB.EBB_ID)=" & m_ebbId & " ) AND ((T_EM_ZAEHLER.SUBZAEHLER_ID)=0)) ORDER BY Q_SU_VB.JAHR"
            Else
                strSQL = "SELECT Q_SU_VB_EKZ.EBB_ID, Sum(Q_SU_VB_EKZ.GMKO) AS SGMKO, Sum(Q_SU_VB_EKZ.GMEH) AS SGMEH, Q_SU_VB_EKZ.JAHR, Sum(Q_SU_VB_EKZ.Tage) AS STage, Sum(([GMEH]/[FO_VERGLEICH])) AS sgmeh2, T_EM_ZAEHLER.SUBZAEHLER_ID, Sum(Q_SU_VB_EKZ.T) AS ANZAHL_Z "
                strSQL = strSQL & " FROM ((T_EM_ZAEHLER INNER JOIN T_EM_ENERGIE ON T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID) INNER JOIN Q_SU_VB_EKZ ON T_EM_ZAEHLER.ZAEHLER_ID = Q_SU_VB_EKZ.ZAEHLER_ID) INNER JOIN T_EM_TARIF ON T_EM_ZAEHLER.TARIF_ID = T_EM_TARIF.TARIF_ID "
                strSQL = strSQL & " GROUP BY Q_SU_VB_EKZ.EBB_ID, Q_SU_VB_EKZ.JAHR, T_EM_ZAEHLER.SUBZAEHLER_ID, Q_SU_VB_EKZ.EBB_ID HAVING (((Q_SU_VB_EKZ.EBB_ID)=" & m_ebbId & ") AND ((T_EM_ZAEHLER.SUBZAEHLER_ID)=0)) ORDER BY Q_SU_VB_EKZ.JAHR"
            End If

            Dim dt As DataTable = m_datasource.RunQuery(strSQL)
            For Each dr As DataRow In dt.Rows
                Dim newrow As DataRow = dt_vor.NewRow
                newrow("ebb_ID") = m_ebbId
                newrow("en_art") = "Gesamt"
                newrow("jahr") = dr("jahr")
                newrow("sgmko") = dr("sgmko")
                newrow("sgmeh2") = dr("sgmeh")
                newrow("stage") = dr("stage")
                newrow("anzahl_z") = dr("anzahl_z")
                dt_vor.Rows.Add(newrow)
            Next
            TORTERIO.RKVView.CommonUIControls.Tools.DataGridViewServiceProvider.Fill(Me.dgZaehler, m_dt)
        Catch ex As Exception
            MsgBox("Fehler beim laden der Gesamtergebnisse" & ex.Message, MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Formats sums with two decimals and days without decimals for display only, so FormatGrid
    ''' still reads raw numbers from the cells. A DBNull cell in a row whose colEnArt is null or
    ''' empty marks a separator row, which is drawn 5 pixels high in the theme's red.
    ''' </summary>
    Private Sub dgReport_CellFormatting(sender As System.Object, e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgReport.CellFormatting
        Try
            If Not IsDBNull(e.Value) Then
                If dgReport.Columns(e.ColumnIndex).Name = "colsgmko" OrElse dgReport.Columns(e.ColumnIndex).Name = "colSgmeh" OrElse dgReport.Columns(e.ColumnIndex).Name = "colsgmkoNetto" Then
                    Dim sgmko As Double = e.Value
                    e.Value = sgmko.ToString("N2")
                End If
                If dgReport.Columns(e.ColumnIndex).Name = "colSTage" Then
                    Dim sgmko As Double = e.Value
                    e.Value = sgmko.ToString("N0")
                End If
            Else
                If IsDBNull(dgReport.Rows(e.RowIndex).Cells("colEnArt").Value) OrElse dgReport.Rows(e.RowIndex).Cells("colEnArt").Value = "" Then
                    dgReport.Rows(e.RowIndex).Height = 5
                    dgReport.Rows(e.RowIndex).DefaultCellStyle.BackColor = TORTERIO.TORTERIO_Theming.Theming.CurrentTheme.IndicatorColorRed

                End If

            End If
        Catch ex As Exception
            MsgBox("Fehler beim formatieren der Tabelle" & ex.Message, MsgBoxStyle.Critical)
        End Try
    End Sub
    ''' <summary>
    ''' Walks every cell of the bound report and fills the derived columns from the current row and
    ''' the row above it. Separator rows have a null colEnArt and are skipped, and for the row below
    ''' one the previous-row comparison yields no value.
    ''' </summary>
    Private Sub FormatGrid()
        Dim kzk As Double
        Dim kz As Double
        ' An exception in one cell leaves that cell empty, and the pass continues.
        Try
            Dim dt As DataTable = dgReport.DataSource
            For Each dgv As DataGridViewRow In dgReport.Rows
                For Each cell As DataGridViewCell In dgv.Cells
                    Try
                    Dim zeile As Integer = dgv.Index
                    Dim spalte As Integer = cell.ColumnIndex
                    If zeile >= 0 AndAlso spalte >= 0 Then
                        If Not IsDBNull(dgReport.Rows(zeile).Cells("colEnArt").Value) Then
                            ' Consumption change against the previous row in percent: 1000 then
                            ' 1100 gives 1100 / 1000 * 100 - 100 = 10, shown as "10.00". For the
                            ' first row or after a separator the current value counts as 0, which
                            ' gives -100, and the cell is left blank; a previous value of 0 writes
                            ' nothing.
                            If dgReport.Columns(spalte).Name = "colAgmeh" Then
                                If Not IsDBNull(dgReport.Rows(zeile).Cells("colSgmeh").Value) Then
                                    Dim verbrverg As Double
                                    Dim bisjahr As Double
                                    Dim abwverbrverg As Double
                                    If zeile = 0 Then
                                        verbrverg = 0
                                    ElseIf IsDBNull(dgReport.Rows(zeile - 1).Cells("colEnArt").Value) Then
                                        verbrverg = 0
                                    Else
                                        verbrverg = dgReport.Rows(zeile).Cells("colSgmeh").Value
                                    End If
                                    If zeile = 0 OrElse IsDBNull(dgReport.Rows(zeile - 1).Cells("colSgmeh").Value) Then
                                        bisjahr = 0
                                    Else
                                        bisjahr = dgReport.Rows(zeile - 1).Cells("colSgmeh").Value
                                    End If

                                    If Not IsDBNull(bisjahr) Then
                                        If bisjahr > 0 Then
                                            abwverbrverg = (verbrverg / bisjahr) * 100 - 100
                                            If abwverbrverg = -100 Then
                                                dgReport.Rows(zeile).Cells("colAgmeh").Value = ""
                                            Else
                                                dgReport.Rows(zeile).Cells("colAgmeh").Value = abwverbrverg.ToString("N2")
                                            End If
                                        End If
                                    End If
                                End If

                            End If
                            ' The same percentage for total cost, from the second row on; a
                            ' previous row with null cost writes nothing.
                            If dgReport.Columns(spalte).Name = "colAgmeh2" Then
                                If zeile > 0 Then
                                    Dim verbrverg As Double
                                    Dim bisjahr As Double
                                    Dim abwverbrverg As Double
                                    If IsDBNull(dgReport.Rows(zeile - 1).Cells("colEnArt").Value) Then
                                        verbrverg = 0
                                    Else
                                        verbrverg = dgReport.Rows(zeile).Cells("colsgmko").Value
                                    End If
                                    If Not IsDBNull(dgReport.Rows(zeile - 1).Cells("colsgmko").Value) Then
                                        bisjahr = dgReport.Rows(zeile - 1).Cells("colsgmko").Value
                                        If Not IsDBNull(bisjahr) Then
                                            If bisjahr > 0 Then
                                                abwverbrverg = (verbrverg / bisjahr) * 100 - 100
                                                If abwverbrverg = -100 Then
                                                    dgReport.Rows(zeile).Cells("colAgmeh2").Value = ""
                                                Else
                                                    dgReport.Rows(zeile).Cells("colAgmeh2").Value = abwverbrverg.ToString("N2")
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                            ' Cost per consumption unit: cost 2500 over consumption 10000 gives
                            ' 0.25, shown as "0.250000"; rows with zero or null consumption stay
                            ' empty.
                            If dgReport.Columns(spalte).Name = "colKosten" Then
                                If Not IsDBNull(dgReport.Rows(zeile).Cells("colSgmeh").Value) Then
                                    If dgReport.Rows(zeile).Cells("colSgmeh").Value > 0 Then
                                        Dim abw As Double = dgReport.Rows(zeile).Cells("colSgmko").Value / dgReport.Rows(zeile).Cells("colSgmeh").Value
                                        dgReport.Rows(zeile).Cells("colKosten").Value = abw.ToString("N6")
                                    End If

                                End If
                            End If
                            If dgReport.Columns(spalte).Name = "colsgmko" Then
                                Dim abw As Double = dgReport.Rows(zeile).Cells("colsgmko").Value
                                dgReport.Rows(zeile).Cells("colsgmko").Value = abw
                            End If
                            ' Change of cost per unit against the previous row: 0.25 then 0.30
                            ' gives 20.00. When the energy type differs from the previous row the
                            ' result is -100, so the cell stays blank at each new type.
                            If dgReport.Columns(spalte).Name = "colAgmeh3" Then
                                If zeile > 0 Then
                                    If Not IsDBNull(dgReport.Rows(zeile).Cells("colSgmeh").Value) Then
                                        If dgReport.Rows(zeile).Cells("colSgmeh").Value > 0 Then
                                            If Not IsDBNull(dgReport.Rows(zeile - 1).Cells("colSgmko").Value) Then
                                                Dim verbrverg As Double
                                                Dim bisjahr As Double
                                                Dim abwverbrverg As Double
                                                verbrverg = dgReport.Rows(zeile).Cells("colSgmko").Value / dgReport.Rows(zeile).Cells("colSgmeh").Value
                                                bisjahr = dgReport.Rows(zeile - 1).Cells("colSgmko").Value / dgReport.Rows(zeile - 1).Cells("colSgmeh").Value
                                                If dgReport.Rows(zeile).Cells("colEnArt").Value <> dgReport.Rows(zeile - 1).Cells("colEnArt").Value Then
                                                    verbrverg = 0
                                                End If
                                                If Not IsDBNull(bisjahr) Then
                                                    abwverbrverg = (verbrverg / bisjahr) * 100 - 100
                                                    If abwverbrverg = -100 Then
                                                        dgReport.Rows(zeile).Cells("colAgmeh3").Value = ""
                                                    Else
                                                        dgReport.Rows(zeile).Cells("colAgmeh3").Value = abwverbrverg.ToString("N2")
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If

                                End If
                            End If
                            ' Queries the EBB's 'm2' reference areas and the degree days of the
                            ' row's year, once for each row. The degree days come from the first
                            ' result row; the area takes the value of the last assignment whose
                            ' start year is not after the row's year, since results are ordered by
                            ' start date. Without a result only KZ(K) is cleared.
                            If dgReport.Columns(spalte).Name = "colHGT" Then
                                Dim jahr As String
                                Dim hgt As Double
                                Dim strSQL As String = ""
                                strSQL = "SELECT T_EM_EBB.EBB_ID, T_EM_BEZGR.BEZGR, T_EM_BEZGR.BEZGRNAME, T_EM_ZUW_BEZGR_EBB.menge, T_EM_ZUW_BEZGR_EBB.datumvon, T_EM_HGT.ADRHG, T_EM_HGT.ORT, T_EM_HGT.HGT, T_EM_HGT.HTZ, T_EM_HGT.JAHR "
                                strSQL = strSQL & " FROM (T_EM_BEZGR INNER JOIN (T_EM_EBB INNER JOIN T_EM_ZUW_BEZGR_EBB ON T_EM_EBB.EBB_ID = T_EM_ZUW_BEZGR_EBB.ebb_id) ON T_EM_BEZGR.BEZGR_ID = T_EM_ZUW_BEZGR_EBB.bezgr_id) INNER JOIN T_EM_HGT ON T_EM_EBB.ADRHG = T_EM_HGT.ADRHG "
                                strSQL = strSQL & " WHERE (((T_EM_EBB.EBB_ID)=" & m_ebbId & " ) AND ((T_EM_BEZGR.BEZGR)='m2') AND ((T_EM_HGT.JAHR)=" & dgReport.Rows(zeile).Cells("colJahr").Value & ")) ORDER BY T_EM_HGT.JAHR, T_EM_ZUW_BEZGR_EBB.datumvon "


                                Dim dtbez As DataTable = m_datasource.RunQuery(strSQL)
                                If dtbez.Rows.Count > 0 Then
                                    Dim drbez As DataRow = dtbez.Rows(0)
                                    dgReport.Rows(zeile).Cells("colHGT").Value = drbez("hgt")
                                    For Each drm2 As DataRow In dtbez.Rows
                                        If drm2("datumvon").ToString.Substring(0, 4) <= dgReport.Rows(zeile).Cells("colJahr").Value Then
                                            dgReport.Rows(zeile).Cells("colm2").Value = drm2("menge")
                                        End If
                                    Next

                                    kzk = 0
                                    kz = 0
                                    ' Key figures exist only for types E, W and Gesamt, with a
                                    ' positive area and degree days: 50000 consumption over 1000
                                    ' m2 gives KZ 50, and 50 / 3500 degree days * 1000 gives KZ(K)
                                    ' 14.29. Other rows show 0.00.
                                    If dgReport.Rows(zeile).Cells("colEnArt").Value = "E" Or dgReport.Rows(zeile).Cells("colEnArt").Value = "W" Or dgReport.Rows(zeile).Cells("colEnArt").Value = "Gesamt" Then
                                        If dgReport.Rows(zeile).Cells("colm2").Value > 0 Then
                                            If Not IsDBNull(drbez("hgt")) AndAlso drbez("hgt") > 0 Then
                                                If dgReport.Rows(zeile).Cells("colAnzahlZ").Value > 0 Then
                                                    kzk = dgReport.Rows(zeile).Cells("colSgmeh").Value / dgReport.Rows(zeile).Cells("colm2").Value / drbez("hgt") * 1000
                                                    kz = dgReport.Rows(zeile).Cells("colSgmeh").Value / dgReport.Rows(zeile).Cells("colm2").Value
                                                Else
                                                    kzk = dgReport.Rows(zeile).Cells("colSgmeh").Value / dgReport.Rows(zeile).Cells("colm2").Value / dgReport.Rows(zeile).Cells("colhgt").Value * 1000
                                                    kz = dgReport.Rows(zeile).Cells("colSgmeh").Value / dgReport.Rows(zeile).Cells("colm2").Value
                                                End If
                                            End If
                                        End If
                                    End If
                                    dgReport.Rows(zeile).Cells("colKZK").Value = kzk.ToString("N2")
                                    dgReport.Rows(zeile).Cells("colKZ").Value = kz.ToString("N2")
                                Else

                                    dgReport.Rows(zeile).Cells("colKZK").Value = ""
                                End If
                            End If
                            ' Turns the day sum into days per meter: 730 days over 2 meters gives
                            ' 365; a count of 0 keeps the sum.
                            If dgReport.Columns(spalte).Name = "colSTage" Then
                                Dim tage As Double
                                If dgReport.Rows(zeile).Cells("colAnzahlZ").Value > 0 Then
                                    tage = dgReport.Rows(zeile).Cells("colStage").Value / dgReport.Rows(zeile).Cells("colAnzahlZ").Value
                                Else
                                    tage = dgReport.Rows(zeile).Cells("colStage").Value
                                End If
                                dgReport.Rows(zeile).Cells("colSTage").Value = tage
                            End If

                        End If
                    End If
                    Catch exZelle As Exception
                        ' A cell whose figures cannot be computed stays empty.
                    End Try
                Next
            Next

        Catch ex As Exception

        End Try

    End Sub

    Private Sub cmdZaehleruebersichtErfassungs_Click(sender As Object, e As EventArgs) Handles cmdZaehleruebersichtErfassungs.Click
        Try
            Dim strMassn() As String = {"000000-000-000"}
            Dim path As String = PlugInManager.ReportsPath
            Dim f As New FReports(path, "ENERGIE", strMassn, m_datasource.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Vorschau, EnumReportAusgabe.Excel)

            f.Filter = FReports.FilterScope.EBB
            f.SQLParameters.Add("@ebbid", m_ebbId)
            f.SQLParameters.Add("@jahr", Me.tbStartjahr.Text)
            f.SelectedReport = "Zählerübersicht"
            f.SelectReportEnabled = False
            f.Show()
            f.RunReport()
        Catch ex As Exception
            MsgBox("Fehler beim Öffnen des Berichts" & ex.Message)
        End Try
    End Sub


    ''' <summary>
    ''' Modal dialog for meter reports of this EBB.
    ''' </summary>
    Private Sub cmdPrintZaehler_Click(sender As Object, e As EventArgs) Handles cmdPrintZaehler.Click

        Try
            Dim f As New FReportsFuerZaehler(m_datasource, m_ebbId)
            f.StartPosition = FormStartPosition.CenterParent
            f.Icon = ucStammdaten.GetPlugInIcon()
            f.ShowDialog()
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucZaehler), "Fehler beim Öffnen des Fensters " & vbNewLine & ex.Message, ex)
        End Try


    End Sub

    ''' <summary>
    ''' Starts a visible Excel instance, fills a copy of the template from AppData\Templates and
    ''' draws four charts on each of two sheets: heat rows (type W) on the first, electricity (type
    ''' E) on the second, and other types are ignored. Both sheets are read as A1:AZ1000 arrays,
    ''' filled in memory and written back in one step before the charts are added. On error or a
    ''' missing template Excel is quit.
    ''' </summary>
    Private Sub cmdReportPVAExcel_Click(sender As Object, e As EventArgs) Handles cmdReportPVAExcel.Click
        Dim oExcel As Object = Nothing
        Try
            Dim oBook As Object
            Dim oSheet As Object
            Dim oSheet2 As Object
            oExcel = CreateObject("Excel.Application")
            oExcel.Visible = True
            Dim Vorlage As String = IO.Path.Combine(TORTERIO.PlugInLib.PlugInManager.AppDataPath, "Templates\EnergieVerbrauchEinfacheDarstellung.xlt")
            If IO.File.Exists(Vorlage) = True Then
                oExcel.Workbooks.Open(Vorlage)
                oBook = oExcel.Workbooks(1)
                oSheet = oExcel.Worksheets(1)
                oSheet2 = oExcel.Worksheets(2)
                Dim xlApp As Object = oSheet.Range("A1")
                Dim rowIdx As Integer = 1
                Dim spaltenanzahl As Integer = 2
                Dim strSQL As String = ""
                ' The same aggregation as the Q_SU_VB_EKZ report, ordered by type then year.
                strSQL = "SELECT Q_SU_VB_EKZ.EBB_ID, Sum(Q_SU_VB_EKZ.GMKO) AS SGMKO, Sum(Q_SU_VB_EKZ.GMKONETTO) AS SGMKONETTO, Sum(Q_SU_VB_EKZ.GMEH) AS SGMEH," _
                    & " Q_SU_VB_EKZ.JAHR, Sum(Q_SU_VB_EKZ.Tage) AS STage, T_EM_TARIF.ME_VERGLEICH, Sum(([GMEH]/[FO_VERGLEICH])) AS sgmeh2, T_EM_ENERGIE.EN_ART, T_EM_ZAEHLER.ZAEHL_JA, Sum(Q_SU_VB_EKZ.T) AS ANZAHL_Z " & vbNewLine
                strSQL = strSQL & " FROM T_EM_ZAEHLER INNER JOIN T_EM_ENERGIE ON T_EM_ZAEHLER.ENERGIETRAEGER = T_EM_ENERGIE.ENT_ID INNER JOIN Q_SU_VB_EKZ ON T_EM_ZAEHLER.ZAEHLER_ID = Q_SU_VB_EKZ.ZAEHLER_ID INNER JOIN T_EM_TARIF ON T_EM_ZAEHLER.TARIF_ID = T_EM_TARIF.TARIF_ID " & vbNewLine
                strSQL = strSQL & " WHERE Q_SU_VB_EKZ.EBB_ID=" & m_ebbId & " and jahr >= " & CInt(Val(Me.tbStartjahr.Text)) & " GROUP BY Q_SU_VB_EKZ.EBB_ID, Q_SU_VB_EKZ.JAHR, T_EM_TARIF.ME_VERGLEICH, T_EM_ENERGIE.EN_ART, T_EM_ZAEHLER.ZAEHL_JA HAVING T_EM_ZAEHLER.ZAEHL_JA<>'N'" & vbNewLine
                strSQL = strSQL & " ORDER BY T_EM_ENERGIE.EN_ART, Q_SU_VB_EKZ.JAHR"
                Dim dt As DataTable
                dt = m_datasource.RunQuery(strSQL)
                Dim x As Array = oSheet.UsedRange.Value2
                x = oSheet.Range("A1:AZ1000").Value2
                oSheet.Name = "Wärme"
                Dim y As Array = oSheet2.UsedRange.Value2
                y = oSheet2.Range("A1:AZ1000").Value2
                oSheet2.Name = "Strom"
                Dim dr As DataRow
                Dim zeileWaerme = 1
                Dim zeileStrom = 1
                ' Distinct years over both types; their count sizes every block, so a type lacking
                ' some years leaves empty rows at the end of its blocks.
                Dim TListJahr As List(Of String) = New List(Of String)

                For Each dr In dt.Rows
                    If IsDBNull(dr("jahr")) = False Then
                        If TListJahr.Contains(dr("jahr")) = False Then
                            TListJahr.Add(dr("jahr"))
                        End If

                    End If
                Next

                ' Four blocks of header plus one row per year, 10 rows apart. With 5 years:
                ' consumption header row 2 and data to row 7, costs header 17 to 22, cost per kWh
                ' header 32 to 37, degree days header 47 to 52.
                Dim anzeigeMenge As Integer = spaltenanzahl
                Dim ZeileEndeAnzeigeMenge As Integer = anzeigeMenge + TListJahr.Count
                Dim anzeigeKosten As Integer = ZeileEndeAnzeigeMenge + 10
                Dim ZeileEndeAnzeigeKosten As Integer = anzeigeKosten + TListJahr.Count
                Dim anzeigeKostenProKWH As Integer = ZeileEndeAnzeigeKosten + 10
                Dim ZeileEndeAnzeigeKostenProKWH As Integer = anzeigeKostenProKWH + TListJahr.Count
                Dim anzeigeHGT As Integer = ZeileEndeAnzeigeKostenProKWH + 10
                Dim ZeileEndeAnzeigeHGT As Integer = anzeigeHGT + TListJahr.Count

                ' The EBB name goes into row 1, column 6 of each sheet array, that is cell F1.
                x(1, 6) = m_EbbName & " (Wärme)"
                y(1, 6) = m_EbbName & " (Strom)"
                WriteUeberschrift(x, anzeigeMenge, anzeigeKosten, anzeigeKostenProKWH, anzeigeHGT, TListJahr)
                WriteUeberschrift(y, anzeigeMenge, anzeigeKosten, anzeigeKostenProKWH, anzeigeHGT, TListJahr)
                For Each dr In dt.Rows
                    If dr("en_art") = "W" Then

                        x(anzeigeMenge + zeileWaerme, 1) = dr("jahr").ToString
                        x(anzeigeMenge + zeileWaerme, 2) = dr("sgmeh").ToString
                        x(anzeigeKosten + zeileWaerme, 1) = dr("jahr").ToString
                        x(anzeigeKosten + zeileWaerme, 2) = dr("sgmko").ToString
                        x(anzeigeKostenProKWH + zeileWaerme, 1) = dr("jahr").ToString
                        ' Cost per kWh in cent: 2500 over 10000 kWh times 100 gives 25.
                        x(anzeigeKostenProKWH + zeileWaerme, 2) = dr("sgmko") / dr("sgmeh") * 100
                        x(anzeigeHGT + zeileWaerme, 1) = dr("jahr").ToString
                        'hgt einlesen'
                        Dim strSQL2 As String = ""
                        ' Degree days for the row's year come from the first row of this query; a
                        ' year without a result leaves the cell empty.
                        strSQL2 = "SELECT T_EM_EBB.EBB_ID, T_EM_BEZGR.BEZGR, T_EM_BEZGR.BEZGRNAME, T_EM_ZUW_BEZGR_EBB.menge, T_EM_ZUW_BEZGR_EBB.datumvon, T_EM_HGT.ADRHG, T_EM_HGT.ORT, T_EM_HGT.HGT, T_EM_HGT.HTZ, T_EM_HGT.JAHR "
                        strSQL2 = strSQL2 & " FROM (T_EM_BEZGR INNER JOIN (T_EM_EBB INNER JOIN T_EM_ZUW_BEZGR_EBB ON T_EM_EBB.EBB_ID = T_EM_ZUW_BEZGR_EBB.ebb_id) ON T_EM_BEZGR.BEZGR_ID = T_EM_ZUW_BEZGR_EBB.bezgr_id) INNER JOIN T_EM_HGT ON T_EM_EBB.ADRHG = T_EM_HGT.ADRHG "
                        strSQL2 = strSQL2 & " WHERE (((T_EM_EBB.EBB_ID)=" & m_ebbId & " ) AND ((T_EM_BEZGR.BEZGR)='m2') AND ((T_EM_HGT.JAHR)=" & dr("jahr") & ")) ORDER BY T_EM_HGT.JAHR, T_EM_ZUW_BEZGR_EBB.datumvon "
                        Dim dtbez As DataTable = m_datasource.RunQuery(strSQL2)
                        If dtbez.Rows.Count > 0 Then
                            Dim drbez As DataRow = dtbez.Rows(0)
                            x(anzeigeHGT + zeileWaerme, 2) = drbez("hgt")
                        End If
                        zeileWaerme += 1
                    ElseIf dr("en_art") = "E" Then

                        y(anzeigeMenge + zeileStrom, 1) = dr("jahr").ToString
                        y(anzeigeMenge + zeileStrom, 2) = dr("sgmeh").ToString
                        y(anzeigeKosten + zeileStrom, 1) = dr("jahr").ToString
                        y(anzeigeKosten + zeileStrom, 2) = dr("sgmko").ToString
                        y(anzeigeKostenProKWH + zeileStrom, 1) = dr("jahr").ToString
                        y(anzeigeKostenProKWH + zeileStrom, 2) = dr("sgmko") / dr("sgmeh") * 100
                        y(anzeigeHGT + zeileStrom, 1) = dr("jahr").ToString
                        'hgt einlesen'
                        Dim strSQL2 As String = ""
                        strSQL2 = "SELECT T_EM_EBB.EBB_ID, T_EM_BEZGR.BEZGR, T_EM_BEZGR.BEZGRNAME, T_EM_ZUW_BEZGR_EBB.menge, T_EM_ZUW_BEZGR_EBB.datumvon, T_EM_HGT.ADRHG, T_EM_HGT.ORT, T_EM_HGT.HGT, T_EM_HGT.HTZ, T_EM_HGT.JAHR "
                        strSQL2 = strSQL2 & " FROM (T_EM_BEZGR INNER JOIN (T_EM_EBB INNER JOIN T_EM_ZUW_BEZGR_EBB ON T_EM_EBB.EBB_ID = T_EM_ZUW_BEZGR_EBB.ebb_id) ON T_EM_BEZGR.BEZGR_ID = T_EM_ZUW_BEZGR_EBB.bezgr_id) INNER JOIN T_EM_HGT ON T_EM_EBB.ADRHG = T_EM_HGT.ADRHG "
                        strSQL2 = strSQL2 & " WHERE (((T_EM_EBB.EBB_ID)=" & m_ebbId & " ) AND ((T_EM_BEZGR.BEZGR)='m2') AND ((T_EM_HGT.JAHR)=" & dr("jahr") & ")) ORDER BY T_EM_HGT.JAHR, T_EM_ZUW_BEZGR_EBB.datumvon "
                        Dim dtbez As DataTable = m_datasource.RunQuery(strSQL2)
                        If dtbez.Rows.Count > 0 Then
                            Dim drbez As DataRow = dtbez.Rows(0)
                            y(anzeigeHGT + zeileStrom, 2) = drbez("hgt")
                        End If
                        zeileStrom += 1
                    End If

                Next

                ' Writing the whole arrays back replaces A1:AZ1000 on each sheet, including
                ' template cells that were read in unchanged.
                oSheet.Range("A1:AZ1000").Value2 = x
                oSheet2.Range("A1:AZ1000").Value2 = y
                'grafiken einfügen
                FReportsFuerZaehler.AddSeries(x, 1, oSheet, oBook, "Verbrauch", anzeigeMenge + 1, ZeileEndeAnzeigeMenge, 2, "Diagramm 1", "=Tabelle1!$A$" & anzeigeMenge + 1 & ":$A$" & ZeileEndeAnzeigeMenge, "G" & anzeigeMenge + 1)
                FReportsFuerZaehler.AddSeries(x, 1, oSheet, oBook, "Kosten", anzeigeKosten + 1, ZeileEndeAnzeigeKosten, 2, "Diagramm 2", "=Tabelle1!$A$" & anzeigeKosten + 1 & ":$A$" & ZeileEndeAnzeigeKosten, "G" & anzeigeKosten + 1)
                FReportsFuerZaehler.AddSeries(x, 1, oSheet, oBook, "Kosten pro kWh(cent)", anzeigeKostenProKWH + 1, ZeileEndeAnzeigeKostenProKWH, 2, "Diagramm 3", "=Tabelle1!$A$" & anzeigeKostenProKWH + 1 & ":$A$" & ZeileEndeAnzeigeKostenProKWH, "G" & anzeigeKostenProKWH + 1)
                FReportsFuerZaehler.AddSeries(x, 1, oSheet, oBook, "Heizgradtage", anzeigeHGT + 1, ZeileEndeAnzeigeHGT, 2, "Diagramm 4", "=Tabelle1!$A$" & anzeigeHGT + 1 & ":$A$" & ZeileEndeAnzeigeHGT, "G" & anzeigeHGT + 1)
                '******************************************************************'
                'Titel vergeben
                '******************************************************************'
                FReportsFuerZaehler.AddChartTitle(oSheet, oBook, "Gesamtverbrauch von " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 1", "kWh", "Jahr")
                FReportsFuerZaehler.AddChartTitle(oSheet, oBook, "Gesamtkosten von " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 2", "€", "Jahr")
                FReportsFuerZaehler.AddChartTitle(oSheet, oBook, "Kosten pro kWh " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 3", "in Cent", "Jahr")
                FReportsFuerZaehler.AddChartTitle(oSheet, oBook, "Heizgradtage " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 4", "Tage", "Jahr")
                'Blatt 2
                FReportsFuerZaehler.AddSeries(y, 1, oSheet2, oBook, "Verbrauch", anzeigeMenge + 1, ZeileEndeAnzeigeMenge, 2, "Diagramm 1", "=Tabelle2!$A$" & anzeigeMenge + 1 & ":$A$" & ZeileEndeAnzeigeMenge, "G" & anzeigeMenge + 1)
                FReportsFuerZaehler.AddSeries(y, 1, oSheet2, oBook, "Kosten", anzeigeKosten + 1, ZeileEndeAnzeigeKosten, 2, "Diagramm 2", "=Tabelle2!$A$" & anzeigeKosten + 1 & ":$A$" & ZeileEndeAnzeigeKosten, "G" & anzeigeKosten + 1)
                FReportsFuerZaehler.AddSeries(y, 1, oSheet2, oBook, "Kosten pro kWh(cent)", anzeigeKostenProKWH + 1, ZeileEndeAnzeigeKostenProKWH, 2, "Diagramm 3", "=Tabelle2!$A$" & anzeigeKostenProKWH + 1 & ":$A$" & ZeileEndeAnzeigeKostenProKWH, "G" & anzeigeKostenProKWH + 1)
                FReportsFuerZaehler.AddSeries(y, 1, oSheet2, oBook, "Heizgradtage", anzeigeHGT + 1, ZeileEndeAnzeigeHGT, 2, "Diagramm 4", "=Tabelle2!$A$" & anzeigeHGT + 1 & ":$A$" & ZeileEndeAnzeigeHGT, "G" & anzeigeHGT + 1)
                '******************************************************************'
                'Titel vergeben
                '******************************************************************'
                FReportsFuerZaehler.AddChartTitle(oSheet2, oBook, "Gesamtverbrauch von " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 1", "kWh", "Jahr")
                FReportsFuerZaehler.AddChartTitle(oSheet2, oBook, "Gesamtkosten von " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 2", "€", "Jahr")
                FReportsFuerZaehler.AddChartTitle(oSheet2, oBook, "Kosten pro kWh " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 3", "in Cent", "Jahr")
                FReportsFuerZaehler.AddChartTitle(oSheet2, oBook, "Heizgradtage " + dt.Rows(0)("jahr").ToString + " - " + dt.Rows(dt.Rows.Count - 1)("Jahr").ToString, "Diagramm 4", "Tage", "Jahr")
                MsgBox("Bericht wurde erfolgreich ausgegeben", MsgBoxStyle.Information)
            Else
                MsgBox("Excelvorlage ist nicht vorhanden" & vbNewLine & Vorlage, MsgBoxStyle.Information)
                ' Without the template Excel is quit right away and no query runs.
                oExcel.Quit()
            End If

        Catch ex As Exception
            LogHandler.ShowError(GetType(ucZaehler), "Fehler beim Öffnen der Reports " & vbNewLine & ex.Message, ex)
            ' Quits Excel only if it was started before the failure.
            If oExcel IsNot Nothing Then
                oExcel.quit()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Writes "Jahr" into column 1 and a label into column 2 at each block's header row; the array
    ''' is changed in place, so the caller's array carries the labels.
    ''' </summary>
    Private Sub WriteUeberschrift(ByVal x As Object, ByRef rowidxMenge As Integer, ByVal rowIdxKosten As Integer, ByVal rowIdxKostenProKWH As Integer, ByVal rowIdxHGT As Integer, ByVal tListJahr As List(Of String))
        Try
            x(rowidxMenge, 1) = "Jahr"
            x(rowidxMenge, 2) = "Gesamtverbrauch kWH"
            x(rowIdxKosten, 1) = "Jahr"
            x(rowIdxKosten, 2) = "Gesamtverbrauch Kosten"
            x(rowIdxKostenProKWH, 1) = "Jahr"
            x(rowIdxKostenProKWH, 2) = "Kosten pro kWh in Cent"
            x(rowIdxHGT, 1) = "Jahr"
            x(rowIdxHGT, 2) = "Heizgradtage"


        Catch ex As Exception
            LogHandler.ShowError(GetType(ucZaehler), " " & vbNewLine & ex.Message, ex)
        End Try
    End Sub


    ''' <summary>
    ''' Prints the meter grid as currently shown, with a fixed title and no subtitle.
    ''' </summary>
    Private Sub cmdPrint_Click(sender As Object, e As EventArgs) Handles cmdPrint.Click
        Try
            Dim frmPrint As New Tabelle_Ausdrucken
            With frmPrint
                .Titel = "Zählerübersicht2"
                .SubTitel = ""
                .UseLogoRight = True
                .ShowLogoRight = False
                .Ausdrucken(Me.dgZaehler)
            End With
        Catch ex As Exception
            LogHandler.ShowError(GetType(ucZaehler), "Fehler beim Ausdrucken " & ex.Message, ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the measures dialog for this EBB modally, passing the general policy so the dialog can
    ''' apply the same write rights.
    ''' </summary>
    Private Sub cmdMassnahmen_Click(sender As Object, e As EventArgs) Handles cmdMassnahmen.Click
        Dim f As New FEnergieMassnahmen(m_datasource, m_ebbId, m_secPolicy)
        f.Icon = ucStammdaten.GetPlugInIcon()
        f.ShowDialog()
    End Sub
End Class
