Imports TORTERIO
Imports TORTERIO.BLL
Imports TORTERIO.BLL.DRARALIO
Imports TORTERIO.RKVView.CommonUIControls.Tools
Imports System.IO
Imports TORTERIO.PlugInLib

''' <summary>
''' Lists the EBB records of one type group in a grid and turns clicks on its link and image columns
''' into actions: delete, edit, assignment dialog, hide toggle, documents, navigation and a QR
''' report. Each action that changes data reloads the grid through LoadDG, which restores the last
''' clicked record and scroll position.
''' </summary>
Public Class ucEbbPool
    Inherits NavControl
    Implements INavControl

    ''' <summary>
    ''' A value of 1 shows every record that has at least one meter, of any type, with an empty
    ''' title. Any other value filters the rows by TYP_ID and takes the title from T_EM_EBBTYP.
    ''' </summary>
    Private m_EbbGrpID As Integer
    Private m_datasource As XMLStructure.TORTERIODataSource
    Private m_dt As DataTable = New DataTable
    ''' <summary>
    ''' Read once in the constructor, so changes to rights while the control is open are not picked
    ''' up. This policy controls the hide column, row filtering, red highlighting and document
    ''' add/remove.
    ''' </summary>
    Private m_secPolicy As DRARALIOSecurityPolicy
    ''' <summary>
    ''' Only widens document rights: it can enable writing and add/remove in the document dialog,
    ''' but nothing else in the grid.
    ''' </summary>
    Private m_secPolicyNurDokumente As DRARALIOSecurityPolicy
    ''' <summary>
    ''' -1 means nothing to restore. Each cell click sets both fields before it acts, so a following
    ''' LoadDG can reselect the record and scroll back.
    ''' </summary>
    Private m_LastSelected_ID As Integer = -1
    ''' <summary>
    ''' Holds a row position, not a record, so after a reload with different rows it may point at
    ''' another record.
    ''' </summary>
    Private m_FirstVisibleRowIndex As Integer = -1
    Private m_pluginManager As PlugInManager
    Private m_ucebbmain As ucEBBMain
    ''' <summary>
    ''' The grid is registered with DataGridViewServiceProvider before the Load handler runs,
    ''' because LoadDG fills it through that provider.
    ''' </summary>
    Public Sub New(ByVal ds As TORTERIO.XMLStructure.TORTERIODataSource, ByVal EBBGrpID As Integer, PluginManager As PlugInManager, ucebb As ucEBBMain)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        DataGridViewServiceProvider.Register(dgEbbPool)
        m_secPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
        m_secPolicyNurDokumente = DRARALIOSecurityProvider.GetInheritedSecPolicy("EnergiemanagementNurDokumente")
        m_datasource = ds
        m_EbbGrpID = EBBGrpID
        Me.BackColor = Color.White
        m_pluginManager = PluginManager
        m_ucebbmain = ucebb
    End Sub
    ''' <summary>
    ''' The order matters: AutoGenerateColumns is off, so the columns must exist before LoadDG binds
    ''' data by DataPropertyName. Berechtigung then edits a column that ApplyDGStructure created.
    ''' Any exception is swallowed, and a failure in one step silently skips the later ones.
    ''' </summary>
    Private Sub ucEbbPool_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            LoadTitle()
            ApplyDGStructure()
            LoadDG()
            Berechtigung()
        Catch ex As Exception
        End Try
    End Sub
    Private Sub Berechtigung()
        Try
            ' The AllowWrite check matches the condition under which colAusblenden was added, so
            ' the lookup never asks for a missing column. Writers with a GroupLevel above 100 keep
            ' write rights but lose the hide checkbox.
            If m_secPolicy.GroupLevel > 100 AndAlso m_secPolicy.AllowWrite Then
                Me.dgEbbPool.Columns.Item("colAusblenden").Visible = False
            End If
        Catch ex As Exception
            MsgBox("Fehler bei Berechtigung." & ex.Message)
        End Try


    End Sub
    Private Sub LoadTitle()
        Try
            ' Group 1 has no row in T_EM_EBBTYP, so no lookup is made and the label stays blank.
            If Not m_EbbGrpID = 1 Then
                ' An empty result gives the placeholder text below, so a missing type is visible
                ' rather than showing a blank title.
                Dim tmp = m_datasource.GetValue("SELECT TYPGRUPPE FROM T_EM_EBBTYP WHERE TYP_ID=" & m_EbbGrpID)
                If tmp <> String.Empty Then
                    lblTyp.Text = tmp
                Else : lblTyp.Text = "(kein Typname definiert!)"
                End If
            Else : lblTyp.Text = ""
            End If
        Catch ex As Exception

        End Try
    End Sub
    Private Sub ApplyDGStructure()
        Try
            dgEbbPool.AutoGenerateColumns = False
            ' colTypId, colEbbId and colZaehlerCnt are hidden, read-only carriers. The click and
            ' formatting handlers read them by column name, so renaming them breaks those
            ' handlers.
            AddTextboxColumn2DG("colTypId", "", "typ_id", 20, 10, , True, False)
            AddTextboxColumn2DG("colEbbId", "", "ebb_id", 20, 10, , True, False)
            FMCommon.AddLinkColumnToDG(dgEbbPool, "colBezeichnung", "Gebäude", "bezeichnung", 250, DataGridViewAutoSizeColumnsMode.None, True, True)
            dgEbbPool.Columns.Item("colBezeichnung").SortMode = DataGridViewColumnSortMode.Automatic
            AddTextboxColumn2DG("colStrasse", "Strasse", "strasse", 20, 200, , , True)
            AddTextboxColumn2DG("colAdresse", "PLZ / Ort", "Adresse", 20, 200, , , True)
            ' The text bound here comes from the query, for example "3  zugewiesen". A click on it
            ' opens the assignment dialog.
            Dim liestColumn = New TORTERIO_LinkColumn()
            liestColumn.DataPropertyName = "cnt"
            liestColumn.Name = "colCnt"
            liestColumn.HeaderText = "Bezugsgrößen"
            liestColumn.Width = "80"
            dgEbbPool.Columns.Add(liestColumn)
            AddTextboxColumn2DG("colZaehlerCnt", "", "zaehlercnt", 20, 10, , True, False)
            dgAddEditColumn()
            dgAddDeleteColumn()
            ' Every row shows the same link text, "Dokumente ", supplied as a constant by the
            ' query.
            FMCommon.AddLinkColumnToDG(dgEbbPool, "colDokumente", "", "dokumente", 80, DataGridViewAutoSizeColumnsMode.None, False, True)
            ' Only writers get the checkbox, so the colAusblenden branch of the click handler is
            ' reachable only for them.
            If m_secPolicy.AllowWrite Then
                Dim ColAusblenden As New DataGridViewCheckBoxColumn()
                ColAusblenden.DataPropertyName = "ausblenden"
                ColAusblenden.Name = "colAusblenden"
                ColAusblenden.HeaderText = "Aus blenden"
                ColAusblenden.Width = 50
                dgEbbPool.Columns.Add(ColAusblenden)
            End If
            FMCommon.AddImageColumnToDG(dgEbbPool, "colBericht", My.Resources.dokument, 25, "Bericht")
        Catch ex As Exception

            MsgBox("Fehler beim laden der DT-Struktur" & ex.Message, MsgBoxStyle.Exclamation)
        End Try
    End Sub
    ''' <summary>
    ''' maxlenght becomes MaxInputLength and Spaltenbreite becomes the width. The optional
    ''' parameters default to no autosizing, editable and visible.
    ''' </summary>
    Private Sub AddTextboxColumn2DG(ByVal Spaltenname As String, ByVal Headertext As String, ByVal Datenfeldname As String, ByVal maxlenght As Integer,
                                    ByVal Spaltenbreite As Integer, Optional ByVal auffuellen As DataGridViewAutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None, Optional ByVal onlyread As Boolean = False, Optional ByVal Visible As Boolean = True)
        Dim txbColumn As New DataGridViewTextBoxColumn
        With txbColumn
            .MaxInputLength = maxlenght
            .Width = Spaltenbreite
            .Name = Spaltenname
            .HeaderText = Headertext
            .DataPropertyName = Datenfeldname
            .AutoSizeMode = auffuellen
            .ReadOnly = onlyread
            .Visible = Visible
        End With
        dgEbbPool.Columns.Add(txbColumn)
    End Sub
    Private Sub dgAddDeleteColumn()
        Dim tmp As New DataGridViewImageColumn
        tmp.Image = My.Resources.i_del
        tmp.Name = "colDelete"
        tmp.Width = 35
        tmp.HeaderText = ""
        dgEbbPool.Columns.Add(tmp)
    End Sub
    Private Sub dgAddEditColumn()
        Dim tmp As New DataGridViewImageColumn
        tmp.Image = My.Resources.i_edit
        tmp.Name = "colEdit"
        tmp.Width = 35
        tmp.HeaderText = ""
        dgEbbPool.Columns.Add(tmp)
    End Sub
    Private Sub LoadDG()
        Try
            ' One row per record. cnt is the assignment count as text. zaehlerCnt counts meters.
            ' liegids joins the linked LIEG_IDs with FOR XML PATH(''), each followed by a comma,
            ' for example "12,15,", and is NULL when none are linked.
            Dim sql As String = "SELECT t_em_ebb.typ_id,t_em_ebb.ebb_id,typgruppe,bezeichnung + ' (' + t_em_ebb.OBJID + ')' as bezeichnung,obj.strasse + ' ' + obj.HAUSNR as strasse, plz + ' / ' + ort as adresse ,ausblenden,
convert(nvarchar,(select count(id) from  t_em_zuw_bezgr_ebb where t_em_zuw_bezgr_ebb.ebb_id = t_em_ebb.ebb_id))+ '  zugewiesen' as cnt,
(SELECT count(ebb_id) FROM T_EM_ZAEHLER where t_em_ebb.ebb_id=t_em_zaehler.ebb_id) as zaehlerCnt
,(select LIEG_ID+ ',' as [text()] from T_EM_EBB_RKV rkv where rkv.EBB_ID = T_EM_EBB.EBB_ID FOR XML path('') ) as liegids,'Dokumente ' as dokumente
FROM T_EM_EBB left join T_EM_EBBTYP  on T_EM_EBB.TYP_ID=T_EM_EBBTYP.TYP_ID left join T_OBJEKT obj on obj.LIEGID = T_EM_EBB.LIEGID and obj.OBJID = T_EM_EBB.ObjID
"
            ' This branch must match LoadTitle: group 1 ignores type and keeps only records with
            ' meters.
            If m_EbbGrpID = 1 Then
                sql &= "where (SELECT count(ebb_id) FROM T_EM_ZAEHLER where t_em_ebb.ebb_id=t_em_zaehler.ebb_id) > 0"
            Else
                sql &= " where T_EM_EBBTYP.TYP_ID =" & m_EbbGrpID & vbNewLine
            End If
            ' Sorting on ausblenden first puts hidden records (1) after those with 0 or NULL, so
            ' hidden records sit at the bottom.
            sql &= "ORDER BY ausblenden,T_EM_EBBTYP.TYPBEZEICHNUNG,BEZEICHNUNG"

            Dim t As DataTable = m_datasource.RunQuery(sql)
            ' Users above level 100 keep a row only if every linked LIEG_ID grants read. Rows
            ' collect in a separate list because removing rows while enumerating t.Rows would
            ' break the loop.
            If m_secPolicy.GroupLevel > 100 Then
                Dim removeRows As New ArrayList()
                For Each row As DataRow In t.Rows

                    ' With "12,15," the trailing comma is trimmed and the split gives {"12","15"}.
                    ' If 15 denies read, the row is dropped. A NULL value gives {""}, so the Count
                    ' check always passes and the Else branch drops rows with no LIEG_ID.
                    Dim ObjIds() As String = row("liegids").ToString.TrimEnd(",").Split(",")
                    If ObjIds.Count > 0 Then
                        If ObjIds(0) <> String.Empty Then
                            For Each liegid As String In ObjIds
                                Dim l As DRARALIOSecurityPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend("Energiemanagement", liegid)
                                If l.AllowRead = False Then
                                    removeRows.Add(row)
                                    Exit For
                                End If
                            Next
                        Else
                            removeRows.Add(row)
                        End If
                    End If
                Next
                For Each row As DataRow In removeRows
                    t.Rows.Remove(row)
                Next
            End If
            DataGridViewServiceProvider.Fill(dgEbbPool, t)
            ' The match is made by ebb_id, so reselection follows the record even if its position
            ' changed. If the record is gone, nothing is selected.
            If Not m_LastSelected_ID = -1 Then

                For Each r As DataGridViewRow In dgEbbPool.Rows
                    If r.Cells("colEbbId").Value = m_LastSelected_ID Then
                        r.Selected = True
                        Exit For
                    End If
                Next
            End If
            If Not m_FirstVisibleRowIndex = -1 Then
                dgEbbPool.FirstDisplayedScrollingRowIndex = m_FirstVisibleRowIndex
            End If
        Catch ex As Exception

        End Try

    End Sub
    Private Sub dgEbbPool_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgEbbPool.CellContentClick
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                Dim tmprow As DataGridViewRow = dgEbbPool.Rows(e.RowIndex)
                ' Stored before any branch runs, so every later LoadDG in this handler restores
                ' this record and scroll position.
                m_LastSelected_ID = tmprow.Cells("colEbbId").Value
                m_FirstVisibleRowIndex = dgEbbPool.FirstDisplayedScrollingRowIndex
                Dim id As String = tmprow.Cells("colEbbID").Value
                ' Buildings with meters show a blank instead of the delete icon and are not deleted.
                If dgEbbPool.Columns(e.ColumnIndex).Name = "colDelete" AndAlso tmprow.Cells("colZaehlerCnt").Value = 0 Then
                    ' The grid reloads only after a confirmed delete. The record disappears from
                    ' the grid through the reload, not by editing the bound table.
                    If MsgBox("Wollen Sie den Datensatz wirklich löschen?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                        Dim sql As String = "delete from t_em_ebb where ebb_id =" & id

                        m_datasource.ExcecuteNonQuery(sql)
                        LoadDG()
                    End If
                ElseIf dgEbbPool.Columns(e.ColumnIndex).Name = "colEdit" Then
                    Dim f As New FAddEbbPool(m_datasource, id, StatusEbbPool.edit)
                    f.Icon = ucStammdaten.GetPlugInIcon()
                    f.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    f.StartPosition = FormStartPosition.CenterParent
                    f.ShowDialog()
                    ' The edit dialog signals saved changes with Yes. The assignment dialog below
                    ' uses OK, and any other result skips the reload.
                    If Not f.DialogResult = Windows.Forms.DialogResult.Yes Then Return
                    LoadDG()
                ElseIf dgEbbPool.Columns(e.ColumnIndex).Name = "colCnt" Then
                    Dim f2 As New FBezugsgroessen(m_datasource, id)
                    f2.Icon = ucStammdaten.GetPlugInIcon()
                    f2.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                    f2.StartPosition = FormStartPosition.CenterParent
                    f2.ShowDialog()
                    If Not f2.DialogResult = Windows.Forms.DialogResult.OK Then Return
                    LoadDG()
                ElseIf dgEbbPool.Columns(e.ColumnIndex).Name = "colAusblenden" Then
                    Dim sql As String = ""

                    ' The new value comes from the current cell: NULL or False writes 1, True
                    ' writes 0. The checkbox reflects the change only through the reload that
                    ' follows.
                    If IsDBNull(dgEbbPool.Rows(e.RowIndex).Cells.Item("colausblenden").Value) Then
                        sql = "update t_em_ebb set ausblenden =1 where ebb_id=" & id
                    ElseIf dgEbbPool.Rows(e.RowIndex).Cells.Item("colausblenden").Value = True Then
                        sql = "update t_em_ebb set ausblenden =0 where ebb_id=" & id
                    Else
                        sql = "update t_em_ebb set ausblenden =1 where ebb_id=" & id
                    End If

                    m_datasource.ExcecuteNonQuery(sql)
                    LoadDG()
                ElseIf dgEbbPool.Columns(e.ColumnIndex).Name = "colDokumente" Then
                    Dim dr As DataRowView = tmprow.DataBoundItem
                    Dim liegids() As String = dr("liegids").ToString.Split(",")
                    ' liegids keeps its trailing comma, so exactly one LIEG_ID, for example "12,",
                    ' splits to {"12",""}, which has length 2. None gives length 1 and two give
                    ' length 3, and both cases end in the message.
                    If liegids.Length = 2 Then
                        Dim liegid As String = liegids(0)
                        Dim l As DRARALIOSecurityPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicyProjectDependend("Energiemanagement", liegid)
                        Dim secPolicy As DRARALIOSecurityPolicy = DRARALIOSecurityProvider.GetInheritedSecPolicy("Energiemanagement")
                        ' The document key is LIEG_ID, a dash and ebb_id, for example "12-345".
                        ' Writing is allowed if the project-dependent, general or documents-only
                        ' policy allows it.
                        Dim f As New FDoc(m_datasource, m_pluginManager, 1850, 60, liegid & "-" & dr("ebb_id"), l.AllowWrite Or secPolicy.AllowWrite Or m_secPolicyNurDokumente.AllowWrite)
                        f.DocServerPath = PropertyService.Get(Of String)("RKVView.Documents.DocServerPath", "L:\RKVView_Dokumente")
                        f.DocServerVerifyPath = PropertyService.Get(Of String)("RKVView.Documents.DocServerVerifyPath", "L:\RKVView_Dokumente\Verify")
                        f.DocServerTimeOut = PropertyService.Get(Of Integer)("RKVView.Documents.Timeout", 120)
                        f.DocServerUse = PropertyService.Get(Of Boolean)("RKVView.Documents.UseDocServer", True)
                        ' The add link and remove column depend only on the general and
                        ' documents-only policies, not on the per-LIEG_ID policy used for writing
                        ' above.
                        If m_secPolicy.AllowWrite Or m_secPolicyNurDokumente.AllowWrite = True Then
                            f.ShowAddLink = True
                            f.ShowEntfernenColumn = True
                        Else
                            f.ShowAddLink = False
                            f.ShowEntfernenColumn = False
                        End If
                        f.ShowDialog()
                        f.Dispose()
                        f = Nothing
                    Else : MsgBox("Es ist noch keine Liegenschaft zugeordnet, oder es sind mehrere Liegenschaften zugeordnet(Stammdatenverwaltung)", MsgBoxStyle.Information)
                    End If
                ElseIf dgEbbPool.Columns(e.ColumnIndex).Name = "colBezeichnung" Then
                    Dim dr As DataRowView = tmprow.DataBoundItem
                    ' The selection is handed to the main control through SearchEBBID. No reload
                    ' happens here.
                    m_ucebbmain.SearchEBBID = dr("ebb_id")

                ElseIf dgEbbPool.Columns(e.ColumnIndex).Name = "colBericht" Then
                    Dim ObjIDs = New String() {"000000-000-000"}

                    Dim reportsPath As String = TORTERIO.PlugInLib.PlugInManager.ReportsPath
                    ' The report window opens standalone with Excel output, and the choice of
                    ' report is locked to QRR_ZaehlerID below.
                    Dim m_report = New TORTERIO.BLL.DRARALIO.FReports(reportsPath, "ENERGIE", ObjIDs, m_datasource.Connection, "", DRARALIOSecurityProvider.CurrentUser.Name, ReportWindowStyle.Standalone, EnumReportAusgabe.Excel) With {.Filter = FReports.FilterScope.gefiltert}
                    Dim dr As DataRowView = tmprow.DataBoundItem
                    m_report.SQLParameters.Add("@ebbid", dr("ebb_id"))
                    ' The handler is attached before RunReport, so the report's data set passes
                    ' through UpdateReportDataSet and gains the QR code column.
                    AddHandler m_report.UpdateReportDataSetEvent, AddressOf UpdateReportDataSet
                    m_report.SelectedReport = "QRR_ZaehlerID"
                    m_report.SelectReportEnabled = False
                    m_report.Show()
                    m_report.RunReport()
                End If

            End If
        Catch ex As Exception

        End Try

    End Sub
    ''' <summary>
    ''' Acts only on reports whose file name starts with qrr_zaehlerid, compared in lower case. It
    ''' works on a copy of the data and adds a qr_code byte column filled per row.
    ''' </summary>
    Private Sub UpdateReportDataSet(ByVal sender As Object, ByVal e As UpdateReportDataSetEventArgs)
        Try

            If Path.GetFileNameWithoutExtension(e.ReportName).ToLower.StartsWith("qrr_zaehlerid") Then
                e.UpdatedData = e.Data.Copy
                e.UpdatedData.Columns.Add("qr_code", GetType(Byte()))

                For Each dr As DataRow In e.UpdatedData.Rows
                    'QR ERstellen:
                    Dim url = BLL.FMWebLayer.GetWebConfigProperty(m_datasource, "RKVView_URL", Nothing)
                    url = url.Trim
                    If Not url.EndsWith("/") Then url &= "/"
                    Dim xx As System.Drawing.Bitmap = TORTERIO.QRCode.QRCode.GetQRCode(url & "#/goto?energie=" & dr("zaehler_id").ToString, 220, TORTERIO.QRCode.QRCode.BorderSize.None)
                    ' The 220-pixel code is cloned to 1-bit indexed format, then saved as BMP
                    ' bytes into the new column. Both bitmaps and the stream are disposed for each
                    ' row.
                    Dim xxFormatted As System.Drawing.Bitmap = xx.Clone(New System.Drawing.Rectangle(0, 0, xx.Width, xx.Height), System.Drawing.Imaging.PixelFormat.Format1bppIndexed)
                    xx.Dispose()
                    Dim tmpstream As Object = New IO.MemoryStream
                    xxFormatted.Save(tmpstream, System.Drawing.Imaging.ImageFormat.Bmp)
                    Dim bytes As Byte()
                    ReDim bytes(tmpstream.Length)
                    tmpstream.Position = 0
                    tmpstream.Read(bytes, 0, bytes.Length)
                    tmpstream.Dispose()
                    dr("qr_code") = bytes
                    xxFormatted.Dispose()
                Next
                ' Accepting the changes leaves the copied rows in Unchanged state before the
                ' report reads them.
                e.UpdatedData.AcceptChanges()
            End If
        Catch ex As Exception
            MsgBox("Fehler beim Ausarbeiten der Berichtsinformationen!" & vbNewLine & ex.ToString, MsgBoxStyle.Exclamation, "")
        End Try

    End Sub
    ''' <summary>
    ''' Runs for each painted cell. The delete icon is replaced by a blank image when the meter
    ''' count is not 0, which matches the guard in the click handler.
    ''' </summary>
    Private Sub dgEbbPool_CellFormatting(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellFormattingEventArgs) Handles dgEbbPool.CellFormatting
        Try
            If e.RowIndex >= 0 AndAlso e.ColumnIndex >= 0 Then
                If dgEbbPool.Columns(e.ColumnIndex).Name = "colDelete" Then
                    If dgEbbPool.Item("colZaehlerCnt", e.RowIndex).Value <> 0 Then
                        e.Value = My.Resources.blank
                    End If
                Else
                    ' The red background is set on the whole row's style while its colBezeichnung
                    ' cell is formatted, and only for writers, since only they have colAusblenden.
                    ' It is never reset here, but the reload after a toggle creates new rows.
                    If m_secPolicy.AllowWrite Then
                        If dgEbbPool.Columns(e.ColumnIndex).Name = "colBezeichnung" Then
                            If Not IsDBNull(dgEbbPool.Item("colAusblenden", e.RowIndex).Value) Then
                                If dgEbbPool.Item("colAusblenden", e.RowIndex).Value = True Then
                                    dgEbbPool.Rows.Item(e.RowIndex).DefaultCellStyle.BackColor = Color.Red
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
        End Try
    End Sub
#Region "IEditSupport"

    ''' <summary>
    ''' The grid writes straight to the database, so the control reports no dirty state.
    ''' CancelChanges does nothing, and SaveChanges returns the default False.
    ''' </summary>
    Public ReadOnly Property SupportDirtyState() As Boolean Implements INavControl.SupportDirtyState
        Get
            Return False
        End Get
    End Property
    Public ReadOnly Property Dirty() As Boolean Implements INavControl.Dirty
        Get
            Return False
        End Get
    End Property
    Public Sub CancelChanges() Implements INavControl.CancelChanges
    End Sub
    Public Function SaveChanges() As Boolean Implements INavControl.SaveChanges

    End Function
#End Region
End Class
